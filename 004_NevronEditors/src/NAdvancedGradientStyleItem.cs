/*
 * Stores an advanced gradient fill style as a gallery item and converts it to and from a
 * semicolon-separated text form. ToDescriptionString writes the background color, the point count,
 * six fields per point and then, after one empty field, the base item's own description.
 * FromDescriptionString reads that same layout back into the held description, so the two methods
 * must change together.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using Nevron.GraphicsCore;
using Nevron.Utility;
using Nevron.Dom;

namespace Nevron.Editors
{
	/// <summary>
	/// Custom advanced gradient style description
	/// </summary>
	internal class  NAdvancedGradientStyleItem : NGalleryItem
	{
		///////////////////////////////////////////////////////////////////////
		protected NAdvancedGradientFillStyle m_AdvancedGradientDescription;
		///////////////////////////////////////////////////////////////////////
		//Constructor
		public NAdvancedGradientStyleItem()
		{
			// The default constructor starts with an empty fill style so that
			// FromDescriptionString has an object to fill in.
			m_AdvancedGradientDescription = new NAdvancedGradientFillStyle();
		}
		public NAdvancedGradientStyleItem( NAdvancedGradientFillStyle advancedGradientDescription, string sAlias ):base(sAlias)
		{
			m_AdvancedGradientDescription = advancedGradientDescription;
		}

		public NAdvancedGradientFillStyle AdvancedGradientDescription
		{
			get 
			{ 
				return m_AdvancedGradientDescription;
			}
			set 
			{ 
				m_AdvancedGradientDescription = value;
			}
		}


		/// <summary>
		/// For a single point the output is background;1;color;angle;shape;intensity;x;y;;base, so
		/// fields 0 to 8 hold the gradient and the base part starts at field index 9.
		/// </summary>
		internal override string ToDescriptionString()
		{
			int nPointCount;
			NAdvancedGradientPoint gradPoint;
			System.Text.StringBuilder output = new System.Text.StringBuilder(); 
			nPointCount = m_AdvancedGradientDescription.Points.Count;


			output.Append(NColorUtility.Color2String(m_AdvancedGradientDescription.BackgroundColor )+";");
			//Number of data
			output.Append(nPointCount.ToString()+";");
			//Points
			for(int i=0; i< nPointCount; i++)
			{
				gradPoint = (NAdvancedGradientPoint)m_AdvancedGradientDescription.Points[i];
				output.Append(NColorUtility.Color2String(gradPoint.Color) + ";");
				output.Append(gradPoint.Angle.ToString()+";");
				// The shape is written as its integer value and read back by casting the parsed
				// integer to AGPointShape.
				output.Append(((int)gradPoint.Shape).ToString()+";");
				output.Append(gradPoint.Intensity.ToString()+";");
				output.Append(gradPoint.X.ToString()+";");
				output.Append(gradPoint.Y.ToString()+";");
			}

			// The extra ';' adds an empty field; the reader takes the base part from the field
			// after it, so this layout must match FromDescriptionString.
			return output.ToString() + ";" + base.ToDescriptionString();
		}

		//
		internal override bool FromDescriptionString(string description)
		{
			string[] strData;
			int nDataIndex;
			int nPointCount;
			int nPoint;
			NAdvancedGradientPoint gradPoint;

			try
			{
				strData = description.Split(';');
				
				//Check for enough parameters
				if(strData.Length <= 3 )
				{
					return false;
				}
			
				nDataIndex = 0;
				m_AdvancedGradientDescription.BackgroundColor = NColorUtility.String2Color(strData[nDataIndex++]);
				nPointCount = int.Parse(strData[nDataIndex++]);

				// Points are cleared before the loop, so a failure after this line leaves the new
				// background and the points read so far, and the method returns false.
				m_AdvancedGradientDescription.Points.Clear();
				for(nPoint=0; nPoint<nPointCount; nPoint++)
				{
					gradPoint = new NAdvancedGradientPoint();
					gradPoint.Color		= NColorUtility.String2Color(strData[nDataIndex++]);
					gradPoint.Angle		= float.Parse(strData[nDataIndex++]);
					gradPoint.Shape		= (AGPointShape)int.Parse(strData[nDataIndex++]);
					gradPoint.Intensity	= float.Parse(strData[nDataIndex++]);
					gradPoint.X			= int.Parse(strData[nDataIndex++]);
					gradPoint.Y			= int.Parse(strData[nDataIndex++]);
 				
					m_AdvancedGradientDescription.Points.Add(gradPoint);
				}

				// The base part follows the empty field written by the extra ';' in
				// ToDescriptionString.
				return base.FromDescriptionString(strData[nDataIndex + 1]);
 			}
			catch(Exception)
			{
				// Any parse or index error, such as a point count larger than the fields present,
				// makes the method return false instead of throwing.
				return false;
			}
		}

	}


}
