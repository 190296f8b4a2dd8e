using Nevron.Dom;
using Nevron.Utility;

namespace Nevron.UI
{
	/// <summary>
	/// Implemented by objects that require events to be propagated from child to parent, according
	/// to the NNodeContainer specification.
	/// </summary>
	public interface INUINodeContainer : INUINode, INNodeContainer, INReferenceProvider
	{
		#region Methods
        /// <summary>
        /// Raised when a child is about to change a property value.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void OnChildPropertyChanging(INUINode sender, NPropertyChangingEventArgs e);
        /// <summary>
        /// Raised when a child has changed a property value.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void OnChildPropertyChanged(INUINode sender, NPropertyChangedEventArgs e);
        /// <summary>
        /// Raised when a child is requertying a context menu.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void OnChildContextMenuRequested(INUINode sender, NContextMenuEventArgs e);
		#endregion
	}
}
