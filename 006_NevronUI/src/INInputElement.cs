namespace Nevron.UI
{
	//======================================================================
	/// <summary>
	/// Combines the visual, mouse and keyboard input capabilities of an element.
	/// </summary>
	public interface INInputElement : INVisualElement, INMouseInputElement
	{
		#region Properties
		/// <summary>
		/// Gets a value indicating whether the mouse is over the element or one of its children.
		/// </summary>
		bool ContainsMouse
		{
			// This covers descendants too. IsMouseOver is the per-element test.
			get;
		}
		/// <summary>
		/// Gets a value indicating whether the element or one of its children has mouse capture.
		/// </summary>
		bool ContainsCapture
		{
			// This is true when a child holds capture, not only this element.
			get;
		}
		/// <summary>
		/// Gets a value indicating whether the element or one of its children has the focus.
		/// </summary>
		bool ContainsFocus
		{
			// This includes child focus. IsFocused is true only for the element itself.
			get;
		}
		/// <summary>
		/// Gets or sets a value indicating whether the element is enabled.
		/// </summary>
		bool Enabled
		{
			// Disabling here is broader than KeyboardInputEnabled or MouseInputEnabled, which gate
			// a single input kind.
			get;
			set;
		}
		#endregion
	}
	//======================================================================
}
