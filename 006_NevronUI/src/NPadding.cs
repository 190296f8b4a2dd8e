using System;
using System.ComponentModel;
using Nevron.Dom;


namespace Nevron.UI
{
#region NPadding class

/// <summary>
/// Represents padding of objects with four sides: Top, Left, Bottom and Right.
/// </summary>
[Serializable]
[TypeConverter(typeof(ExpandableObjectConverter))]
public class NPadding : NUIAttribute
{
	#region Constructors

	/// <summary>
	/// Constructor.
	/// </summary>
	public NPadding()
	{
	}
	#endregion

	#region Public Methods

	/// <summary>
	/// Sets the left and right padding to the given value.
	/// </summary>
	/// <param name="value">New value for the left and right padding.</param>
	public void SetHorizontal(int value)
	{
		// SetHorizontal and SetVertical write the fields directly. They raise no change events,
		// record nothing, and drop All to 0.
		m_All = 0;
		m_RightPadding = value;
		m_LeftPadding = value;
	}

	/// <summary>
	/// Sets the top and bottom padding to the given value.
	/// </summary>
	/// <param name="value">New value for the top and bottom padding.</param>
	public void SetVertical(int value)
	{
		m_All = 0;
		m_TopPadding = value;
		m_BottomPadding = value;
	}

	/// <summary>
	/// Copies the the padding into this one.
	/// </summary>
	/// <param name="padding">The source padding.</param>
	public virtual void Copy(NPadding padding)
	{
        m_All           = padding.m_All;
        m_TopPadding    = padding.m_TopPadding;
        m_RightPadding  = padding.m_RightPadding;
        m_LeftPadding   = padding.m_LeftPadding;
        m_BottomPadding = padding.m_BottomPadding;

		// Copy raises a single "All" notification instead of one per side.
		OnPropertyChanged("All");
	}

	/// <summary>
	/// Resets the paddings to their default values.
	/// </summary>
	public virtual void Reset()
	{
		// Reset raises no change events and records nothing.
		m_All			= 0;
		m_RightPadding  = 0;
		m_LeftPadding	= 0;
		m_TopPadding	= 0;
		m_BottomPadding = 0;
	}

	#endregion

	#region Public Properties

	/// <summary>
	/// Gets or sets the margin from top edge.
	/// </summary>
	[
	DefaultValue(0),
	Description("Gets or sets the margin from top edge.")
	]
	public int Top
	{
		get
		{
			return m_TopPadding;
		}
		set
		{
			// Check the new value
			if (value == m_TopPadding)
				return;
			
			// A vetoed change returns before anything is recorded or stored.
			if(!OnPropertyChanging(Constants.PropTopMargin, value))
				return;
			
			// All keeps its value only while the sides agree with it. For example, with All=5,
			// setting Top=7 drops All to 0, but setting Top=5 keeps it.
			if (value != m_All)
				m_All = 0;

			// The property is recorded before the field is written.
			RecordProperty(Constants.PropTopMargin);

			// Set the new value
			m_TopPadding = value;

			OnPropertyChanged(Constants.PropTopMargin);
		}
	}

	/// <summary>
	/// Gets or sets the margin from left edge.
	/// </summary>
	[
	DefaultValue(0),
	Description("Gets or sets the margin from left edge.")
	]
	public int Left
	{
		get
		{
			return m_LeftPadding;
		}
		set
		{
			// Check the new value
			if (value == m_LeftPadding)
				return;
			
			if(!OnPropertyChanging(Constants.PropLeftMargin, value))
				return;
			
			if (value != m_All)
				m_All = 0;

			RecordProperty(Constants.PropLeftMargin);

			// Set the new value
			m_LeftPadding = value;

			OnPropertyChanged(Constants.PropLeftMargin);
		}
	}

	/// <summary>
	/// Gets or sets the margin from bottom edge.
	/// </summary>
	[
	DefaultValue(0),
	Description("Gets or sets the margin from bottom edge.")
	]
	public int Bottom
	{
		get
		{
			return m_BottomPadding;
		}
		set
		{
			// Check the new value
			if (value == m_BottomPadding)
				return;
			
			if(!OnPropertyChanging(Constants.PropBottomMargin, value))
				return;
			
			if (value != m_All)
				m_All = 0;

			RecordProperty(Constants.PropBottomMargin);

			// Set the new value
			m_BottomPadding = value;

			OnPropertyChanged(Constants.PropBottomMargin);
		}
	}

