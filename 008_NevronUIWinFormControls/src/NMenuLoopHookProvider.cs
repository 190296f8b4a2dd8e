/*
 * Hooks the message loop while a command menu is open and decides, message by message, whether
 * input reaches its target or closes the menu. Window-procedure previews end the loop when
 * application activation changes. Mouse-hook previews end it on clicks outside the menu, its
 * submenu windows and property grids. The message filter swallows keyboard and mouse input aimed
 * outside the menu. Every exit goes through the parent cast to INHookProvider, and key-downs go to
 * the keyboard tool of the deepest dropped-down command parent.
 */
using System;
using System.Windows.Forms;
using Nevron.UI;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Hook provider for the menu loop
	/// </summary>
	class NMenuLoopHookProvider : NMessageLoopHook
	{
		#region Constructors and Destructor
		/// <summary>
		/// Matched through ArrayList.Contains, which compares by value, so entries must be IntPtr
		/// handles for a match to hit.
		/// </summary>
		internal System.Collections.ArrayList m_aDestinationHandles = new System.Collections.ArrayList();

		internal NMenuLoopHookProvider(NCommandParent parent)
		{
			this.m_Parent = parent;
		}	
		#endregion

		#region Handling Hook Execution
		protected override int WndProcPreview(int code, IntPtr wparam, ref NWin32.CWPSTRUCT cwp)
		{
			switch(cwp.msg)
			{
				case NWMConstants.WM_ACTIVATEAPP :
				// exit the menu loop when the application activation changes
					if (!m_Parent.m_bDisposing)
					{
						int wp = cwp.wParam.ToInt32 ();
						INHookProvider provider = m_Parent as INHookProvider;					
						provider.ExitLoop();
				
						// repaint the non-client area of the MDI parent form
						if (m_Parent.m_Manager != null && m_Parent.m_Manager.m_ParentControl != null)
						{
							Form mdiParentForm = m_Parent.m_Manager.m_ParentControl.FindForm ();
							if (mdiParentForm != null) 
							{
								// WM_NCPAINT with wParam 1 asks the form to repaint its whole
								// non-client frame, so the caption redraws in its new activation
								// state.
								NUser32.SendMessage (mdiParentForm.Handle, NWMConstants.WM_NCPAINT, 1, 0);
							}
						}
					}
					break;
				default: 
					break;
			}
			return base.WndProcPreview(code, wparam, ref cwp);
		}
		protected override int PreviewMouse(int code, IntPtr wparam, ref NWin32.MOUSEHOOKSTRUCT hook)
		{
			// If the menu is destroyed, exit the loop and return
			if (m_Parent.m_bDisposing)
			{
				INHookProvider provider = (INHookProvider)m_Parent;					
				provider.ExitLoop ();
				return 0;
			}

			int code1 = wparam.ToInt32();

			if (code1 == NWMConstants.WM_MOUSEMOVE || code1 == NWMConstants.WM_NCMOUSEMOVE)
				return base.PreviewMouse(code, wparam, ref hook);

			// If the mouse is inside the menu, allow it
			if (hook.hwnd == m_Parent.Handle)
				return base.PreviewMouse(code, wparam, ref hook);
		
			// check for double clicks
			if (code1 == NWMConstants.WM_LBUTTONDBLCLK || code1 == NWMConstants.WM_RBUTTONDBLCLK)
			{
				INHookProvider provider = (INHookProvider)m_Parent;					
				provider.ExitLoop ();
				return base.PreviewMouse(code, wparam, ref hook);
			}

			// If the mouse is inside a property grid allow it
			Control child			  = Control.FromHandle(hook.hwnd);
			Control topLevelParcontrol      = NControlHelper.GetTopLevelParent(child);

			// detect if we are hitting a "subnmenu" of the menu
			if (topLevelParcontrol is NMenuWindow)
				return base.PreviewMouse(code, wparam, ref hook);
		
			bool hasPropertyGridParent = NControlHelper.HasParentOfType(child, typeof(PropertyGrid));
			if (hasPropertyGridParent)
				return base.PreviewMouse(code, wparam, ref hook);

			// Otherwise exit the loop and return;
			INHookProvider provider1 = (INHookProvider)m_Parent;					
			provider1.ExitLoop ();
			
			// Any other click ends the loop, but the message is still passed down the hook chain
			// rather than swallowed.
			return base.PreviewMouse(code, wparam, ref hook);
		}
		/// <summary>
		/// Returning true swallows the message and false lets it reach its target. Listed handles,
		/// popup windows, native windows with no managed parent, and non-key messages to the menu
		/// itself all pass before the key and mouse rules apply.
		/// </summary>
		public override bool PreFilterMessage(ref Message m)
		{
			if (!base.PreFilterMessage (ref m))
				return false;

			// Messages to the windows the owner listed pass through without closing the menu.
			if (m_aDestinationHandles.Contains(m.HWnd))
				return false;

			Control target = Control.FromHandle(m.HWnd);
			
			// filter out input messages intended for popup windows - ex: DropdownForm in NComboBox
			if (target is NPopupWindowBase)
				return false;
		
			if (target == null)
				target = NControlHelper.GetFirstManagedParent(m.HWnd);

			if (target == null)
				return false;

            int keyCode = m.WParam.ToInt32();
			bool isKeyDown = (m.Msg == NWMConstants.WM_KEYDOWN);
			// Only key-down messages sent straight to the menu window go on to key handling.
			if ((m.HWnd == this.m_Parent.Handle) && (!isKeyDown))
				return false;

			bool isNavigationKeyDown = ((isKeyDown) && ((keyCode == (int)Keys.Enter) || (keyCode == (int)Keys.Escape)));
			Control topLevelParcontrol		= NControlHelper.GetTopLevelParent(target);
			bool isInSubmenu			= this.m_Parent.Contains(target);
			bool isInMenu				= ContainsMenu(topLevelParcontrol);
			// Inside the menu or a menu window only Enter and Escape key-downs are handled; they
			// go to the keyboard tool and are swallowed unless m_bPassNavigationKeys is set, and
			// at design time they are swallowed without action.
			if ((isInSubmenu) || (isInMenu))
			{
				if (isNavigationKeyDown)
				{
					if(m_Parent.IsDesigning)
						return true;

					this.ProcessKeyDown(m);
					if(!m_bPassNavigationKeys)
						return true;
				}
				return false;
			}
			else if ((isInMenu) && (topLevelParcontrol.Contains(target)))
			{
				return false;
			}
			else if (isKeyDown)
			{
				// A key-down outside the menu goes to the dropped-down menu's keyboard tool and is
				// swallowed, so it never reaches the window underneath.
				if(m_Parent.IsDesigning)
						return true;

				this.ProcessKeyDown(m);			
				return true;
			}

			// Remaining messages target windows outside the menu: moves, leaves, key-ups and
			// characters are swallowed, and button presses end the loop and defer to
			// GetMouseFiltered.
			switch (m.Msg)
			{
				case NWMConstants.WM_MOUSEMOVE:
					return true;
				case NWMConstants.WM_MOUSELEAVE:
					return true;
				case NWMConstants.WM_NCLBUTTONDOWN:
				case NWMConstants.WM_NCRBUTTONDOWN:
				case NWMConstants.WM_LBUTTONDOWN:
				case NWMConstants.WM_RBUTTONDOWN:
				case NWMConstants.WM_MBUTTONDOWN:
					INHookProvider provider = (INHookProvider)m_Parent;					
					provider.ExitLoop ();
					return this.GetMouseFiltered( m );	
				case NWMConstants.WM_SYSKEYDOWN:
				// Only the Alt key resets m_bAlwaysExpandMenus; the loop ends for every system
				// key-down.
				if(m.WParam.ToInt32() == (int)Keys.Menu)
					if(this.m_Parent.m_Manager != null)
						this.m_Parent.m_Manager.m_bAlwaysExpandMenus = false;
					
					provider = (INHookProvider)m_Parent;					
					provider.ExitLoop ();
					return true;
				case NWMConstants.WM_KEYUP:
				case NWMConstants.WM_CHAR:
				case NWMConstants.WM_DEADCHAR:
				case NWMConstants.WM_SYSCHAR:
					return true;
				case NWMConstants.WM_SYSCOMMAND:
					provider = (INHookProvider)m_Parent;					
					provider.ExitLoop ();
					return false;
				default:
					return false;
			}
		}
		#endregion

		#region Input Methods
		/// <summary>
		/// Walks the DroppedDown command level by level until one has no dropped-down child, then
		/// returns the owner of that command's child collection; with nothing dropped down the menu
		/// itself is returned.
		/// </summary>
		internal NCommandParent GetDroppedDownParent()
		{
			NCommand currentTarget = this.m_Parent.m_Commands[CommandState.DroppedDown];

			if (currentTarget == null)
			{
				return this.m_Parent;
			}

			while (true)
			{
				NCommand command = currentTarget.m_Commands[CommandState.DroppedDown];
				if (command == null)
				{
					return currentTarget.m_Commands.m_Parent;
				}
				currentTarget = command;
			}
		}
		internal void ProcessKeyDown(Message m)
		{
            NCommandParent parent = this.GetDroppedDownParent ();
			if (parent == null)
			{
				return;
			}
			parent.m_KeyboardTool.OnKeyDown(m);
		}
		#endregion

		#region Fields
		internal NCommandParent m_Parent;
		#endregion
	}
}
