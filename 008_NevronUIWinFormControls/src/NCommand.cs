/*
 * Models a command as a component that owns display properties (text, images, tooltip) and a
 * collection of child commands, and sits in a logical tree through its parent collection, its
 * hosting parent and an optional context. Events are stored in the component's Events list under
 * static keys. Each OnXxx method raises its event when the matching event flag allows it, then, if
 * bubbling is allowed, passes it to the top-level parent and its manager until one of them marks
 * it handled. ShowMenu builds a menu window and re-parents the children to it, and CloseMenu
 * undoes that. Clone and CloneForPendant build copies of the command and its children.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;

using Nevron.Utility;
using Nevron.UI;
using Nevron.Dom;
using Nevron.GraphicsCore;

namespace Nevron.UI.WinForm.Controls
{
	//============================================================
	//	Class NCommand
	//============================================================
	/// <summary>
	/// A command represents a visual element with associated actions. A command has 
	/// two basic elements: IMAGE and TEXT. Subconstructs of command is the NToolbarItem
	/// and NMenuCommand. Commands can have popup menus as children and can be aggregated
	/// within and NCommandContext as well. NCommands are not controls.
	/// </summary>
	[
	Serializable(),
	DesignTimeVisible(false),
	DefaultProperty("Text"),
	Designer(typeof(NCommandDesigner)),
	TypeConverter(typeof(NCommandTypeConverter)),
	ToolboxItem(false)
	]
	public partial class NCommand : 
		Component, ICloneable, INRendererProvider, INPaletteProvider, 
		INCommandCollection, INCommandBarsObject, INPropertyPageProvider, INSerializable
	{
		#region Fields

			#region Fields Not Serialized

				#region Logical Tree Fields
				/// <summary>
				/// Host that lays out and paints this command; while a child menu is open, each
				/// child's parent is the menu window, and it is set to null on close.
				/// </summary>
				[NonSerialized]
				internal  NCommandParent		m_Parent = null;
				/// <summary>
				/// When set, Enabled and Checked changes are routed to the context instead of this
				/// command, and clicks are first offered to the context's ExecuteCommand.
				/// </summary>
				[NonSerialized]
				internal  NCommandContext		m_Context = null;
				/// <summary>
				/// Collection this command belongs to; its m_Owner is the parent command, and
				/// TopLevelCommand walks this chain upward.
				/// </summary>
				[NonSerialized]
				internal  NCommandCollection	m_ParentCollection = null;
				/// <summary>
				/// Menu window showing the children; non-null only between ShowMenu and CloseMenu
				/// (or CloseChildMenu).
				/// </summary>
				[NonSerialized]
				internal  NMenuWindow			m_Menu = null;
				/// <summary>
				/// Child commands, created in InitDefault; while the menu is open the same
				/// collection is also reachable as m_Menu.m_Commands.
				/// </summary>
				[NonSerialized]
				internal  NCommandCollection	m_Commands = null;
				#endregion 

				#region Visual States
				/// <summary>
				/// Holds bounds, the current state (Hovered, Pushed, DroppedDown), the hidden flag,
				/// the pendant flag and the current style.
				/// </summary>
				[NonSerialized]
				internal  NCommandState m_State = null;
				/// <summary>
				/// Display settings copied by Clone and CloneForPendant; its m_Owner points back at
				/// this command.
				/// </summary>
				internal  NCommandProperties m_Properties;
				internal CommandHostType m_HostType;
				/// <summary>
				/// Set first in Dispose so TopLevelCommand and TopLevelParent return null, which
				/// stops event bubbling during teardown.
				/// </summary>
				[NonSerialized]
				internal bool m_bDisposing = false;
				#endregion

				#region Command Flags
				[NonSerialized]
				internal bool m_bReserved = false;
				/// <summary>
				/// False only for copies made by CloneForPendant; OnClick then forwards the click
				/// to the command stored in m_Param.
				/// </summary>
				internal bool m_bIsOriginal = true;
				internal bool m_bEnabled = true;
				internal bool m_bChecked = false;
				internal bool m_bOwnMeasure = false;
				internal bool m_bOwnPaint = false;
				#endregion

			#endregion

		#endregion

		#region Constructors

			public NCommand()
			{
				InitDefault();
			}

			/// <summary>
			/// InitDefault runs first so a fresh properties object exists to receive the owner link
			/// and the copied values.
			/// </summary>
			public NCommand(NCommandProperties props)
			{
				InitDefault();
				m_Properties.m_Owner = this;
				m_Properties.Copy(props);
			}

		#endregion

		#region MESSAGES

			#region Event Keys

			/// <summary>
			/// Keys into Component.Events; each event has its own static key object, and a handler
			/// list exists per instance only after a handler is added.
			/// </summary>
			private static readonly object EventClick = new object();
			private static readonly object EventSelect = new object();
			private static readonly object EventDeselect = new object();
			private static readonly object EventPopup = new object();
			private static readonly object EventClosePopup = new object();
			private static readonly object EventMeasure = new object();
			private static readonly object EventPaint = new object();
			private static readonly object EventQueryUIState = new object();

			#endregion

			#region Events

			/// <summary>
			///  Event fired when the user clicks the control
			/// </summary>
			[
			 Description("Fired when the NCommand is clicked(executed)."),
			 Category("Nevron.Command")
			]
			public event CommandEventHandler Click
			{
				add
				{
					Events.AddHandler(EventClick, value);
				}
				remove
				{
					Events.RemoveHandler(EventClick, value);
				}							
			}

			/// <summary>
			///  Event fired when the cursor enter the control
			/// </summary>
			[
			 Description("Fired when the NCommand is hovered(selected)."),
			 Category("Nevron.Command")
			]
			public event CommandEventHandler Select
			{
				add
				{
					Events.AddHandler(EventSelect, value);
				}
				remove
				{
					Events.RemoveHandler(EventSelect, value);
				}
			}
			
			/// <summary>
			///  Event fired when the cursor leave the control
			/// </summary>
			[
			 Description("Fired when the NCommand is unhovered(deselected)."),
			 Category("Nevron.Command")
			]
			public event CommandEventHandler Deselect
			{
				add
				{
					Events.AddHandler(EventDeselect, value);
				}
				remove
				{
					Events.RemoveHandler(EventDeselect, value);
				}
			}
			
			/// <summary>
			///  Event fired when the context menu belonging to this command
			///  will popup
			/// </summary>
			[
			 Description("Fired when the NCommand is about to show its child menu."),
			 Category("Nevron.Command")
			]
			public event CommandEventHandler Popup
			{
				add
				{
					Events.AddHandler(EventPopup, value);
				}
				remove
				{
					Events.RemoveHandler(EventPopup, value);
				}
			}

			[
			 Category("Nevron.Command"),
			 Description("Fired when the NCommand closes its child menu.")
			]
			public event CommandEventHandler ClosePopup
			{
				add
				{
					Events.AddHandler(EventClosePopup, value);
				}
				remove
				{
					Events.RemoveHandler(EventClosePopup, value);
				}
			}
			
			/// <summary>
			///  Fires when the have requested that we calculate our size
			/// </summary>
			[
			 Category("Nevron.Command"),
			 Description("Fired when the NCommand needs measuring (works only if the \"OwnMeasure\" flag is set to true).")
			]
			public event MeasureCommandEventHandler Measure
			{
				add
				{
					Events.AddHandler(EventMeasure, value);
				}
				remove
				{
					Events.RemoveHandler(EventMeasure, value);
				}
			}

			/// <summary>
			///  Fires when the have need to paint
			/// </summary>
			[
			 Description("Fired when the NCommand needs painting (works only if the \"OwnPaint\" flag is set to true)."),
			 Category("Nevron.Command")
			]
			public event DrawCommandEventHandler Paint
			{
				add
				{
					Events.AddHandler(EventPaint, value);
				}
				remove
				{
					Events.RemoveHandler(EventPaint, value);
				}
			}

			/// <summary>
			///  Fires when parent application requests for visual state
			///  refreshing
			/// </summary>
			[
			 Category("Nevron.Command"),
			 Description("Fired just before the command is painted. Use this event if you want to dynamically update its state.")
			]
			public event QueryCommandUIStateEventHandler QueryUIState
			{
				add
				{
					Events.AddHandler(EventQueryUIState, value);
				}
				remove
				{
					Events.RemoveHandler(EventQueryUIState, value);
				}
			}

			#endregion

		#endregion

		#region COMPONENT METHODS

			/// <summary>
			/// Falls back to a fixed label when the text is empty, e.g. text "" gives
			/// "Nevron.Command", and text "Save" gives "Save".
			/// </summary>
			public override string ToString()
			{
				if(m_Properties.m_sText.Length > 0)
					return m_Properties.m_sText;
				return "Nevron.Command";
			}
			
			/// <summary>
			/// Depth-first search: checks the direct children, then recurses into each child's
			/// subtree; an empty collection yields false.
			/// </summary>
			public bool Contains(NCommand comm)
			{
				if(m_Commands.Contains(comm))
					return true;
				
				foreach(NCommand c in m_Commands)
				{
					if(c.Contains(comm))
						return true;
				}

				return false;
			}

			/// <summary>
			/// Returns null for a null context; otherwise the context builds the command.
			/// </summary>
			public static NCommand FromContext(NCommandContext context)
			{
				if(context == null) return null;

				return context.CreateCommand();
			}
			
			/// <summary>
			/// Deep copy through Clone, so children are cloned too and a command in a context
			/// registers its copy with that context.
			/// </summary>
			public static NCommand FromCommand(NCommand comm)
			{
				return comm.Clone() as NCommand;
			}

		#endregion

		#region COMPONENT OVERRIDES

			/// <summary>
			///  Standard component disposal
			/// </summary>
			/// <param name="disposing">are we disposing?</param>
			protected override void Dispose(bool disposing) 
			{
				// Set before anything else so code reached during teardown stops resolving
				// top-level parents.
				m_bDisposing = true;

				if(disposing)
				{
					// An open child menu is closed first so the children are detached from the
					// menu window and the window is disposed.
					if(m_State.m_State == CommandState.DroppedDown)
					{
						CloseMenu();
					}			
					
					if(m_Context != null)
					{
						m_Context.RemoveCommand(this);
					}
					
					// Iterates from the end, which keeps the remaining indices valid if a child's
					// disposal shrinks the collection.
					for(int i=m_Commands.Count - 1; i>=0 ;i--)
					{
						m_Commands[i].Dispose();
					}
				}
				
				base.Dispose(disposing);
			}

		#endregion

		#region NCommand METHODS

			/// <summary>
			/// Recursively closes the deepest dropped-down descendant first, then detaches the
			/// given command's children from its menu window, resets their states and disposes the
			/// window; it works on the argument, not on this instance, and raises no ClosePopup
			/// event.
			/// </summary>
			internal void CloseChildMenu(NCommand command)
			{
				// Child whose menu is dropped down, or null when none is.
				NCommand droppedDown = command.m_Commands[CommandState.DroppedDown];
				if(droppedDown != null)
				{
					CloseChildMenu(droppedDown);
				}
				
				foreach(NCommand comm in command.m_Menu.m_Commands)
					comm.m_Parent = null;

				// The window's reference to the shared child collection is cleared before the
				// window is disposed.
				command.m_Menu.m_Commands = null;

				command.m_Commands.ResetState();
				command.m_Menu.Dispose();
				command.m_Menu = null;
			}
			
			/// <summary>
			/// Maps the update type to parent calls: Bounds relayouts (non-total) and repaints this
			/// command, None only relayouts, Total asks for a full update; with no parent nothing
			/// happens.
			/// </summary>
			internal void UpdateParent(bool measure, CommandUpdateType type)
			{
				if(m_Parent == null) return;

				switch(type)
				{
					case CommandUpdateType.Bounds:
						m_Parent.UpdateCommands(measure, false);
						m_Parent.InvalidateCommand(this);
						break;
					case CommandUpdateType.None:
						m_Parent.UpdateCommands(measure, false);
						break;
					case CommandUpdateType.Total:
						m_Parent.UpdateCommands(measure, true);
						break;
				}
			}

			/// <summary>
			/// Inside a menu window any child commands force an arrow; elsewhere the style decides,
			/// e.g. ShowArrow Never with 3 children gives false on a toolbar but true in a menu.
			/// </summary>
			internal bool ShouldShowArrow()
			{	
				if(m_Parent is NMenuWindow && m_Commands.Count > 0) return true;
				switch(m_Properties.m_ShowArrow)
				{
					case ShowArrowStyle.Default:
						return m_Commands.Count > 0;
					case ShowArrowStyle.Always:
						return true;
					default:
					case ShowArrowStyle.Never:
						return false;
				}
			}

			/// <summary>
			/// Explicit AlwaysDropDown and NeverDropDown win first; in a menu, having children is
			/// enough. Otherwise, for Default, children decide unless the arrow is checked and
			/// shown, in which case pt must also fall in the arrow rectangle: children present and
			/// pt outside the arrow give false.
			/// </summary>
			internal bool ShouldDropDown(Point pt, bool checkArrow)
			{	
				if(m_Properties.m_DropDownBehaviour == DropDownBehaviour.AlwaysDropDown)
					return true;
				if(m_Properties.m_DropDownBehaviour == DropDownBehaviour.NeverDropDown)
					return false;
	
				if(m_Parent is NMenuWindow)
				{	
					return m_Commands.Count > 0;
				}
			
				int count = m_Commands.Count;
				bool hasChildren = count > 0;

				if(m_Properties.m_DropDownBehaviour == DropDownBehaviour.AlwaysDropDown)
					return true;

				bool showArrow = ShouldShowArrow();
				// Requires a non-null parent; the arrow rectangle is computed before the behaviour
				// switch.
				bool inArrow = m_Parent.GetArrowRect(this).Contains(pt);
				
				switch(m_Properties.m_DropDownBehaviour)
				{
					case DropDownBehaviour.Default:
						if(!checkArrow || !showArrow)
							return hasChildren;
						else
						{	
							if(hasChildren)
								return inArrow;
							else 
								return false;
						}
				}

				// Behaviours not handled above end here with false.
				return false;
			}
			
			/// <summary>
			/// Disabled commands do nothing. After the click, the UI state is queried; only a
			/// changed state is applied and the command repainted.
			/// </summary>
			public virtual void PerformClick()
			{
				if(!m_bEnabled) return;

				OnClick();
				NCommandUIState data = new NCommandUIState(this);
				OnQueryUIState(ref data);
				if(!data.Changed)return;
				data.Apply();
				if(m_Parent != null)
					m_Parent.InvalidateCommand(this);
			}

			/// <summary>
			/// An explicit image wins; otherwise the image list is used, swapping in the hot index
			/// when hovered or the pressed index when pushed, each only if not -1. E.g. 4 images,
			/// ImageIndex 1, HotImageIndex 5, hovered: index becomes 5, which is above 3, so null
			/// is returned.
			/// </summary>
			protected internal virtual Image GetImage()
			{
				if(m_Properties.m_ImageInfo.m_Image != null)
					return m_Properties.m_ImageInfo.m_Image;
				ImageList imageList = m_Properties.m_ImageList;
				if(imageList == null) return null;

				int index = m_Properties.m_iImageIndex;
				switch(m_State.m_State)
				{
					case CommandState.Hovered:
						if(m_Properties.m_iHotImageIndex != -1)
							index =  m_Properties.m_iHotImageIndex;
						break;
					case CommandState.Pushed:
						if(m_Properties.m_iPressedImageIndex != -1)
							index = m_Properties.m_iPressedImageIndex;
						break;
				}

				if(index < 0 || index > imageList.Images.Count - 1 )
					return null;

				return imageList.Images[index];
			}

			/// <summary>
			/// Called from both constructors, so an override in a derived class runs before that
			/// class's constructor body.
			/// </summary>
			protected internal virtual void InitDefault()
			{
				m_Properties = new NCommandProperties(this);
				m_State = new NCommandState(this);
				m_HostType = CommandHostType.Normal;
				m_Commands = new NCommandCollection(this);
				m_ParentCollection = null;
				m_bIsOriginal = true;
				m_bEnabled = true;
				m_bChecked = false;
			}

			/// <summary>
			/// Raised only locally; unlike Popup and Click, Select does not bubble.
			/// </summary>
			protected internal virtual void OnSelect()
			{
				if(!m_Properties.m_EventFlags.FireSelect)
					return;

				CommandEventHandler del = Events[EventSelect] as CommandEventHandler;
				if(del != null)
				{
					del(this, new CommandEventArgs(this));
				}
			}
			
			/// <summary>
			/// Local handlers run first; one CommandEventArgs instance travels through the
			/// top-level parent and then its manager, and setting Handled at any level stops the
			/// later ones.
			/// </summary>
			protected internal virtual void OnPopup()
			{				
				if(!m_Properties.m_EventFlags.FirePopup)
					return;

				CommandEventHandler del1 = Events[EventPopup] as CommandEventHandler;
				CommandEventArgs args = new CommandEventArgs(this);
				if(del1 != null)
				{
					del1(this, args);
					if(args.Handled)
						return;
				}
				if(!m_Properties.m_EventFlags.AllowBubble)
					return;
				NCommandParent topParent = TopLevelParent;
				if(topParent != null)
				{
					topParent.OnCommandPopup(args);
					if(args.Handled)
					return;
				}
				if(topParent != null && topParent.m_Manager != null)
				{
					topParent.m_Manager.OnCommandPopup(args);
				}
			}

			protected internal virtual void OnDeselect()
			{
				if(!m_Properties.m_EventFlags.FireDeselect)
					return;
				CommandEventHandler del = Events[EventDeselect] as CommandEventHandler;
				if(del != null)
				{
					del(this, new CommandEventArgs(this));
				}
			}
	
			/// <summary>
			/// Order: disabled check, pendant forwarding, FireClick gate, local handlers, then, if
			/// bubbling is allowed, the context, the top-level parent and its manager, each able to
			/// end the chain.
			/// </summary>
			protected virtual void OnClick()
			{
				if(!m_bEnabled)
					return;

				// A pendant copy forwards to the source command's PerformClick, so the source's
				// handlers, context and UI-state refresh run; the pendant's own FireClick flag is
				// never consulted.
				if(m_Properties.m_Param is NCommand && !m_bIsOriginal)
				{
					CallParamClick();
					return;
				}

				if(!m_Properties.m_EventFlags.FireClick)
					return;
				
				CommandEventHandler del1 = Events[EventClick] as CommandEventHandler;
				CommandEventArgs args = new CommandEventArgs(this);
				if(del1 != null)
				{
					del1(this, args);
					if(args.Handled)
						return;

				}			

				if(!m_Properties.m_EventFlags.AllowBubble)
					return;
				// A context that reports it executed the command ends the click before any parent
				// sees it.
				if(m_Context != null && m_Context.ExecuteCommand(this))
				{
					return;
				}
				
				NCommandParent topParent = TopLevelParent;
				if(topParent == null)
					return;

				topParent.OnCommandClick(args);
				if(args.Handled)
					return;

				if(topParent.m_Manager != null)
				{
					topParent.m_Manager.OnCommandClicked(args);
				}
			}

			protected virtual void CallParamClick()
			{
				if(!(m_Properties.m_Param is NCommand)) return;
				((NCommand)m_Properties.m_Param).PerformClick();			
			}

			/// <summary>
			/// Tooltip falls back to the text, and every '&amp;' mnemonic marker is removed, e.g.
			/// text "&amp;Open" with no tooltip gives "Open".
			/// </summary>
			protected internal virtual string GetTooltip()
			{
				string text = m_Properties.m_sText;
				string s = m_Properties.m_sTooltip;
				if(s == null || s.Length == 0)
				{
					s = text;
				}
				if(s != null)
				{
					s = s.Replace("&", "");
				}
				return s;
			}

			/// <summary>
			/// No flag is checked here; handlers draw with the supplied Graphics.
			/// </summary>
			protected internal virtual void OnPaint(Graphics g)
			{
				DrawCommandEventHandler del = Events[EventPaint] as DrawCommandEventHandler;
				if(del == null) return;
				DrawCommandEventArgs args = new DrawCommandEventArgs(this, g);
				del(this, args);
			}

			/// <summary>
			/// The caller supplies the args, so sizes written by handlers are read back by the
			/// caller.
			/// </summary>
			protected internal virtual void OnMeasure(MeasureCommandEventArgs args)
			{
				MeasureCommandEventHandler del = Events[EventMeasure] as MeasureCommandEventHandler;
				if(del == null) return;
				del(this, args);
			}

			/// <summary>
			/// Raw setters: they change state without relayout; the Enabled property adds the
			/// parent update on top of SetEnabled.
			/// </summary>
			protected internal virtual void SetLocation(Point pt)
			{
				m_State.m_Bounds.Location = pt;
			}

			protected internal virtual void SetEnabled(bool value)
			{
				m_bEnabled = value;
			}

			protected internal virtual void SetVisibility(bool visible)
			{
				// Stored inverted, as a hidden flag.
				m_State.m_bHidden = !visible;
			}

			protected internal virtual void SetSize(Size sz)
			{
				m_State.m_Bounds.Size = sz;
			}

			/// <summary>
			/// Goes straight to OnClick, so no UI-state query follows as it does in PerformClick.
			/// </summary>
			protected internal virtual void OnShortcut()
			{
				OnClick();
			}

			/// <summary>
			/// A local handler receives args wrapping the state; its result is copied back into the
			/// caller's state and applied, and the manager is not asked. Without a handler, the
			/// manager is asked only when bubbling is allowed; with bubbling off and no handler the
			/// state is not applied.
			/// </summary>
			protected internal virtual void OnQueryUIState(ref NCommandUIState state)
			{	
				if(!m_Properties.m_EventFlags.FireQueryUIState)
					return;
				
				QueryCommandUIStateEventHandler del = Events[EventQueryUIState] 
					as QueryCommandUIStateEventHandler;

				if(del != null)
				{
					QueryCommandUIStateEventArgs args = new QueryCommandUIStateEventArgs(this, state);
					del(this, args);
					state.Copy(args.UIState);
					state.Apply();
					return;
				}
				
				if(!m_Properties.m_EventFlags.AllowBubble)
					return;
				NCommandBarsManager manager = Manager;

				if(manager != null)
				{
					manager.OnQueryCommandUIState(ref state);
				}

				
				state.Apply();

			}

			/// <summary>
			/// Empty hook that derived commands can override.
			/// </summary>
			protected internal virtual void UpdateFromContext()
			{
			}

			/// <summary>
			/// Animation is forced off in design mode or when animations are globally disabled, and
			/// the parent is suspended while the menu is built. Popup fires before the children are
			/// enumerated, so handlers can change the children that are shown. Requires a non-null
			/// parent.
			/// </summary>
			protected internal virtual void ShowMenu(bool animate)
			{
				if(DesignMode || NCommandBarsManager.DisableAnimations)
				{
					animate = false;
				}
				
				m_Parent.Suspend = true;

				OnPopup();

				m_Menu = CreateMenu();
	
				// Each child is styled for the menu and re-parented to it; the menu then shares
				// this command's collection.
				foreach(NCommand comm in m_Commands)
				{
					m_Menu.ApplyStyle(comm);
					comm.m_Parent = m_Menu;
				}
				
				m_Menu.m_Commands = m_Commands;
				m_Commands.m_Parent = m_Menu;

				
				m_Menu.Show(this, animate);
				m_Parent.Suspend = false;
			}
			
			/// <summary>
			/// Reverses ShowMenu: nested open menus close first, children lose their parent and
			/// state, and the window is disposed. ClosePopup then fires without checking the event
			/// flags; with no open menu nothing happens.
			/// </summary>
			protected internal virtual void CloseMenu()
			{
				if(m_Menu == null) return;
				
				NCommand droppedDown = m_Commands[CommandState.DroppedDown];
				if(droppedDown != null)
				{
					CloseChildMenu(droppedDown);
				}
								
				foreach(NCommand comm in m_Menu.m_Commands)
					comm.m_Parent = null;

				m_Menu.m_Commands = null;

				m_Commands.ResetState();
				m_Commands.m_Parent = null;
				m_Menu.Dispose();
				m_Menu = null;

				CommandEventHandler del = Events[EventClosePopup] as CommandEventHandler;
				if(del != null)
				{
					del(this, new CommandEventArgs(this));
				}
			}

			/// <summary>
			/// The menu type comes from the command's properties, or from
			/// NUIManager.m_MenuOptions.DefaultMenuType when none is set, and must be an NMenuWindow with a
			/// public parameterless constructor. Any failure, including an invalid cast, is
			/// rethrown as ArgumentException carrying only the original message.
			/// </summary>
			protected internal virtual NMenuWindow CreateMenu()
			{
				try
				{
					Type menuType = m_Properties.m_MenuType != null ? 
						m_Properties.m_MenuType : NUIManager.m_MenuOptions.DefaultMenuType;

					NMenuWindow menu = (NMenuWindow)System.Activator.CreateInstance(menuType);
					// The menu takes its manager from this command's parent, so the parent must be
					// set.
					menu.m_Manager = m_Parent.m_Manager;
					menu.m_Animation = m_Properties.m_MenuProperties.m_Animation;
					menu.m_MenuProperties.Copy(m_Properties.m_MenuProperties);
					menu.m_bShowShadow = m_Properties.m_MenuProperties.m_ShowShadow;
					
					// A palette set in the menu properties wins; otherwise the parent renderer's
					// palette is used. It is copied into the menu's renderer and supplies the menu
					// background colour.
					NPalette p = m_Properties.m_MenuProperties.m_Palette != null ? 
						m_Properties.m_MenuProperties.m_Palette : m_Parent.m_Renderer.m_Palette;

					menu.m_Renderer.m_Palette.Copy(p);
					menu.BackColor = p.m_ColorTable.m_Menu.Color;

					return menu;
				}
				catch(Exception ex)
				{
					throw new ArgumentException("Could not create menu; error was: " + ex.Message);
				}
				
			}

			protected internal virtual void SetImageList(ImageList list)
			{
				m_Properties.m_ImageList = list;
			}

		#endregion

		#region INPropertyPageProvider

			[Browsable(false)]
			public virtual NPropertyPage PropertyPage
			{
				// Builds a new page showing this command on every read.
				get
				{
					NCommandPropertyPage b = new NCommandPropertyPage();
					b.ShowCommand(this);
					return b;
				}
			}

		#endregion

		#region ICloneable

			/// <summary>
			/// In design mode the copy is created through the designer host so it becomes a
			/// designer component; otherwise the type needs a public parameterless constructor.
			/// Properties, current style, Enabled and Checked are copied and children cloned
			/// recursively; parent and other visual state start fresh. A command in a context adds
			/// its clone to that context.
			/// </summary>
			public virtual object Clone()
			{
				NCommand comm;
				Type type = GetType();

				if(DesignMode)
				{	
					IDesignerHost host = GetService(typeof(IDesignerHost)) as IDesignerHost; 
					comm = host.CreateComponent(type) as NCommand;
				}
				else
				{	
					comm = System.Activator.CreateInstance(type) as NCommand;
				}

				// Null when the designer host or activator yields no NCommand.
				if(comm == null)
					throw new ArgumentException("Could not clone the following command " + m_Properties.m_sText);

				comm.m_Properties.Copy(m_Properties);
				comm.m_State.m_CurrStyle = m_State.m_CurrStyle;
				comm.m_bEnabled = m_bEnabled;
				comm.m_bChecked = m_bChecked;

				foreach(NCommand comm1 in m_Commands)
				{
					comm.m_Commands.Add(comm1.Clone() as NCommand);
				}

				if(m_Context == null) return comm;

				m_Context.m_Commands.Add(comm);
				comm.m_Context = m_Context;
				return comm;
			}

			/// <summary>
			/// Builds a plain NCommand that points back to `from` through m_Param, marked
			/// non-original and pendant, forced visible with ImageAndText style. Enabled and
			/// Checked are snapshots at this moment, and each child is converted through its own
			/// CloneForPendant override; this instance is not read.
			/// </summary>
			protected internal virtual NCommand CloneForPendant(NCommand from)
			{
				NCommand comm = new NCommand(from.m_Properties);
				comm.m_Properties.m_Param = from;
				comm.m_State.m_CurrStyle = from.m_State.m_CurrStyle;
				comm.m_bChecked = from.m_bChecked;
				comm.m_bEnabled = from.m_bEnabled;
				comm.m_bIsOriginal = false;
				comm.m_State.m_bPendant = true;
				comm.m_Properties.m_Style = CommandStyle.ImageAndText;
				comm.m_Properties.m_bVisible = true;
				comm.m_State.m_CurrStyle = CommandStyle.ImageAndText;

				foreach(NCommand comm1 in from.m_Commands)
				{
					comm.m_Commands.Add(comm1.CloneForPendant(comm1));
				}

				return comm;
			}

		#endregion

		#region INRendererProvider

			[Browsable(false)]
			public NCommandBarsManager Manager
			{
				// Direct parent's manager first; otherwise the manager of the root command's
				// parent, or null.
				get
				{
					if(m_Parent != null)
						return m_Parent.m_Manager;
					
					NCommandParent tlp = TopLevelParent;
					
					if(tlp != null)
						return tlp.m_Manager;
					return null;
				}
			}

		#endregion

		#region INPaletteProvider

			/// <summary>
			/// No-op: the palette always comes from the renderer.
			/// </summary>
			[EditorBrowsable(EditorBrowsableState.Never)]
			public void ApplyPalette(NPalette palette)
			{}

			[
			EditorBrowsable(EditorBrowsableState.Never),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			Browsable(false)
			]
			public PaletteInheritance PaletteInheritance
			{
				// Always All; assignments are ignored.
				get
				{
					return PaletteInheritance.All;
				}
				set
				{}
			}
		#endregion

		#region INRenderProvider

			[
			Description("Gets the Parent's renderer."),
			Browsable(false),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
			]
			public NUIRenderer Renderer
			{
				// Same lookup as Manager: direct parent, then the root command's parent; setting
				// is ignored.
				get
				{
					if(m_Parent != null)
						return m_Parent.m_Renderer;
					
					NCommandParent tlp = TopLevelParent;

					if(tlp == null) return null;
					return tlp.m_Renderer;
				}
				set
				{}
			}

			[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			Browsable(false)
			]
			public NPalette Palette
			{
				// Read from the resolved renderer, so null when no renderer is found; setting
				// always throws.
				get
				{
					NUIRenderer r = Renderer;

					if(r == null) return null;
					return r.m_Palette;
				}
				set
				{
					throw new ArgumentException("You are not allowed to set the Palette through a NCommand object.");
				}
			}

		#endregion

		#region INSerializable Implementation

		/// <summary>
		/// Wraps this command in a new data object on each call.
		/// </summary>
		public virtual NSerializationData GetSerializationData()
		{
			NCommandData data = new NCommandData();
			data.Command = this;

			return data;
		}

		#endregion

		#region Properties
		/// <summary>
		/// True only for Normal and ControlHost host types.
		/// </summary>
		internal bool IsRegular
		{
			get
			{
				return m_HostType == CommandHostType.Normal || m_HostType == CommandHostType.ControlHost;
			}
		}
		/// <summary>
		/// Exposes the protected DesignMode to internal callers.
		/// </summary>
		internal bool IsDesignMode
		{
			get
			{
				return DesignMode;
			}
		}
		
		#region Logical Tree Properties
			
		/// <summary>
		///  Gets the parent of the command
		/// </summary>
		[Browsable(false)]
		public NCommandParent Parent
		{
			get
			{
				return m_Parent;
			}
		}
		
		/// <summary>
		///  Gets the command collection to which this command belogs
		/// </summary>
		[Browsable(false)]
		public NCommandCollection ParentCollection
		{
			get
			{
				return m_ParentCollection;
			}
		}
		
		/// <summary>
		///  Gets the command to which this command belogs
		/// </summary>
		[Browsable(false)]
		public NCommand ParentCommand
		{
			// Owner of the containing collection; null when the command is not in a collection or
			// the collection has no owner.
			get
			{
				if(m_ParentCollection == null)
					return null;

				return m_ParentCollection.m_Owner;
			}
		}

		/// <summary>
		///  Gets the top level parent (holder of this command) 
		///  pendants not included
		/// </summary>
		[Browsable(false)]
		public NCommandParent TopLevelParent
		{
			// Parent of the root command, so nested children reach the outer host even when their
			// own parent is null or a menu window; null while disposing.
			get
			{
				if(m_bDisposing == true) return null;

				NCommand top = TopLevelCommand;
				
				if(top == null)
					return null;

				return top.m_Parent;
			}
		}

		/// <summary>
		///  Gets the top level command (command which holds this command)
		///  If this command is not assigned to a command the property returns this command
		/// </summary>
		[Browsable(false)]
		public NCommand TopLevelCommand
		{
			// Walks owners up to the root, e.g. A contains B contains C: from C it moves to B,
			// then A, whose collection is null, so A is returned. Returns this for an unowned
			// command and null while disposing.
			get
			{
				if(m_bDisposing == true) return null;

				if(m_ParentCollection == null) return this;
				
				NCommand top = m_ParentCollection.m_Owner;
				if(top == null)
					return this;
				
				while(true)
				{
					if(top.m_ParentCollection == null) 
						return top;
					
					NCommand temp = top.m_ParentCollection.m_Owner;
					if(temp == null)
						return top;

					top = temp;
				}
			}
		}

		/// <summary>
		///  Gets or sets the context of this command
		/// </summary>
		[
			Browsable(false),
			DefaultValue(null)
		]
		public virtual NCommandContext Context
		{
			get
			{
				return m_Context;
			}
			// Same value is a no-op; a non-null context registers the command itself through
			// AddCommand, and null does nothing here.
			set
			{
				if(m_Context == value) return;
				if(value != null)
				{
					value.AddCommand(this);
				}
			}
		}

		/// <summary>
		///  Gets or sets a value wether this command is enabled
		/// </summary>
		[
			Category("Nevron.Command"),
			Description("Gets or sets a value whether the command is enabled."),
			DefaultValue(true)
		]
		public virtual bool Enabled
		{
			get
			{
				return m_bEnabled;
			}
			// Unchanged values return early; in a context the value is handed to the context and
			// nothing else is done here; otherwise the flag is set and the parent relayouts and
			// repaints this command.
			set
			{
				if(value == m_bEnabled) return;

				if(m_Context != null)
				{
					m_Context.SetEnabled(value);
					return;
				}
				
				SetEnabled(value);
				UpdateParent(false, CommandUpdateType.Bounds);
			}
		}

		/// <summary>
		///  Gets or sets a value wether this command is checked
		/// </summary>
		[
			Category("Nevron.Command"),
			Description("Gets or sets a value whether the command is checked."),
			DefaultValue(false)
		]
		public virtual bool Checked
		{
			get
			{
				return m_bChecked;
			}
			// Same early return and context routing as Enabled; a parent may veto the new value
			// through CanAcceptPropertyChange, which throws ArgumentException.
			set
			{
				// do optimization
				if(value == m_bChecked) return;

				// if we are context command, set in context
				if(m_Context != null)
				{
					m_Context.SetChecked(value);
					return;
				}

				m_bChecked = value;
				
				if(m_Parent != null)
				{
					if(!m_Parent.CanAcceptPropertyChange("Checked", value))
						throw new ArgumentException("The parent of this command does not accepts this property value!");
				}

				m_bChecked = value;
				UpdateParent(false, CommandUpdateType.Bounds);
			}
		}

		/// <summary>
		///  Gets the child commands of this command
		/// </summary>
		[
			NDesignOnlyBrowsable(true),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
			Category("Nevron.Command"),
			Description("Gets the commands associated with this command.")
		]
		public virtual NCommandCollection Commands
		{
			get
			{
				return m_Commands;
			}
		}

		/// <summary>
		///  Gets or sets a value wether painting will be handled by the command
		/// </summary>
		[
		Category("Nevron.Command"),
		Description("Gets or sets a value whether painting will be handled by the command itself."),
		DefaultValue(false),
		NDesignOnlyBrowsable(true)
		]
		public virtual bool OwnPaint
		{
			get
			{
				return m_bOwnPaint;
			}
			set
			{
				m_bOwnPaint = value;
			}
		}

		/// <summary>
		///  Gets or sets a value wether measuring will be handled by the command
		/// </summary>
		[
		Category("Nevron.Command"),
		Description("Gets or sets a value whether measuring will be handled by the command itself."),
		DefaultValue(false),
		NDesignOnlyBrowsable(true)
		]
		public virtual bool OwnMeasure
		{
			get
			{
				return m_bOwnMeasure;
			}
			set
			{
				m_bOwnMeasure = value;
			}
		}

		/// <summary>
		/// Checks only direct children, not deeper descendants.
		/// </summary>
		internal bool HasMarkedChild
		{
			get
			{
				foreach(NCommand comm in m_Commands)
				{
					if(comm.m_Properties.m_bMarked)
						return true;
				}
				return false;
			}
		}

		#endregion 

		#region NCommand Specific Properties

		/// <summary>
		///  Gets or sets the command propeties
		/// </summary>
		[
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		NRunTimeBrowsable(true),
		Category("Nevron.Command"),
		Description("Gets or sets the common properties for the NCommand.")
		]
		public NCommandProperties Properties
		{
			get
			{
				return m_Properties;
			}
			// Null is rejected; the new object's owner is re-pointed to this command.
			set
			{
				if(value == null)
					throw new ArgumentException("Cannot set CommandProperties as null.");
				
				m_Properties = value;
				m_Properties.m_Owner = this;
			}
		}

		/// <summary>
		/// Designer serialization hook by the ShouldSerialize naming convention; NUISystem decides
		/// whether the properties differ enough to be written.
		/// </summary>
		[NObfuscatorVisible(false)]
		private bool ShouldSerializeProperties()
		{
			return NUISystem.ShouldSerializeObject(m_Properties);
		}

		#endregion

		/// <summary>
		///  Gets the visual state of this command
		/// </summary>
		[Browsable(false)]
		public NCommandState VisualState
		{
			get
			{
				return m_State;
			}
		}

		#endregion
	}
}
