namespace Nevron.UI.WinForm
{
	using System;
	using System.Drawing;
	using System.Drawing.Drawing2D;
	using System.Reflection;
	using System.ComponentModel;
	using System.Windows.Forms;
	using System.Xml.Serialization;
    
	using Nevron.UI.WinForm;
	using Nevron.Dom;
	using Nevron.Utility;

    /// <summary>
    /// Represents the base class all Nevron controls
    /// </summary>
	public class NControl : Control, INReferenceProvider, INUINode, INReferenceHolder, INAttributeContainer, INAttributeObserver, INTimerCallBack
	{
		#region Constructors & Destructor
        /// <summary>
        /// Constructor
        /// </summary>
		public NControl()
		{
			InitializeDefault();   
		}
		#endregion

		#region INReferenceProvider implementation
		/// <summary>
		/// INTERNAL USE ONLY!
		/// </summary>
		/// <param name="referenceType">Type of the reference which is requested</param>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual object ProvideReference(Type referenceType)
		{
			// A request for a type this control already is gets answered by the control itself;
			// other requests go up to the provider, and with no provider the answer is null.
			if (referenceType.IsInstanceOfType(this))
				return this;
			if (m_Provider != null)
				return m_Provider.ProvideReference(referenceType);
			else
				return null;
		}
		/// <summary>
		/// INTERNAL USE ONLY!
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void UpdateReferences(INReferenceProvider provider)
		{
			this.m_Provider = provider;
			if (provider != null)
            this.m_ParentNode = provider.ProvideReference(typeof(INNode)) as INNode;
			else
				this.m_ParentNode = null;

			// Update child controls
			int n = this.Controls.Count;
			for (int i = 0; i < n; i++)
			{
				INReferenceHolder holder = Controls[i] as INReferenceHolder;
				if (holder != null)
				{
					// Children are given this control as their provider, so their own requests for
					// references pass through ProvideReference here.
					holder.UpdateReferences(this);
				}
			}
		}
		/// <summary>
		/// INTERNAL USE ONLY!
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void CreateNonSerializedObjects()
		{
			// Update child controls
			int n = this.Controls.Count;
			for (int i = 0; i < n; i++)
			{
				INReferenceHolder holder = Controls[i] as INReferenceHolder;
				if (holder != null)
                {
					holder.CreateNonSerializedObjects();
                }
			}
		}
		/// <summary>
		/// INTERNAL USE ONLY!
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual INReferenceProvider GetReferenceProvider()
		{
			return m_Provider;
		}
		#endregion

		#region Properties
        /// <summary>
        /// Returns the parent node of this node
        /// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public INNode ParentNode
		{	
			get
			{
				return m_ParentNode;
			}
		}
        /// <summary>
        /// Returns the root node of this node.
        /// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual INNode RootNode
		{
			get
			{
				INNode current = m_ParentNode;
				while(current != null)
				{
					INNode parent = current.ParentNode;
					if (parent == null)
						return current;
					current = parent;
				}
				return null;
			}
		}
		/// <summary>
		/// Determines whether any parent object is currently suspended.
		/// </summary>
		/// <returns>True if any parent object is currently suspended, false otherwise.</returns>
		public virtual bool GetAnyParentSuspended()
		{
			// The walk stops at the first ancestor that is not an INUINode, so suspension above
			// such a node is not seen.
			INUINode current = m_ParentNode as INUINode;
			while (current != null)
			{
				if (current.IsSuspended)
					return true;

                INNode parent = current.ParentNode;
                current = parent as INUINode;
			}
			return false;
		}
		#endregion

		#region INUINode implementation
		bool INUINode.GetState(int mask)
		{
			return false;
		}
		void INUINode.SetNodeState(int key, bool value)
		{
		}
		bool INUINode.ContainsPropEntry(int mask)
		{
			return false;
		}
		/// <summary>
		/// Suspends this object.
		/// </summary>
		public virtual void Suspend()
		{
			// Each Suspend also suspends layout, so every call must be matched by a Resume to keep
			// both counts balanced.
			m_SuspendCount++;
			base.SuspendLayout();
		}
		/// <summary>
		/// Resumes this object.
		/// </summary>
		public virtual void Resume()
		{
			Resume(false);
		}
		/// <summary>
		/// Resumes this object.
		/// </summary>
		/// <param name="update">True to update after the last Resume call, false 
		/// otherwise.</param>
		public virtual void Resume(bool update)
		{
			m_SuspendCount--;
			// Extra Resume calls are clamped at zero, so an unmatched Resume cannot make the
			// control count as suspended.
			m_SuspendCount = Math.Max(0, m_SuspendCount);
			// ResumeLayout(false) restores the layout suspension without doing layout now; layout
			// is left to UpdateAfterResume.
			base.ResumeLayout(false);
			// Only the outermost Resume, the one that brings the count to zero, may run the
			// update.
			if (m_SuspendCount != 0)
				return;

			if (update)
				UpdateAfterResume();
		}
		/// <summary>
		/// Gets if this object is currently suspended.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public bool IsSuspended
		{
			get
			{
				return (m_SuspendCount == 0) ? false : true;
			}
		}

		#endregion

