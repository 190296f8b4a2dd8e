using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Nevron.Dom;

namespace Nevron.UI
{
	/// <summary>
	/// Base class for UI items that track an item state (normal, hot, pressed or disabled). Extends NUIElement.
	/// </summary>
	[Serializable]
	public abstract class NUIItemBase : NUIElement
	{
		#region Constructors
		public NUIItemBase()
		{
		}
		#endregion

		#region Fields
		internal ItemState _ItemState;
		[NonSerialized] internal INPropertyMaster _PropertyMaster;
		#endregion

		#region Public & Protected methods
		/// <summary>
		/// Sets the ItemState of this state
		/// </summary>
		/// <param name="state"></param>
		protected virtual void SetItemState(ItemState state)
		{
			// Unchanged states are ignored, so repeated mouse moves do not cause repeated
			// invalidation.
			if (state == _ItemState)
				return;

			_ItemState = state;

			// update state info
			m_PartStateInfo.StateId = StateIdFromItemState(state);
			Invalidate();
		}
		/// <summary>
		/// Returns state id for the specified itemstate
		/// </summary>
		/// <param name="state"></param>
		/// <returns></returns>
		protected virtual int StateIdFromItemState(ItemState state)
		{
			return -1;
		}
		protected virtual void OnPropertyMasterChanged(EventArgs e)
		{
			// default implementation does nothing
		}
		#endregion

		#region Properties

		/// <summary>
		/// Gets or sets the property master.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual INPropertyMaster PropertyMaster
		{
			get
			{
				return this._PropertyMaster;
			}
			set
			{
				// OnPropertyMasterChanged fires only when a different reference is assigned.
				if (value == this._PropertyMaster)
					return;

				this._PropertyMaster = value;
				OnPropertyMasterChanged(EventArgs.Empty);
			}
		}
		/// <summary>
		/// Gets or sets the item state of this item
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
		public virtual ItemState ItemState
		{
			get
			{
				return _ItemState;
			}
			set
			{
				SetItemState(value);
			}
		}
		#endregion

		#region Overrides

		protected override void InitializeDefault()
		{
			base.InitializeDefault ();
			_PropertyMaster = null;
			_ItemState = ItemState.Normal;
		}
		protected override void ProcessMouseEnter(EventArgs e)
		{
			base.ProcessMouseEnter (e);

			SetItemState(ItemState.Hot);
		}
		protected override void ProcessMouseLeave(EventArgs e)
		{
			base.ProcessMouseLeave (e);

			SetItemState(ItemState.Normal);
		}
		protected override void ProcessMouseMove(NMouseEventArgs e)
		{
			base.ProcessMouseMove (e);
			Point clientMouse = new Point(e.NativeArgs.X, e.NativeArgs.Y);
			bool hitTest = HitTest(clientMouse, NHitTestContext.Default);

			// mouse is not pressed => set the style based on the hit test
			if( e.NativeArgs.Button == MouseButtons.None)
			{
				SetItemState( hitTest ? ItemState.Hot : ItemState.Normal);
				return;
			}
			
			// While pressing, the item only changes for the action button and only while it holds
			// capture.
			if (!IsMouseCaptured || e.NativeArgs.Button != ActionButton)
				return;

			// mouse pressed => dependent on the capture
			SetItemState (hitTest ? ItemState.Pressed : ItemState.Hot);
		}

		protected override void ProcessMouseDown (NMouseEventArgs e)
		{
			base.ProcessMouseDown (e);

			if (e.NativeArgs.Button != ActionButton)
				return;

			// the mouse is pressed on this
			SetItemState (ItemState.Pressed);
		}
		protected override void ProcessMouseUp(NMouseEventArgs e)
		{
			base.ProcessMouseUp (e);

			if (e.NativeArgs.Button != ActionButton)
				return;

			Point clientMouse = new Point(e.NativeArgs.X, e.NativeArgs.Y);

			// mouse up and no capture
			bool hitTest = HitTest(clientMouse, NHitTestContext.Default);
			// Release inside leaves the item hot; release outside returns it to normal.
			SetItemState(hitTest ? ItemState.Hot : ItemState.Normal);
		}

		protected override void OnBoundsChanged(System.EventArgs e, BoundsChangedMask mask)
		{
			// Marked dirty before the base call so handlers raised by the base already see stale
			// caches flagged.
			m_State[NElementStateMasks.m_iStatePrefferedSizeDirty] = true;
			m_State[NElementStateMasks.m_iStateRenderCacheDirty] = true;

			base.OnBoundsChanged (e, mask);
		}
		protected internal override void OnEnabledChanged(EventArgs e)
		{
			base.OnEnabledChanged (e);

			// Enabling always resets to normal, even if the mouse is over the item; the next move
			// restores hot.
			SetItemState(this.Enabled ? ItemState.Normal : ItemState.Disabled);
		}
		#endregion
	};
}
