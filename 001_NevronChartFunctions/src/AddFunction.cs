/*
 * Adds the values all arguments hold at one index, and returns DBNull if any of them is DBNull
 * there; e.g. 2, 3 and 4 give 9, while 2, DBNull and 4 give DBNull.
 */
namespace Nevron.Chart.Functions
{
    //////////////////////////////////////////////////////////////////
    // AddFunction
    //
    internal class AddFunction : FunctionBase 
    {
        public override object GetAt(int index)
        {
            object val;

            double d = 0;

            bool match = true;

            foreach (INExpressionTreeNode node in Arguments)
            {
                val = node.GetAt(index);
                if (val == System.DBNull.Value)
                {
                    match = false;
                }
                else
                    d += (double)val;
            }

            if (!match)
                return System.DBNull.Value;

            return d;
        }
        
        /// <summary>
        /// Fewer than two arguments is rejected through NFunctionException.Throw.
        /// </summary>
        public override void  ValidateArguments()
        {
            if (Arguments.Count < 2)
                NFunctionException.Throw(GetType(), true);
        }
    }
}