		#region IAttributeContainer implementation
		/// <summary>
		/// Gets the collection of attributes.
		/// </summary>
		[XmlIgnore]
		[Browsable(false)]
		public virtual NAttributeList Attributes
		{
			get
			{
                // A new empty list is returned on every read, so attributes added to the returned
                // list are not kept.
                return new NAttributeList();
			}
		}
		/// <summary>
		/// Gets the attribute with the name specified by attributeName.
		/// </summary>
		/// <param name="attributeName">Name of the attribute.</param>
		/// <returns>The attribute with the name specified by attributeName or null if no such exists.</returns>
		public virtual INAttribute GetAttributeByName(string attributeName)
		{
			return NAttributeContainer.FindAttributeByName(attributeName, this.Attributes);
		}
		/// <summary>
		/// Gets the name of the specified attribute.
		/// </summary>
		/// <param name="attribute">Attribute to get the name of.</param>
		public virtual string GetAttributeName(INAttribute attribute)
		{
			return String.Empty;
		}
		/// <summary>
		/// Sets the attribute with the specified name.
		/// </summary>
		/// <param name="attributeName">Name of the attribute.</param>
		public virtual void SetAttributeByName(string attributeName, INAttribute attribute)
		{
			NAttributeContainer.SetAttributeByName(this, attributeName, attribute);
		}
		/// <summary>
		/// Called when an attribute property is *about to be changed*. 
		/// </summary>
		/// <param name="attributeFullName">The full name of the attribute.</param>
		/// <param name="propertyName">The name of the property that is about to be changed.</param>
		/// <param name="newValue">The new value.</param>
		/// <returns>True to continue changing the property, false to cancel the change.</returns>
		public virtual bool OnAttributePropertyChanging(string attributeFullName, string propertyName, 
			object newValue)
		{
			return true;
		}
		/// <summary>
		/// Called when an attribute property is changed.
		/// </summary>
		/// <param name="attributeFullName">The full name of the attribute.</param>
		/// <param name="propertyName">The name of the property that is about to be changed.</param>
		public virtual void OnAttributePropertyChanged(string attributeFullName, 
			string propertyName)
		{
		}
		public void OnAttributeChanged(string attributeFullName)
		{
		}

		#endregion

		#region ITimerCallBack implementation
		void INTimerCallBack.OnTimerTick(object sender, EventArgs e)
		{
			// Ticks from senders that are not an NTimer are ignored.
			NTimer timer = sender as NTimer;
			if (timer == null)
				return;
			this.ProcessTimerTick(timer);
		}
		#endregion

		#region Overrides
		/// <summary>
		/// Runs default dispose logic and calls PerformDispose
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			// Derived cleanup runs before base disposal, while the handle and child controls still
			// exist.
			this.PerformDispose(disposing);
			base.Dispose(disposing);
		}
		protected override void OnCreateControl()
		{
			base.OnCreateControl ();
			// OnLoad is raised once the base creation of the control has finished.
			this.OnLoad(EventArgs.Empty);
		}
		protected override void WndProc(ref Message m)
		{
			if (m.Msg == NUser32.WM_CONTEXTMENU)
			{
				// A true result swallows the message, so the default context-menu handling does
				// not run.
				if (this.OnWMContextMenu(ref m))
					return;
			}
			base.WndProc (ref m);
		}
		#endregion

		#region Overridables
		/// <summary>
		/// Paints the parent's background and content behind the control
		/// </summary>
		/// <param name="g"></param>
		/// <param name="clip"></param>
		protected virtual void PaintTransparentBackground(Graphics g, Rectangle clip)
		{
			Control parent = this.Parent;
			if (parent == null)
				return;
			// Control's location
			Point controlLocation = this.Location;
			// The clip is moved into the parent's coordinates, and the graphics are shifted back
			// by the control location, so the parent paints the area that lies behind this
			// control.
			clip.Offset(controlLocation);
			PaintEventArgs e = new PaintEventArgs(g, clip);
			GraphicsState save = g.Save();
			g.TranslateTransform(-controlLocation.X, -controlLocation.Y);
			InvokePaintBackground(parent, e);
			InvokePaint(parent, e);
			// The saved graphics state is restored so the caller's own painting is not left under
			// the translation.
			g.Restore(save);
		}
		/// <summary>
		/// Override to do additional updating when this object is resumed from a 
		/// suspended state.
		/// </summary>
		protected virtual void UpdateAfterResume()
		{
			this.PerformLayout();
		}
		/// <summary>
		/// Default initialization to be done in every control's constructor.
		/// </summary>
		protected virtual void InitializeDefault()
		{
			// These styles make all painting go through OnPaint into a double buffer, which
			// reduces flicker and lets BackColor be transparent.
			SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			SetStyle(ControlStyles.DoubleBuffer, true);
			SetStyle(ControlStyles.UserPaint, true);
			SetStyle(ControlStyles.SupportsTransparentBackColor, true);
		}
		/// <summary>
		/// Called when the control is loaded.
		/// </summary>
		protected virtual void OnLoad(EventArgs e)
		{
		}
		/// <summary>
		/// Called in the end of the Dispose() implementation, so all the object reference should
		/// be released here.
		/// </summary>
		/// <param name="disposing">
		/// True to release both managed and unmanaged resources; false to release only 
		/// unmanaged resources.
		/// </param>
		protected virtual void PerformDispose(bool disposing)
		{
		}
		/// <summary>
		/// Called when a WM_CONTEXTMENU is sent by the windows message system
		/// </summary>
		/// <param name="m">Reference to the sent message</param>
		/// <returns>
		/// True does not propagate the event further down the process chain, false - allows
		/// further processing.
		/// </returns>
		protected virtual bool OnWMContextMenu(ref Message m)
		{
			return false;
		}

		protected virtual void ProcessTimerTick(NTimer timer)
		{
		}
		#endregion

		#region Fields
		[NonSerialized]
		internal int m_SuspendCount;
		[NonSerialized]
		[NReferenceField]
		internal INNode m_ParentNode;
		[NonSerialized]
		[NReferenceField]
		protected internal INReferenceProvider m_Provider;
		#endregion
	}
}
