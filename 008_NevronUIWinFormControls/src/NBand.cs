/*
 * Implements one collapsible band of a panel bar: a caption button docked at the top, plus a
 * content container that takes the other child controls added outside design mode. Clicking a
 * collapsed caption, or setting State, goes through Expand. Expand raises the parent's expanding
 * and expanded notifications, swaps states with the band that was expanded and asks the parent to
 * rearrange. StartAnimation instead slides the heights, marshalling the work back onto the UI
 * thread. The band reads its parent panel bar's image list, band list and border width directly.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;
using System.Drawing;
using System.Threading;
using System.Windows.Forms.Design;
using Nevron.Utility;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// The NBand class defines band in a NPanelBar class.
	/// </summary>
	[ToolboxItem(false)]
	[Designer(typeof(NBandDesigner))]
	public class NBand : UserControl, INImageListProvider
	{
		#region Constructor
		/// <summary>
		/// Initializes a new NBand instance.
		/// </summary>
		public NBand()
		{
			//set the band style
			this.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			// Together with AllPaintingInWmPaint above, user painting and double buffering make
			// the band draw off-screen, which avoids flicker.
			this.SetStyle(ControlStyles.UserPaint, true);
			this.SetStyle(ControlStyles.DoubleBuffer, true);

			// Collapsed size of the band; GetExpandHeight and Animating both treat a band at this
			// height as collapsed.
			CaptionHeightValue = 22;
			TextAlignValue = HorizontalAlignment.Left;

			CaptionBar = new NPanelBar_NButton();
			CaptionBar.Height = CaptionHeightValue;
			CaptionBar.Dock = DockStyle.Top;
			// Setting Parent adds the caption to Controls and fires OnControlAdded, which skips
			// the caption so it is not moved into the container.
			CaptionBar.Parent = this;
		}

		#endregion

		#region Overrides

		#region OnLoad
		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);
			CaptionBar.Click += new EventHandler(OnCaptionClick);
			// WinForms docks from the back of the z-order, so sending the caption back keeps it
			// docked first at the top.
			CaptionBar.SendToBack();
		}

		#endregion

		#region OnControlAdded
		protected override void OnControlAdded(ControlEventArgs e)
		{
			base.OnControlAdded (e);

			// The caption and the container itself must stay direct children, or they would be
			// moved into the container.
			if(e.Control == CaptionBar || e.Control == m_Container)
				return;

			CaptionBar.SendToBack();

			// In design mode, children stay directly on the band instead of being moved.
			if(DesignMode)
				return;

			if(m_Container == null)
			{
				m_Container = new BandContainer();
				Controls.Add(m_Container);			
			}

			// Adding to the container reparents the control, taking it out of this band's own
			// Controls.
			m_Container.Controls.Add(e.Control);
		}
		#endregion

		#region ImageList
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public ImageList ImageList
		{
			get
			{
				if(Parent == null)
					return null;

				// All bands share the parent panel bar's image list, so the setter below always
				// rejects assignment.
				return((NPanelBar)Parent).m_ImageList;
			}
			set
			{
				throw new ArgumentException("You may not set the ImageList of a NBand object directly. Use its parent PanelBar instead.");
			}
		}
		#endregion
		#endregion

		#region Internals
		internal NPanelBar_NButton CaptionButton
		{
			get
			{
				return (CaptionBar);
			}
		}

		#region Expand
		protected internal virtual void Expand()
		{
			NPanelBar pPanelBar = Parent as NPanelBar;
			if(pPanelBar == null)
				return;

			// If an expanding handler sets the cancel flag, the band and the panel bar stay
			// unchanged.
			NBandCancelEventArgs e = new NBandCancelEventArgs(this);
			pPanelBar.OnBandExpanding(e);
			if(e.m_Cancel)
				return;

			// Redraw is suspended only when the panel bar has a handle; the matching EndUpdate
			// below brackets the state swap and layout.
			if(pPanelBar.IsHandleCreated)
				NControlHelper.BeginUpdate(pPanelBar);

			// States are set before ArrangeBands so the layout sees the new expanded band; the old
			// caption then loses the pressed look and this one gains it.
			NBand pExpaded = pPanelBar.GetExpandedBand();
			if(pExpaded != null)
				pExpaded.m_State = BandState.Collapsed;

			m_State = BandState.Expanded;
			pPanelBar.ArrangeBands();

			if(pExpaded != null)
				pExpaded.CaptionBar.State = InteractiveState.Default;

			CaptionBar.State = InteractiveState.Pressed;
			
			if(pPanelBar.IsHandleCreated)
				NControlHelper.EndUpdate(pPanelBar, true);

			new NBandEventArgs(this);
			pPanelBar.OnBandExpanded(e);
		}
		#endregion

		#region GetExpandHeight
		protected internal virtual int GetExpandHeight()
		{
			NPanelBar pPanelBar = Parent as NPanelBar;
			if(pPanelBar == null)
				return 0;

			// Example: panel height 300, three bands with 22-pixel captions, border width 1: 300 -
			// 66 + 22 - 2 = 254. The result is never less than this band's caption height.
			int iTotalCollapsed = 0;
			int wCount = pPanelBar.Controls.Count;
			for(int i = 0; i < wCount; i++)
			{
				NBand Band = (NBand)pPanelBar.Controls[i];
				iTotalCollapsed += Band.CaptionHeightValue;			
			}

			int h = pPanelBar.Height - iTotalCollapsed + CaptionHeightValue - pPanelBar.m_wBorderWidth*2;
			return Math.Max(CaptionHeightValue, h);
		}
		#endregion

		#region Animating
		internal void StartAnimation()
		{
	
			NBand expanded = ((NPanelBar)Parent).GetExpandedBand();


			// With no expanded band there is nothing to slide, so the band expands at once through
			// ArrangeBands.
			if(expanded == null)
			{
				m_State = BandState.Expanded;
				((NPanelBar)Parent).ArrangeBands();
				return;
			}

			Thread.Sleep(0);
			// The worker thread only re-enters Animating, which invokes itself onto the UI thread,
			// so the resizing loop runs on the UI thread.
			ThreadStart s = new ThreadStart(Animating);
			Thread t = new Thread(s);
			t.Start();
		}

		internal void Animating()
		{
			if(InvokeRequired)
			{
				Invoke(new ThreadStart(Animating));
				return;
			}

			NBand expanded = ((NPanelBar)Parent).GetExpandedBand();
			

			// Auto-scrolling is off while heights change step by step and is turned back on after
			// the loop.
			ContainerPanel.AutoScroll = false;
			expanded.ContainerPanel.AutoScroll = false;


			int indexOfExpanded = Parent.Controls.IndexOf(expanded);
			int indexOfThis = Parent.Controls.IndexOf(this);


			// Speed grows with the distance between the bands. Example: expanded at index 0 and
			// this at 3 gives |0 - 3 - 1| = 4, so 20 pixels per step; adjacent indexes 0 and 1
			// give 10.
			int speed = System.Math.Max(5, 5 * (System.Math.Abs(indexOfExpanded - indexOfThis-1))) ;//this is just a formula calculating the speed

			while(expanded.Height > expanded.CaptionHeightValue + 1)
			{
				// The last step is clamped so the band stops at caption height + 1. Example:
				// height 30, caption 22, speed 10: 30 - 10 = 20 <= 23, so speed becomes 7 and the
				// height ends at 23.
				if(expanded.Height - speed <=expanded.CaptionHeightValue + 1)//speed control
				{
					speed = expanded.Height - expanded.CaptionHeightValue - 1;
				}
				if(indexOfThis > indexOfExpanded) // expand this and collpase the expanded
				{
					expanded.Height -= speed;//increase "this" and decrease "expand" in the same time
					this.Height += speed;

					// Controls from this band's index down to just past the expanded band move up
					// by the same step that this band grows.
					for(int j = indexOfThis; j > indexOfExpanded; j--) //reposition
					{
						Control c = Parent.Controls[j];
						c.Location = new Point(c.Location.X, c.Location.Y - speed);
					}
				}
				else  // expand this and collpase the expanded
				{
					// Controls after this band, up to and including the expanded one, move down as
					// this band grows.
					for(int j = indexOfThis + 1; j <= indexOfExpanded; j++) //reposition
					{
						Control c = Parent.Controls[j];
						c.Location = new Point(c.Location.X, c.Location.Y + speed);
					}
					expanded.Height -= speed;//increase "this" and decrease "expand" in the same time
					this.Height += speed;
				}
			}
			// States are set only after the slide; ArrangeBands is not called here.
			m_State = BandState.Expanded;
			expanded.m_State = BandState.Collapsed;					
			
			CaptionBar.Refresh();
			expanded.CaptionBar.Refresh();

			ContainerPanel.AutoScroll = true;
			expanded.ContainerPanel.AutoScroll = true;


			Thread.Sleep(0);
		}
		#endregion
		#endregion

		#region On Events
		#region OnCaptionClick
		private void OnCaptionClick(object sender, EventArgs e)
		{
			// Clicking the caption of an expanded band does nothing.
			if(m_State == BandState.Collapsed)
				Expand();
		}
		#endregion

		#endregion

		#region Properties

		#region ContainerPanel
		[Browsable(false)]
		public BandContainer ContainerPanel
		{
			get
			{
				// Created lazily; OnControlAdded uses the same field, so only one container is
				// ever created.
				if(m_Container == null)
				{
					m_Container = new BandContainer();
					Controls.Add(m_Container);			
				}

				return(m_Container);
			}
		}
		#endregion
		#region Description
		[Category("Nevron.Band")]
		[Description("Gets or sets the description for a NBand object. The description will appear " +
			"as a tooltip as the user moves the mouse over the caption of the band.")]
		[DefaultValue(null)]
		public string Description
		{
			get
			{
				return(DescriptionText);
			}
			set
			{
				DescriptionText = value;
			}
		}
		#endregion

		#region State
		[DefaultValue(BandState.Collapsed)]
		[Browsable(false)]
		public BandState State
		{
			get
			{
				return(m_State);
			}
			set
			{
				// Setting the current state is a no-op.
				if(m_State == value)
					return;

				switch(value)
				{
					case BandState.Expanded:
						Expand();
						return;

					case BandState.Collapsed:
					{
						// A band is collapsed by expanding its neighbour: the next band, or the
						// previous one if this is last. Example: three bands with this one at
						// index 2 gives 3, which equals the count, so index 1 is expanded. With
						// fewer than two bands nothing happens.
						NPanelBar pPanelBar = Parent as NPanelBar;
						if(pPanelBar.m_Bands.Count < 2)
							return;

						int wIndex = pPanelBar.m_Bands.IndexOf(this);
						wIndex ++;
						if(wIndex == pPanelBar.m_Bands.Count)
							wIndex -= 2;

						pPanelBar.m_Bands[wIndex].Expand();
						return;
					}
				}
			}
		}
		#endregion

		#region Caption
		[Category("Nevron.Band")]
		[Description("Gets or sets the caption for the band")]
		[DefaultValue("")]
		public string Caption
		{
			get
			{
				return(CaptionBar.Text);
			}
			set
			{
				CaptionBar.Text = value;
				CaptionBar.Refresh();
			}
		}
		#endregion

		#region CaptionHeight
		[Category("Nevron.Band")]
		[Description("Gets or sets the height of the band caption.")]
		[DefaultValue(22)]
		public int CaptionHeight
		{
			get
			{
				return CaptionHeightValue;
			}
			set
			{
				// The caption button and the layout of every band follow the new height.
				CaptionHeightValue = value;
				CaptionBar.Height = value;
				if(Parent != null)
					((NPanelBar)Parent).ArrangeBands();
			}
		}
		#endregion

		#region Dock
		[Browsable(false)]
		[DefaultValue(typeof(DockStyle), "Top")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public new DockStyle Dock
		{
			get
			{
				return(base.Dock);
			}
			set
			{
				// Any dock style other than Top is ignored without error.
				if(value != DockStyle.Top)
					return;
				base.Dock = value;
			}
		}		
		#endregion

		#region ImageIndex
		[Description("Image index of the icon, which will be displayed next to " +
			 "NBand caption."), 
		DefaultValue(-1),
		Category("Nevron.Band"),
		Editor(typeof(ImageIndexEditor),
		typeof(System.Drawing.Design.UITypeEditor))]		
		public int ImageIndex
		{
			get
			{
				return CaptionBar.ImageIndex;
			}
			set
			{
				CaptionBar.ImageIndex = value;
				CaptionBar.Refresh();
			}
		}
		#endregion

		#region TextAlign
		[Description("Gets or sets the HorizontalAlignment used to draw caption image and text.")]
		[DefaultValue(HorizontalAlignment.Left)]
		[Category("Nevron.Band")]
		public HorizontalAlignment TextAlign
		{
			get
			{
				return TextAlignValue;
			}
			set
			{
				TextAlignValue = value;
				CaptionBar.Refresh();
			}
		}
		#endregion

		#region ImageSize
		[Category("Nevron.Band"),
			Description("Gets or sets the size used to draw caption image.")]
		public Size ImageSize
		{
			get
			{
				return CaptionBar.m_Info.m_ImageSize;
			}
			set
			{
				// Each dimension is raised to at least 10 pixels.
				value.Width = Math.Max(10, value.Width);
				value.Height = Math.Max(10, value.Height);

				CaptionBar.m_Info.m_ImageSize = value;
				CaptionBar.Refresh();
			}
		}
		#endregion

		#region ShouldSerializeImageSize
		[NObfuscatorVisible(false)]
		private bool ShouldSerializeImageSize()
		{
			// Following the designer's ShouldSerialize convention, ImageSize is written only when
			// it differs from 16 x 16.
			Size imageSize = new Size(16, 16);
			return CaptionBar.m_Info.m_ImageSize != imageSize;
		}
		#endregion
		#endregion

		#region Fields
		internal BandState m_State;
		internal BandContainer m_Container;
	
		/// <summary>
		/// Caption button docked at the top; its Text, ImageIndex and image size back the Caption,
		/// ImageIndex and ImageSize properties.
		/// </summary>
		internal NPanelBar_NButton CaptionBar;
		internal int CaptionHeightValue;
		internal string DescriptionText;
		internal HorizontalAlignment TextAlignValue;

		#endregion
	}
}
