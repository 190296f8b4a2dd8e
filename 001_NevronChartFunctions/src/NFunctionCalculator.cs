/*
 * Turns an expression string and its named arguments into a result series. Setting Expression only
 * marks the tree dirty. Validate and Calculate rebuild the tree through FunctionTreeBuilder when
 * it is dirty or when SynchronizeNames reports an argument change. Calculate then resets the tree
 * and evaluates the root at each index in ascending order, which the stateful functions rely on.
 */
using Nevron.Utility;
namespace Nevron.Chart.Functions
{
	public class NFunctionCalculator
	{
		///////////////////////////////////////////////////////////////////////////////////////////
		// Constructors
		//
		public NFunctionCalculator()
		{
			m_objFunctionTree	= new FunctionTreeBuilder();
			
			m_objFunctionTree.Arguments.SetCalculator(this);
			m_strExpression		= "";
			IsDirty				= false;

			// Check permission
			Nevron.Utility.NLicenseManager.Instance.Chart.RequestTypeInstantiationPermission(typeof(NFunctionCalculator), PlatformType.Undefined, EditionType.Trial);
		}

		///////////////////////////////////////////////////////////////////////////////////////////
		// Public properties
		//
		public NArgumentCollection	Arguments
		{
			get
			{
				return m_objFunctionTree.Arguments;
			}
		}
		public string				Expression
		{
			get
			{
				return m_strExpression;
			}
			set
			{
				m_strExpression			= value;
				IsDirty					= true;
			}
		}

		///////////////////////////////////////////////////////////////////////////////////////////
		// Public functions
		//
		public void Validate()
		{
			
			bool	bArgumentsDirty		= this.Arguments.SynchronizeNames();
			if(this.IsDirty || bArgumentsDirty)
			{
				this.m_objFunctionTree.BuildTree(this.m_strExpression);
				this.IsDirty = false;	
			}
		}
		public NDataSeries Calculate()
		{
			// SynchronizeNames runs on every call, so renamed arguments force a rebuild even when
			// the expression is unchanged.
			bool	bArgumentsDirty		= this.Arguments.SynchronizeNames();
			if(this.IsDirty || bArgumentsDirty)
			{
				this.m_objFunctionTree.BuildTree(this.m_strExpression);
				this.IsDirty = false;	
			}

			// Stays null, and is returned as null, when building left no root.
			NDataSeries series = null;
			if(m_objFunctionTree.Root != null)
			{
				series = new NDataSeries(DataSeriesType.Undefined, "Result");

				// Reset must come before evaluation so that running totals, windows and previous
				// values from an earlier run start over.
				FunctionTreeBuilder.Reset(m_objFunctionTree.Root);
				int	nSize	= m_objFunctionTree.Root.GetResultSize();
				// A size of -1 marks a scalar root, so the series gets the single value at index
				// 0.
				if(nSize == -1)
				{
					series.Add(m_objFunctionTree.Root.GetAt(0));
				}
				else
				{
					for(int i = 0; i < nSize; i++)
					{
						series.Add(m_objFunctionTree.Root.GetAt(i));
					}
				}
			}
			return series;
		}
		
		///////////////////////////////////////////////////////////////////////////////////////////
		// Private data
		//
		string							m_strExpression;
		FunctionTreeBuilder				m_objFunctionTree;
		internal bool					IsDirty;
	}
}
