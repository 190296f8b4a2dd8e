/*
 * Draws a ruler strip, horizontal or vertical, with minor and major tick marks spaced from the
 * MinValue to MaxValue range and an optional line at the mouse position. OnPaint renders
 * everything into an off-screen 24-bit bitmap the size of Position, then copies it onto the given
 * Graphics at Position. SetMouseTrack stores and clamps the line's pixel offset, which the next
 * OnPaint draws. The class owns no control, so the caller sets Position and the range before
 * painting.
 */
using System.Drawing;

namespace Nevron.Editors
{
	internal class NRuler
	{
		#region Constructors and Destructor
		public NRuler()
		{	
			m_nMouseTrack        = 0 ;            
            m_bNeedRepaintMouseTrack = false ;
			m_nMinorTickSize	 = 3 ;
			m_nMajorTickSize	 = 7 ;
			m_bHorz				 = false ;
			m_bDrawMouseTrack    = true ;
			m_nMaxValue			 = 0 ;	
			m_nMinValue			 = 100 ;
			m_nMouseTrack		 = 0;
            }
			#endregion

			#region Public Methods
	        public System.Drawing.Rectangle Position 
	        {
		        get
		        {
			        return m_rcPosition ;
		        }
		        set
		        {
			        m_rcPosition = value ;
		        }
	        }

		public int MaxValue
		{
			get
			{
				return m_nMaxValue ;
			}
			set
			{
				m_nMaxValue = value ;
			}
		}
	
		public int MinValue
		{
			get
			{
				return m_nMinValue ;
			}
			set
			{
				m_nMinValue = value ;
			}
		}
		public bool Horz
		{
			get
			{
				return m_bHorz ;
			}
			set
			{
				m_bHorz = value ;
			}
		}
        /// <summary>
        /// Position must have non-zero width and height, because the Bitmap constructor rejects a
        /// zero size.
        /// </summary>
        public void OnPaint(System.Drawing.Graphics graphics)
        {
            Rectangle rcBitmap = new Rectangle(0, 0, m_rcPosition.Width, m_rcPosition.Height) ;				
            Bitmap bmp = new Bitmap(m_rcPosition.Width, m_rcPosition.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb) ;				
            Graphics g = Graphics.FromImage(bmp) ;

            g.FillRectangle(System.Drawing.Brushes.White, rcBitmap) ;				

            // Multiplies nStep by 10 until the range divided by it is 1 or less, then takes a
            // twentieth of that power. With range 0..100, nStep reaches 100 (100/100 = 1), and
            // 100/10/2 gives a tick every 5 units. A result below 1 is raised to 1 so the tick
            // loop always advances.
            int nStep = 1;
            int step;
            do
            {
                nStep *= 10;
                step = (m_nMaxValue - m_nMinValue) / nStep;
            }
            while (step > 1);

            nStep /= 10;
            nStep /= 2;
            if (nStep < 1)
                nStep = 1;

            if (m_bHorz)
            {
                int nPos ;
                // val is pixels per unit, and each tick sits at index * val truncated to int,
                // drawn up from the bottom edge. step counts ticks, so every fifth tick (every 25
                // units in the 0..100 example) gets the longer major length.
                float val = (float)rcBitmap.Width / (float) (m_nMaxValue - m_nMinValue) ;

                step = 0;
                for (int index = 0; index < m_nMaxValue; index += nStep)
                {
                    nPos = (int) (index * val);

                    if (step % 5 != 0)
                    {
                        g.DrawLine(Pens.Black, nPos, rcBitmap.Bottom, 
                            nPos, rcBitmap.Bottom - m_nMinorTickSize) ;				
                    }
                    else
                    {
                        g.DrawLine(Pens.Black, nPos, rcBitmap.Bottom, 
                            nPos, rcBitmap.Bottom - m_nMajorTickSize) ;				
                    }
                    step++;
                }             
            }
            else
            {
                int nPos ;
                // Works like the horizontal branch but along the height, with ticks drawn inward
                // from the right edge.
                float val = (float)rcBitmap.Height / (float) (m_nMaxValue - m_nMinValue) ;	

                step = 0;
                for (int index = 0; index < m_nMaxValue; index += nStep)
                {
                    nPos = (int) (index * val) ;

                    if (step % 5 != 0)	
                    {
                        g.DrawLine(Pens.Black, rcBitmap.Right, nPos, 
                            rcBitmap.Right - m_nMinorTickSize, nPos) ;				
                    }
                    else
                    {
                        g.DrawLine(Pens.Black, rcBitmap.Right, nPos, 
                            rcBitmap.Right - m_nMajorTickSize, nPos) ;				
                    }
                    step++;
                }
            }
                
            // Draw mouse track
            if (m_bDrawMouseTrack)
            {
                if (m_bHorz)
                {
                    g.DrawLine(Pens.Black, m_nMouseTrack, rcBitmap.Top, m_nMouseTrack, rcBitmap.Bottom + 1);
                }
                else
                {
                    g.DrawLine(Pens.Black, rcBitmap.Left, m_nMouseTrack, rcBitmap.Right + 1, m_nMouseTrack);				
                }
            }

            // Draw Bmp
            graphics.DrawImage(bmp, m_rcPosition, 0, 0, m_rcPosition.Width, m_rcPosition.Height, GraphicsUnit.Pixel);
            
            // A new bitmap and its Graphics are created and released on every paint.
            bmp.Dispose();
            g.Dispose();
        }
		
			#endregion Public Methods

		#region Public Methods
		/// <summary>
		/// Clamps the offset to 0..Width for a horizontal ruler or 0..Height for a vertical one, so
		/// a pointer outside the strip pins the line to the nearest edge. For example, 300 on a
		/// 200-wide horizontal ruler becomes 200, and -5 becomes 0. Horz should be set first, since
		/// it decides which bound applies.
		/// </summary>
		public void SetMouseTrack(int nMouseTrack)
		{
			m_nMouseTrack = nMouseTrack ;

			if (m_bHorz)
			{
				if (m_nMouseTrack > m_rcPosition.Width)
					m_nMouseTrack = m_rcPosition.Width ;	        
			}
			else
			{
				if (m_nMouseTrack > m_rcPosition.Height)
					m_nMouseTrack = m_rcPosition.Height ;	        
			}

  
			if (m_nMouseTrack < 0)
				m_nMouseTrack = 0 ;
		}

		#endregion

		#region Protected Members
		protected int	   m_nMinorTickSize ;
		protected int	   m_nMajorTickSize ;
		protected int	   m_nMaxValue ;
		protected int	   m_nMinValue ;
		protected int      m_nMouseTrack ;
		protected bool	   m_bDrawMouseTrack ;
		protected bool	   m_bNeedRepaintMouseTrack ;

		protected bool     m_bHorz ;
		protected System.Drawing.Rectangle    m_rcPosition ;
		
		#endregion
				
		#region Event Handlers
	        private void _OnPaint(object sender, System.Windows.Forms.PaintEventArgs e)
	        {
                OnPaint(e.Graphics) ;
	        }
		#endregion		
	}
}
