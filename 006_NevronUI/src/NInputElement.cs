using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Nevron.Dom;

namespace Nevron.UI
{
	/// <summary>
	/// Class NInputElement defines the behavior of InputElement (keyboard and mouse ) objects.
	/// It is semantic equivalent of Windows Control without painting.
	/// </summary>
	[Serializable]
	public abstract class NInputElement : UI.NMouseInputElement, UI.INInputElement
	{
		#region Constructors
		public NInputElement()
		{
		}
		#endregion

		#region INInputElement implementation
		/// <summary>
		/// Snapshot of Enabled taken in UpdateCache, letting painting avoid walking the parent
		/// chain on every read.
		/// </summary>
		[NonSerialized] internal bool CachedEnabled;
		#endregion

		#region Properties
		/// <summary>
		/// Gets or sets a value whether this element is enabled (can receive input).
		/// </summary>
		[Description("Gets or sets a value whether this element is enabled (can receive input).")]
		public virtual bool Enabled
		{
			get
			{ 
				bool propSet;
				// A local false always wins; a local true or no entry still defers to the parent,
				// so a child is enabled only if every ancestor is.
				object val = m_Properties.GetValue(PropertyConstants.Enabled, out propSet);
				if (propSet)
				{
					bool bRes = (bool)val;
					if (!bRes)
						return false;
				}

				INInputElement pInput = ParentNode as INInputElement;
				return pInput == null || pInput.Enabled;
			}
			set
			{
				bool localSet;
				object localVal = m_Properties.GetValue(PropertyConstants.Enabled, out localSet);
				if ((!localSet || (bool)localVal) == value)
					return;
						
				NPropertyChangingEventArgs args = new NPropertyChangingEventArgs(PropertyNames.PropEnabled, value);
				OnPropertyChanging(args);
				if (args.Cancel)
					return;
				
				// Storing true is avoided so that re-enabling goes back to inheriting from the
				// parent.
				bool newValue = (bool)args.NewValue;
				if (newValue)
					m_Properties.Remove(PropertyConstants.Enabled);
				else
					m_Properties.SetValue(PropertyConstants.Enabled, newValue);
				
				// SetEnabled stores the value again, so after this call entry 3 holds the new
				// value even when it is true.
				SetEnabled(newValue);

				OnEnabledChanged(EventArgs.Empty);
				OnPropertyChanged(new NPropertyChangedEventArgs(PropertyNames.PropEnabled, PropertyConstants.Enabled));
			}
		}
		/// <summary>
		/// Gets a value indicating whether this element contains the mouse.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public bool ContainsMouse
		{
			get{ return GetContainsMouse(); }
		}
		/// <summary>
		/// Gets a value indicating whether this element contains the current keyboard focus.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public bool ContainsFocus
		{
			get
			{
				if (m_State[NElementStateMasks.m_iStateFocused])
					return true;

				return GetContainsFocus();
			}
		}
		/// <summary>
		/// Gets a value indicating whether this element contains the mouse capture.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public bool ContainsCapture
		{
			get
			{
				if (m_State[NElementStateMasks.m_iStateCapture])
					return true;

				return GetContainsCapture();
			}			
		}			
		/// <summary>
		/// Gets a value indicating whether this visual component has been focused.
		/// </summary>
		public override bool IsFocused
		{
			get
			{ 
				// A disabled element never reports focus, even if its focused state flag is still
				// set.
				if (!Enabled)
					return false;

				return base.IsFocused;
			} 
		}
		#endregion

		#region Implementation
		protected virtual void SetEnabled(bool value)
		{
			m_Properties.SetValue(PropertyConstants.Enabled, value);

			Invalidate();
		}
		protected virtual bool GetContainsMouse()
		{
			return false;
		}
		protected virtual bool GetContainsFocus()
		{
			if (m_State[NElementStateMasks.m_iStateFocused])
				return true;

			return false;
		}
		protected virtual bool GetContainsCapture()
		{
			return m_State[NElementStateMasks.m_iStateCapture];
		}
		#endregion

		#region Protected overrides
		protected internal virtual void OnEnabledChanged(EventArgs e)
		{			
			UpdatePartStateInfo();
		}
		/// <summary>
		/// Called by the parent, when its Enabled property changes.
		/// </summary>
		/// <param name="sender"></param>
		protected virtual void OnParentEnabledChanged(INNode sender)
		{
		}
		protected override void InitializeDefault()
		{
			base.InitializeDefault ();
			FocusOnMouseDown = false;
		}
		protected override bool CanInterceptKeyboardInput()
		{
			return m_State[NElementStateMasks.m_iStateKeyboardInputEnabled] && Enabled;
		}
		protected override bool CanInterceptMouseInput()
		{
			// Mouse input needs both the per-element switch and the effective Enabled, which
			// includes every ancestor.
			return m_State[NElementStateMasks.m_iStateMouseInputEnabled] && Enabled;
		}
		/// <summary>
		/// Sent to an attribute container when a INNode property has changed on the parent of the container.
		/// </summary>
		/// <param name="sender">The node that dispatches the event.</param>
		/// <param name="e">The arguments for the event.</param>
		protected internal override void OnParentPropertyChanged(INNode sender, NPropertyChangedEventArgs e)
		{
			base.OnParentPropertyChanged (sender, e);

			// enabled proeprty changed
			string propName = e.PropName.ToLower();
			switch (propName)
			{
				case "enabled":
				{
					this.OnParentEnabledChanged(sender);
					break;
				}
			}
		}
		protected override void UpdateCache(Graphics g)
		{
			base.UpdateCache (g);
			CachedEnabled = Enabled;
		}
		#endregion

		#region Property Serialization Methods

		protected virtual bool ShouldSerializeEnabled()
		{
			// Enabled is the default, so only an element disabled locally writes the property.
			bool propSet;
			object val = m_Properties.GetValue(PropertyConstants.Enabled, out propSet);
			return propSet && !(bool)val;
		}

		#endregion
	};
}
