using System;
using System.Resources;
using Nevron.Utility;
using Nevron.Dom;
using Nevron.GraphicsCore;
using Nevron.GraphicsCore.Shapes;

namespace Nevron.UI
{
	// ----------------------------------------------------------------------
	/// <summary>
	/// This is a special NAttribute that represents the current style that an
	/// UI element must be rendered with. Anytime an NUIStyle is changed
	/// or a different one is set, the element using it will be invalidated,
	/// thus forcing repaint.
	/// </summary>
	// ----------------------------------------------------------------------
	public class NUIStyle : Nevron.Dom.NAttribute
	{
		#region Constructors and Finalizer

		// ------------------------------------------------------------------
		/// <summary>
		/// Default Constructor
		/// </summary>
		// ------------------------------------------------------------------
		public NUIStyle():base()
		{
			// The slots hold values by index: 0 fill, 1 stroke, 2 text, 3 shadow, 4 image filters,
			// 5 colour table, 6 shape, 7 graphics options.
			m_Storage = new NSequentialPropertyStorage();
		}

		#endregion	
	
		#region Overrides
		// ------------------------------------------------------------------
		/// <summary>
		/// Update the references of this object.
		/// </summary>
		// ------------------------------------------------------------------
		public override void UpdateReferences(INReferenceProvider provider)
		{
			base.UpdateReferences (provider);
		}
		#endregion

		#region Own Properties

		// ------------------------------------------------------------------
		/// <summary>
		/// The NFillStyle that should be applied to the element.
		/// </summary>
		// ------------------------------------------------------------------
		public NFillStyle FillStyle			
		{
			get
			{
				bool isSet;
				// A slot that was never set reads back as null rather than as a default style.
				object value = m_Storage.GetValue(
					0, out isSet);
				return isSet ? (NFillStyle)value : null;
			}
			// Unlike the content info setters, an equal value is not skipped, so assigning the
			// same style still records a change and raises both events.
			set
			{
				// validate
				if(!OnPropertyChanging(Constants.PropFillStyle, value))
					return;

				// record property changes
				RecordProperty(Constants.PropFillStyle);

				// set
				this.m_Storage.SetValue(
					0, value);

				// validate
				OnPropertyChanged(Constants.PropFillStyle);
			}
		}
		// ------------------------------------------------------------------
		/// <summary>
		/// The the border that should be applied to the element.
		/// </summary>
		// ------------------------------------------------------------------
		public NStrokeStyle StrokeStyle		
		{
			get
			{
				bool isSet;
				object value = m_Storage.GetValue(
					1, out isSet);
				return isSet ? (NStrokeStyle)value : null;
			}
			set
			{
				// validate
				if(!OnPropertyChanging(Constants.PropStrokeStyle, value))
					return;

				// record property changes
				RecordProperty(Constants.PropStrokeStyle);

				// set
				this.m_Storage.SetValue(
					1, value);

				// validate
				OnPropertyChanged(Constants.PropStrokeStyle);
			}
		}
		// ------------------------------------------------------------------
		/// <summary>
		/// The text style that should be applied to the element.
		/// </summary>
		// ------------------------------------------------------------------
		public NTextStyle TextStyle	
		{
			get
			{
				bool isSet;
				object value = m_Storage.GetValue(
					2, out isSet);
				return isSet ? (NTextStyle)value : null;
			}
			set
			{
				// validate
				if(!OnPropertyChanging(Constants.PropTextStyle, value))
					return;

				// record property changes
				RecordProperty(Constants.PropTextStyle);

				// set
				this.m_Storage.SetValue(
					2, value);

				// validate
				OnPropertyChanged(Constants.PropTextStyle);
			}
		}
		// ------------------------------------------------------------------
		/// <summary>
		/// The shadow that should be applied to the element.
		/// </summary>
		// ------------------------------------------------------------------
		public NShadowStyle ShadowStyle	
		{
			get
			{
				bool isSet;
				object value = m_Storage.GetValue(
					3, out isSet);
				return isSet ? (NShadowStyle)value : null;
			}
			set
			{
				// validate
				if(!OnPropertyChanging(Constants.PropShadowStyle, value))
					return;

				// record property changes
				RecordProperty(Constants.PropShadowStyle);

				// set
				this.m_Storage.SetValue(
					3, value);

				// validate
				OnPropertyChanged(Constants.PropShadowStyle);
			}
		}
		// ------------------------------------------------------------------
		/// <summary>
		/// The image filters style that should be applied to the graphics.
		/// </summary>
		// ------------------------------------------------------------------
		public NImageFiltersStyle ImageFiltersStyle
		{
			get
			{
				bool isSet;
				object value = m_Storage.GetValue(
					4, out isSet);
				return isSet ? (NImageFiltersStyle)value : null;
			}
			set
			{
				// validate
				if(!OnPropertyChanging(
					Constants.PropImageFiltersStyle, value))
					return;

				// record property changes
				RecordProperty(Constants.PropImageFiltersStyle);

				// set
				this.m_Storage.SetValue(
					4, value);

				// validate
				OnPropertyChanged(Constants.PropImageFiltersStyle);
			}
		}

