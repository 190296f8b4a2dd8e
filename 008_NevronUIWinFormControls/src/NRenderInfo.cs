using System;
using System.ComponentModel;
using System.Drawing;

using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Base of the render settings (fill, stroke, shadow) of the decorators: the colours the palette
	/// sets, whether the part is drawn, and the PropertyChanged event that makes the owner lay out
	/// and repaint.
	/// </summary>
	[Serializable]
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public abstract class NRenderInfo : IDisposable
	{
		protected NRenderInfo()
		{
			InitializeDefault();
		}

		#region Properties

		/// <summary>
		/// Gets the colour the part is drawn with.
		/// </summary>
		[Browsable(false)]
		public Color Color
		{
			get { return m_Color; }
		}

		/// <summary>
		/// Gets or sets the main (fill) colour.
		/// </summary>
		public Color FillColor
		{
			get { return m_Color; }
			set
			{
				if (m_Color == value)
					return;

				m_Color = value;
				NotifyPropertyChange("FillColor");
			}
		}

		/// <summary>
		/// Gets or sets the second colour of a gradient.
		/// </summary>
		public Color GradientColor
		{
			get { return m_GradientColor; }
			set
			{
				if (m_GradientColor == value)
					return;

				m_GradientColor = value;
				NotifyPropertyChange("GradientColor");
			}
		}

		/// <summary>
		/// Gets or sets the colour of a hatch.
		/// </summary>
		public Color HatchColor
		{
			get { return m_HatchColor; }
			set
			{
				if (m_HatchColor == value)
					return;

				m_HatchColor = value;
				NotifyPropertyChange("HatchColor");
			}
		}

		/// <summary>
		/// Gets or sets whether the part is drawn.
		/// </summary>
		[DefaultValue(true)]
		public bool Visible
		{
			get { return m_Enabled; }
			set
			{
				if (m_Enabled == value)
					return;

				m_Enabled = value;
				NotifyPropertyChange("Visible");
			}
		}

		#endregion

		#region Events

		public event NPropertyChangedEventHandler PropertyChanged;

		#endregion

		#region Protected

		protected virtual void InitializeDefault()
		{
			m_Enabled = true;
			m_Color = SystemColors.Control;
			m_GradientColor = SystemColors.ControlDark;
			m_HatchColor = SystemColors.ControlText;
		}

		protected virtual void PerformDispose()
		{
		}

		protected void NotifyPropertyChange(string propertyName)
		{
			if (PropertyChanged != null)
				PropertyChanged(this, new NPropertyChangedEventArgs(propertyName));
		}

		#endregion

		#region IDisposable

		public void Dispose()
		{
			PerformDispose();
			GC.SuppressFinalize(this);
		}

		#endregion

		#region Fields

		internal Color m_Color;
		internal Color m_GradientColor;
		internal Color m_HatchColor;
		internal bool m_Enabled;

		#endregion
	}
}
