using Nevron.Dom;
using Nevron.Utility;

namespace Nevron.UI
{
	/// <summary>
	/// Summary description for INUINode.
	/// </summary>
	public interface INUINode : INNode, INReferenceHolder, INSuspendable
	{
		#region Methods
        /// <summary>
        /// Returns true if any parent of the node is suspended.
        /// </summary>
        /// <returns></returns>
        bool GetAnyParentSuspended();
        /// <summary>
        /// Returns whether the flag with the corresponding by the specified mask is set.
        /// </summary>
        /// <param name="mask"></param>
        /// <returns></returns>
        bool GetState( int mask );
        /// <summary>
        /// Whether the element has the specified property in its PropBag.
        /// </summary>
        /// <param name="propConstant"></param>
        /// <returns></returns>
        bool ContainsPropEntry(int propConstant);
        /// <summary>
        /// Sets the node state flag for the specified key.
        /// </summary>
        void SetNodeState(int key, bool value);
		#endregion		
	}
}
