/*
 * Declares the contracts the controls share: access to a command bars manager, commands, borders,
 * palettes and renderers, docking, document management, window frames, hooks, keyboard preview,
 * scrolling, serialization and shortcuts. The interfaces hold no state or logic, so implementers
 * decide all behaviour. Some build on others: INRendererProvider extends INPaletteProvider, and
 * INScrollableControl gathers border, palette and several element-tree interfaces into one
 * contract.
 */
namespace Nevron.UI.WinForm.Controls
{
	#region Interfaces

	public interface INCommandBarsObject
	{
		NCommandBarsManager Manager { get; }
	}

	/// <summary>
	/// Implemented by objects that have commands attached to them
	/// </summary>
	public interface INCommandCollection
	{
		NCommandCollection Commands { get; }
	}

	public interface INControlBorderProvider
	{
		NControlBorder Border { get; }
		Nevron.UI.BorderStyle3D DefaultBorderStyle { get; }
		System.Drawing.Color DefaultBaseBorderColor { get; }
		bool IsBorderHot { get; }
		int BorderWidth { get; }
		void UpdateBorder();
	}

	public interface INControlDock
	{
		System.Drawing.Rectangle HotArea { get; }
		int HotAreaInflate { get; }
		bool CanAcceptControl(INDockingControl dockingControl);
		bool PerformDock(INDockingControl control);
		bool PerformUndock(INDockingControl control);
	}

	public interface INDockingControl
	{
		bool CanFloat { get; set; }
		bool CanDock { get; set; }
		bool CanDockLeft { get; set; }
		bool CanDockRight { get; set; }
		bool CanDockTop { get; set; }
		bool CanDockBottom { get; set; }
	}

	/// <summary>
	/// Insertion and closing each have a pair of events: Inserting and Closing use cancel-style
	/// arguments, while Inserted and Closed use plain ones. Lookups accept a key, caption text or
	/// Guid and return a single NUIDocument.
	/// </summary>
	public interface INDocumentManager
	{
		void AddDocument(NUIDocument doc);
		void RemoveDocument(NUIDocument doc);
		void OnDocumentActivating(NUIDocument doc);
		void OnDocumentActivated(NUIDocument doc);
		NUIDocument[] Documents { get; }
		NUIDocument ActiveDocument { get; set; }
		NUIDocument GetDocumentByKey(string key);
		NUIDocument GetDocumentByText(string text);
		NUIDocument GetDocumentById(System.Guid id);
		event DocumentCancelEventHandler DocumentInserting;
		event DocumentEventHandler DocumentInserted;
		event DocumentCancelEventHandler DocumentClosing;
		event DocumentEventHandler DocumentClosed;
		event DocumentEventHandler DocumentActivated;
		event DocumentEventHandler ActiveDocumentChanged;
	}

	public interface INFrameControl
	{
		NFrameAppearance FrameAppearance { get; set; }
		void InvalidateFrame();
		void UpdateFrame();
		System.Drawing.Point ClientMouse { get; }
		bool UseGlobalTemplate { get; set; }
		bool ShowCaptionImage { get; set; }
		bool Movable { get; set; }
		bool Sizable { get; set; }
		bool ToolWindow { get; set; }
		bool MaximizeBox { get; set; }
		bool MinimizeBox { get; set; }
		bool CloseButton { get; set; }
		bool HelpButton { get; set; }
		bool SystemMenu { get; set; }
		NFrameCaptionButtonCollection CustomButtons { get; }
		System.Drawing.Image CaptionImage { get; set; }
		bool IsTopLevel { get; }
		void OnCaptionButtonClicked(NFrameCaptionButton button);
		void OnSysMenuCommand(CommandEventArgs args);
		event Nevron.UI.NUIItemEventHandler CaptionButtonClicked;
		event CommandEventHandler SysMenuCommandClicked;
		NCommand[] SysMenuCommands { get; }
		System.Drawing.Size MinimumSize { get; set; }
	}

	/// <summary>
	/// EnterLoop and ExitLoop bracket a loop whose state LoopEntered reports, next to the INHook in
	/// use.
	/// </summary>
	public interface INHookProvider
	{
		INHook Hook { get; }
		bool LoopEntered { get; }
		void EnterLoop();
		void ExitLoop();
	}

	public interface INImageListProvider
	{
		System.Windows.Forms.ImageList ImageList { get; set; }
	}

	public interface INInteractiveControl
	{
		InteractiveState State { get; set; }
	}

	public interface INKeyboardListener
	{
		/// <summary>
		/// Receives both the parsed key arguments and the raw window message by reference, so an
		/// implementer may change the message, and returns a bool to the caller.
		/// </summary>
		bool OnKeyPreview(System.Windows.Forms.KeyEventArgs e, ref System.Windows.Forms.Message m);
		event System.Windows.Forms.KeyEventHandler PreviewKey;
	}

	public interface INMdiMenuTarget
	{
		void SetMenu(NUIDocument doc);
		void RefreshMenu();
		System.Windows.Forms.Form Form { get; }
		bool UpdateFormCaption { get; set; }
		bool MdiEnabled { get; set; }
	}

	/// <summary>
	/// Implemented by objects that render with a palette
	/// </summary>
	public interface INPaletteProvider
	{
		NPalette Palette { get; set; }
		PaletteInheritance PaletteInheritance { get; set; }
		void ApplyPalette(NPalette palette);
	}

	public interface INPropertyPageProvider
	{
		NPropertyPage PropertyPage { get; }
	}

	public interface INRendererProvider : INPaletteProvider
	{
		NUIRenderer Renderer { get; set; }
	}

	/// <summary>
	/// HScroll and VScroll are read-only, while UseCustomScrollBars and ScrollBarRenderer are
	/// settable. An implementer must therefore supply both its current scroll state and a renderer
	/// slot, on top of every inherited contract.
	/// </summary>
	public interface INScrollableControl : Nevron.UI.INUIElementHost, Nevron.UI.INUINode, Nevron.Dom.INNode, Nevron.Utility.INReferenceHolder, Nevron.UI.INSuspendable, Nevron.Utility.INReferenceProvider, INControlBorderProvider, INPaletteProvider
	{
		bool HScroll { get; }
		bool VScroll { get; }
		System.Drawing.Rectangle WindowRect { get; }
		NScrollBarElementRenderer ScrollBarRenderer { get; set; }
		void BaseWindowProc(ref System.Windows.Forms.Message m);
		void UpdateScrollBars();
		bool UseCustomScrollBars { get; set; }
	}

	public interface INSerializable
	{
		NSerializationData GetSerializationData();
	}

	public interface INShortcutProvider
	{
		NShortcut Shortcut { get; set; }
		string Description { get; }
	}

	public interface INUIDocumentHost
	{
		/// <summary>
		/// Detach and Destroy take no document argument, so they act on the one exposed through
		/// Document. OnDocumentChanged receives only a property name string.
		/// </summary>
		void Attach(NUIDocument doc);
		void Detach();
		void Destroy();
		bool IsActive { get; }
		void Activate();
		NUIDocument Document { get; }
		void OnDocumentChanged(string propName);
	}

	public interface INUpdateable
	{
		/// <summary>
		/// The source parameter is typed as object, so each implementer works out the source type
		/// itself.
		/// </summary>
		void UpdateFrom(object from);
	}

	#endregion
}
