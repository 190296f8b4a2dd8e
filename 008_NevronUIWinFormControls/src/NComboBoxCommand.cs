using System;
using System.Drawing;
using System.Drawing.Design;
using System.ComponentModel;
using System.Windows.Forms;
using System.Windows.Forms.Design;

using Nevron.UI.WinForm.Controls;
using Nevron.GraphicsCore;
using Nevron.Dom;
using Nevron.UI.WinForm.Docking;
using Nevron.UI.WinForm.Dialog;
using Nevron.UI.WinForm.Layout;
using Nevron.UI.WinForm.Input;
using Nevron.UI.WinForm.Shell;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The NComboBoxCommand is a predefined NControlHostCommand derivative, 
	/// that hosts a NCommandComboBox control.
	/// </summary>
	public class NComboBoxCommand : NControlHostCommand
	{
		#region Construction

		/// <summary>
		/// The combo is sized with the base default of 120 by 20 before the preferred height is
		/// raised to 22. As a result the initial control stays 20 tall.
		/// </summary>
		public NComboBoxCommand()
		{
			NCommandComboBox c = this.CreateComboBox();
			c.Size = new System.Drawing.Size(this.m_PrefferedWidth,m_PrefferedHeight);
			this.SetControl( c );
			
			m_PrefferedHeight = 22;
		}

		#endregion

		#region Methods

		protected virtual NCommandComboBox CreateComboBox()
		{
			return new NCommandComboBox(this);
		}

		/// <summary>
		/// Returns whether the Items collection should be serialized.
		/// </summary>
		/// <returns>A Boolean indicating whether the Items collection should be serialized.</returns>
		protected virtual bool ShouldSerializeItems()
		{
			// This assumes the hosted control is an NComboBox, which the constructor always sets
			// up.
			NComboBox c = m_Control as NComboBox;
			return c.m_List.Items.Count > 0;
		}

		public override object Clone()
		{
			NComboBoxCommand c = base.Clone() as NComboBoxCommand;

			// now this is the new control
			c.HostedControl.InitFromCombo( this.HostedControl );

			return c;
		}
		protected override Control CloneControl()
		{
			return new NCommandComboBox(this);
		}

		/// <summary>
		/// Clones this command for a pendant. I returns null if not allowed or ot supported!
		/// </summary>
		/// <param name="from">The command from which the pendant will be cloned.</param>
		/// <returns>Returns the pendant or null if not allowed or ot supported!</returns>
		protected internal override NCommand CloneForPendant(NCommand from)
		{
			// if the from command is not of this command's type -> do not allow
			if (!(from is NComboBoxCommand))
			{
				return null;
			}

			// The pendant is a full clone that is flagged as a pendant and linked back to the
			// source command.
			NCommand pendant = this.Clone() as NComboBoxCommand;
			pendant.m_State.m_PendantCommand = true;
			pendant.m_Properties.m_Pendant = from;

			return pendant;
		}
		protected internal override void UpdateFromContext() 
		{
			// Any context that is not a combo-box context is ignored.
			NComboBoxCommandContext ncc = m_Context as NComboBoxCommandContext;

			if (ncc == null)
			{
				return;
			}

			(m_Control as NComboBox).InitFromCombo(ncc.m_HostedCombo);
			this.m_PrefferedWidth = ncc.m_PrefferedWidth;
			this.m_PrefferedHeight = ncc.m_PrefferedHeight;
		}


		protected internal override void OnKeyDown(System.Windows.Forms.Keys keys)
		{
			NComboBox nc = m_Control as NComboBox;

			switch(keys)
			{
				case Keys.Down:
					// Down arrow forces the list open and enters the combo's interaction loop.
					nc.m_ForceDropDown = true;
					nc.EnterLoop();
					break;
			}
		}
		protected internal override void OnMouseDown(MouseEventArgs e)
		{
			NComboBox nc = m_Control as NComboBox;

			// An empty list never drops down on a mouse press.
			if (nc.m_List.Items.Count == 0)
			{
				return;
			}

			nc.m_ForceDropDown = true;
			nc.m_MouseDown = true;
			nc.EnterLoop();
		}

		protected internal override void OnSelect()
		{
			NComboBox c = m_Control as NComboBox;
			c.m_State = InteractiveState.Hovered;

			c.Invalidate(true);
			c.Update();
		}
		protected internal override void OnDeselect()
		{
			NComboBox c = m_Control as NComboBox;

			// The hover look is kept while the combo has focus or mouse capture, so moving away
			// mid-edit or while dropped down does not reset it.
			if (c.ContainsFocus || c.m_ControlHasCapture)
			{
				return;
			}

			c.SetState(InteractiveState.Default);

			c.Invalidate(true);
			c.Update();
		}
	
		public override NSerializationData GetSerializationData()
		{
			NComboBoxCommandData cd = new NComboBoxCommandData();
			cd.Command = this;
			return cd;
		}
		protected internal override void UpdateTooltip()
		{
			if (m_Parent == null || !m_Parent.m_EnableTooltips)
			{
				return;
			}

			NComboBox c = m_Control as NComboBox;

			// don't display tooltips when dropped down or editing
			if (c.m_ControlHasCapture || c.m_EditMode)
			{
				NCommandParent.m_ToolTip.RemoveTooltip(true);
				return;
			}

			base.UpdateTooltip();
		}
		protected internal override void SetLocation(Point pt)
		{
			if (m_Released || m_Control == null)
			{
				return;
			}

			base.SetLocation (pt);
		}
		protected internal override void OnShortcut()
		{
			NComboBox c = m_Control as NComboBox;
			c.m_ForceDropDown = true;
			c.EnterLoop();
		}
		protected internal override void SetImageList(ImageList list)
		{
			base.SetImageList (list);

			NComboBox c = m_Control as NComboBox;
			if (c == null)
			{
				return;
			}

			c.m_List.m_ImageList = list;
		}

	
		#endregion
		
		#region Properties

		/// <summary>
		/// Returns this command's HostedControl as an NCommandComboBox.
		/// </summary>
		[Category("Nevron.CommandBars")]
		[DefaultValue(null)]
		[Browsable(false)]
		[Description("Gets the NCommandComboBox control hosted by the command.")]
		public new NCommandComboBox HostedControl
		{
			get
			{
				return m_Control as NCommandComboBox;
			}
			// The setter never replaces the control; it only shows an error message.
			set
			{
				MessageBox.Show("You are not allowed to change the control of the predefined NComboBoxCommand!",
					"Nevron.CommandBars",
					MessageBoxButtons.OK,
					MessageBoxIcon.Error);
			}
		}

		/// <summary>
		/// Gets a value indicating whether the hosted combo box is being edited or contains the focus.
		/// </summary>
		[DefaultValue(false)]
		[Browsable(false)]
		public override bool Focused
		{
			get
			{
				NComboBox c = m_Control as NComboBox;
				// Edit mode counts as focused even if the combo does not report containing the
				// focus.
				if (c.m_EditMode)
				{
					return true;
				}

				return c.ContainsFocus;
			}
		}

		/// <summary>
		/// Gets the Items collection of this NComboBoxCommand. The items reside in the list
		/// of the hosted combo box.
		/// </summary>
		[Category("Nevron.ComboBoxCommand")]
		[DefaultValue(null)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("Gets the ListBox.ObjectCollection for the hosted NComboBox.")]
		public NListBoxItemCollection Items
		{
			get
			{
				NComboBox nc = m_Control as NComboBox;

				return nc.m_List.Items;
			}
		}

		/// <summary>
		/// Gets or sets whether the NComboBox object will have an edit portion.
		/// </summary>
		[DefaultValue(false)]
		[Category("Nevron.ComboBoxCommand")]
		[Description("Gets or sets a value whether the NComboBox object will have an edit portion.")]
		public bool Editable
		{
			get
			{
				NComboBox nc = m_Control as NComboBox;
				return nc.m_Editable;
			}
			set 
			{
				NComboBox nc = m_Control as NComboBox;
				nc.Editable = value;
			}
		}

		/// <summary>
		/// This is the context of this command. When the context is changed -> this command is auto updated. If you merge
		/// NCommands by ids, this property is overriden by the other command.
		/// </summary>
		[Browsable(false)]
		[DefaultValue(null)]
		public override NCommandContext Context
		{
			get 
			{
				return m_Context;
			}

			set 
			{
				// Null is rejected here as well, since it is not a combo-box context.
				if (!(value is NComboBoxCommandContext))
				{
					throw new ArgumentException("You may assign only a NComboBoxCommandContext to a NComboBoxCommand!");
				}

				// The base setter runs first so that m_Context holds the new value before the
				// combo and sizes are copied from it.
				base.Context = value;

				NComboBox nc = m_Control as NComboBox;
				NComboBoxCommandContext ncc = m_Context as NComboBoxCommandContext;

				nc.InitFromCombo(ncc.m_HostedCombo);
				this.m_PrefferedHeight = ncc.m_PrefferedHeight;
				this.m_PrefferedWidth = ncc.m_PrefferedWidth;
			}
		}

		/// <summary>
		/// Gets the common properties of the drop-down listbox part.
		/// </summary>
		[Category("Nevron.ComboBoxCommand")]
		[Description("Gets the common properties of the drop-down listbox part.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public NListBoxProperties ListProperties
		{
			get
			{
				return (m_Control as NComboBox).m_ListProperties;
			}
			set
			{
				// Null is rejected before the control check, so it throws even when no combo is
				// hosted.
				if (value == null)
				{
					throw new ArgumentException("Cannot specify null as ListProperties.");
				}

				NComboBox c = m_Control as NComboBox;
				if (c == null)
				{
					return;
				}

				c.ListProperties = value;
			}
		}
		[Nevron.Utility.NObfuscatorVisible(false)]
		private bool ShouldSerializeListProperties()
		{
			NComboBox c = m_Control as NComboBox;
			if (c == null)
			{
				return false;
			}

			return Nevron.UI.NUISystem.ShouldSerializeObject(c.m_ListProperties);
		}

		#endregion
	}
}
