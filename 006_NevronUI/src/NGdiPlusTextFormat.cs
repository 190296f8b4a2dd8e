/*
 * A value type that holds a horizontal and a vertical StringAlignment for GDI+ text. Equality
 * through ==, != and Equals compares only these two alignments.
 */
using System.Drawing;
using System.Windows.Forms;
using System.Security.Permissions;


namespace Nevron.UI
{
	/// <summary>
	/// GDI+ text formatting options
	/// </summary>
	public struct NGdiPlusTextFormat
	{
		#region Public Methods
		public void Apply(StringFormat format)
		{
		
		}

		public static bool operator == (NGdiPlusTextFormat format1, NGdiPlusTextFormat format2)
		{
			if (format1.m_HorzAlign == format2.m_HorzAlign &&
				format1.m_VertAlign == format2.m_VertAlign)
				return true;

			return false;
		}

		public static bool operator != (NGdiPlusTextFormat format1, NGdiPlusTextFormat format2)
		{
			if (format1.m_HorzAlign == format2.m_HorzAlign &&
				format1.m_VertAlign == format2.m_VertAlign)
				return false;

			return true;
		}

		public override int GetHashCode()
		{
			return base.GetHashCode ();
		}

		/// <summary>
		/// Anything that is not a boxed NGdiPlusTextFormat, including null, is unequal; otherwise
		/// the == operator decides.
		/// </summary>
		public override bool Equals(object obj)
		{
			if (!(obj is NGdiPlusTextFormat))
				return false;

			return (NGdiPlusTextFormat)obj == this;
		}
		#endregion

		#region Public Properties
		public StringAlignment HorizontalAlign
		{
			get
			{
				return m_HorzAlign;
			}
			set
			{
				m_HorzAlign = value;
			}
		}

		public StringAlignment VerticalAlign
		{
			get
			{
				return m_VertAlign;
			}
			set
			{
				m_VertAlign = value;
			}
		}
		#endregion

		#region Public Static Data
		/// <summary>
		/// This is the default value, so both alignments are StringAlignment.Near.
		/// </summary>
		public static NGdiPlusTextFormat Empty = new NGdiPlusTextFormat();
		#endregion

		#region Internal Data
		internal StringAlignment		m_HorzAlign;
		internal StringAlignment		m_VertAlign;
		#endregion

	}
}