		// ------------------------------------------------------------------
		/// <summary>
		/// NColorTable. Specifies the colors that must be used to paint
		/// the theme elements or other colors.
		/// </summary>
		// ------------------------------------------------------------------
		public NColorTable ColorTable
		{
			get
			{
				bool isSet;
				object value = m_Storage.GetValue(
					5, out isSet);
				return isSet ? (NColorTable)value : null;
			}			
			set
			{
				// validate
				if(!OnPropertyChanging(PropertyNames.PropColorTable, value))
					return;

				// record property changes
				RecordProperty(PropertyNames.PropColorTable);

				// set
				this.m_Storage.SetValue(
					5, value);

				// validate
				OnPropertyChanged(PropertyNames.PropColorTable);
			}
		}

		// ------------------------------------------------------------------
		/// <summary>
		/// The shape that should be applied to the graphics.
		/// </summary>
		// ------------------------------------------------------------------
		public IN2DShape Shape
		{
			get
			{
				bool isSet;
				object value = m_Storage.GetValue(
					6, out isSet);
				return isSet ? (IN2DShape)value : null;
			}
			set
			{
				// validate
				if(!OnPropertyChanging(Constants.PropShape, value))
					return;

				// record property changes
				RecordProperty(Constants.PropShape);

				// set
				this.m_Storage.SetValue(
					6, value);

				// validate
				OnPropertyChanged(Constants.PropShape);
			}
		}
		// ------------------------------------------------------------------
		/// <summary>
		/// The theme that should be applied to graphics.
		/// </summary>
		// ------------------------------------------------------------------
		public INTheme Theme				{get{return this.m_Theme;}}
		// ------------------------------------------------------------------
		/// <summary>
		/// The graphics options that should be applied to graphics.
		/// </summary>
		// ------------------------------------------------------------------
		public NGraphicsOptions GraphicsOptions
		{
			get
			{
				bool isSet;
				object value = m_Storage.GetValue(
					7, out isSet);
				return isSet ? (NGraphicsOptions)value : null;
			}
			set
			{
				// validate
				if(!OnPropertyChanging(Constants.PropGraphicsOptions, value))
					return;

				// record property changes
				RecordProperty(Constants.PropGraphicsOptions);

				// set
				this.m_Storage.SetValue(
					7, value);

				// validate
				OnPropertyChanged(Constants.PropGraphicsOptions);
			}
		}
		#endregion
		
		#region Public Static Data
		/// <summary>
		/// One instance shared by every caller; setting properties on it changes it for all of
		/// them.
		/// </summary>
		public	static readonly NUIStyle		Empty = new NUIStyle();
		#endregion

		#region Internals

		/// <summary>
		/// NonSerialized only applies to fields; for the storage, the attribute goes on the field
		/// that follows the comment.
		/// </summary>
		[NonSerialized]
		//the attribute holders
		internal		NSequentialPropertyStorage					m_Storage;
		
		// theme try cache
		[NonSerialized]
		internal	INTheme										m_Theme;

		#endregion
	}
}
