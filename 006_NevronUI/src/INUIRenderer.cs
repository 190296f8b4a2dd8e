namespace Nevron.UI
{
	/// <summary>
	/// Implemented by the renderers.
	/// </summary>
	public interface INUIRenderer
	{
		#region Methods
		/// <summary>
		/// Notifies that the renderer will start rendering elements.
		/// Cleans the rendering context.
		/// </summary>
		void Render(NPaintContext context, INVisualElement element);
		/// <summary>
		/// Returns a flag indicating whether the renderer can render the element
		/// </summary>
		/// <param name="element"></param>
		/// <returns></returns>
		bool CanRender(INVisualElement element);
		#endregion		
	}
}