	/// <summary>
	/// Gets or sets the margin from right edge.
	/// </summary>
	[
	DefaultValue(0),
	Description("Gets or sets the margin from right edge.")
	]
	public int Right
	{
		get
		{
			return m_RightPadding;
		}
		set
		{
			// Check the new value
			if (value == m_RightPadding)
				return;
			
			if(!OnPropertyChanging(Constants.PropRightMargin, value))
				return;
			
			if (value != m_All)
				m_All = 0;

			RecordProperty(Constants.PropRightMargin);

			// Set the new value
			m_RightPadding = value;

			OnPropertyChanged(Constants.PropRightMargin);
		}
	}
	/// <summary>
	/// Gets or sets the margin from all edges.
	/// </summary>
	[
	DefaultValue(0),
	Description("Gets or sets the margin from all edges."),
	RefreshProperties(RefreshProperties.All)
	]
	public int All
	{
		get
		{
			return m_All;
		}
		set
		{
			// Check the new value
			if (value == m_All)
				return;

			if(!OnPropertyChanging(Constants.PropAllMargins, value))
				return;
			
			RecordProperty(Constants.PropAllMargins);

			// Set the new value
			this.m_All            = value;
			// Setting All overwrites all four sides and raises one notification rather than four.
			this.m_TopPadding     = value;
			this.m_LeftPadding    = value;
			this.m_BottomPadding  = value;
			this.m_RightPadding   = value;
			
			OnPropertyChanged(Constants.PropAllMargins);
		}
	}

	/// <summary>
	/// Gets a value indicating the top and bottom padding added togather.
	/// </summary>
	[
	Browsable(false),
	DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
	]
	public int Height
	{
		get
		{
			return m_TopPadding + m_BottomPadding;
		}
	}

	/// <summary>
	/// Gets a value indicating the left and right padding added togather.
	/// </summary>
	[
	Browsable(false),
	DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
	]
	public int Width
	{
		get
		{
			return m_LeftPadding + m_RightPadding;
		}
	}

	/// <summary>
	/// Gets a value indicating whether the Paddings were modified.
	/// </summary>
	[
	Browsable(false),
	DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
	]
	public bool IsModified
	{
		get
		{
			// All is not checked because every side set through All also holds that value.
			return m_LeftPadding != 0 || m_RightPadding != 0 || m_TopPadding != 0 || m_BottomPadding != 0;
		}
	}

	#endregion
	
	#region Overrides

	/// <summary>
	/// Determines whether the Top property value should be serialized.
	/// </summary>
	/// <returns>True if the Top property value should be serialized, false otherwise.</returns>
	protected virtual bool ShouldSerializeTop()
	{
		// A side equal to All is not serialized, since setting All restores it. With All=4 and
		// Top=4, only All is written.
		return m_TopPadding != m_All;
	}
	
	/// <summary>
	/// Determines whether the Left property value should be serialized.
	/// </summary>
	/// <returns>True if the Left property value should be serialized, false otherwise.</returns>
	protected virtual bool ShouldSerializeLeft()
	{
		return m_LeftPadding != m_All;
	}
	
	/// <summary>
	/// Determines whether the Bottom property value should be serialized.
	/// </summary>
	/// <returns>True if the Bottom property value should be serialized, false otherwise.</returns>
	protected virtual bool ShouldSerializeBottom()
	{
		return m_BottomPadding != m_All;
	}
	
	/// <summary>
	/// Determines whether the Right property value should be serialized.
	/// </summary>
	/// <returns>True if the Right property value should be serialized, false otherwise.</returns>
	protected virtual bool ShouldSerializeRight()
	{
		return m_RightPadding != m_All;
	}

	#endregion
	
	#region Private Members

	internal int m_LeftPadding;
	internal int m_RightPadding;
	internal int m_TopPadding;
	internal int m_BottomPadding;
	internal int m_All;

	#endregion
}

#endregion
}
