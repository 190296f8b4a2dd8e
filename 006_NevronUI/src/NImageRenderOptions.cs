/*
 * Holds the options for drawing an image: opacity, grayscale on or off with an intensity, the wrap
 * mode, and an ImageAttributes slot that starts as null. Every setter follows the same sequence.
 * It returns if the value is unchanged, lets OnPropertyChanging veto the change by returning
 * false, clamps where needed, calls RecordProperty while the old value is still stored, assigns
 * the value, and then calls OnPropertyChanged.
 */
using System;
using System.ComponentModel;
using System.Xml.Schema;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Windows.Forms;

namespace Nevron.UI
{
	/// <summary>
	/// Summary description for NImageRenderOptions.
	/// </summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class NImageRenderOptions : NUIAttribute
	{
		#region Constructors
		public NImageRenderOptions()
		{
			m_Wrapmode = WrapMode.Clamp;
			m_Alpha = 1.0f;
			m_Grayscale = false;
			m_Attributes = null;			
			m_GrayScaleIntensity = 3;
		}
		#endregion

		#region Public Properties
		public float Alpha
		{
			get
			{
				return m_Alpha;
			}
			set
			{
				if (m_Alpha == value)
					return;

				if (!this.OnPropertyChanging(Constants.PropAlpha, value))
					return;

				// Clamping to 0–1 happens after the unchanged test and after OnPropertyChanging
				// has seen the raw value; for example, 1.5 is stored as 1.
				value = Math.Max(0f, value);
				value = Math.Min(1f, value);

				this.RecordProperty(Constants.PropAlpha);
				m_Alpha = value;

				this.OnPropertyChanged(Constants.PropAlpha);
			}
		}

		public byte GrayScaleIntensity
		{
			get
			{
				return m_GrayScaleIntensity;
			}
			set
			{
				if (m_GrayScaleIntensity == value)
					return;

				if (!this.OnPropertyChanging(PropertyNames.PropGrayScaleIntensity, value))
					return;

				// Values below 3 are raised to 3, the constructor's default, so the stored
				// intensity is never under 3.
				if(value < 3)
					value = 3;

				this.RecordProperty(PropertyNames.PropGrayScaleIntensity);
				m_GrayScaleIntensity = value;

				this.OnPropertyChanged(PropertyNames.PropGrayScaleIntensity);
			}
		}

		public bool Grayscale
		{
			get
			{
				return m_Grayscale;
			}
			set
			{
				if (m_Grayscale == value)
					return;

				if (!this.OnPropertyChanging(Constants.PropGrayscale, value))
					return;

				this.RecordProperty(Constants.PropGrayscale);
				m_Grayscale = value;

				this.OnPropertyChanged(Constants.PropGrayscale);
			}
		}

		public WrapMode WrapMode
		{
			get
			{
				return m_Wrapmode;
			}
			set
			{
				if (m_Wrapmode == value)
					return;

				if (!this.OnPropertyChanging(Constants.PropWrapMode, value))
					return;

				this.RecordProperty(Constants.PropWrapMode);
				m_Wrapmode = value;

				this.OnPropertyChanged(Constants.PropWrapMode);
			}
		}

		#endregion
		#region Public Fields
		internal WrapMode		m_Wrapmode;
		internal float			m_Alpha;
		internal bool			m_Grayscale;
		internal ImageAttributes	m_Attributes;
		internal byte			m_GrayScaleIntensity;
		#endregion
	}
}
