/*
 * Describes a named integer range with an ID, inclusive lower and upper bounds and an
 * editor-visibility flag. Each bound setter moves the other bound when needed, so lower never
 * exceeds upper. ToString returns the name, so lists and editors show that text.
 */
using System;
using System.ComponentModel;

namespace Nevron.UI.WinForm.Controls
{
	/// <summary>
	/// Represents a numeric range with lower and upper bounds associated with ID and description.
	/// </summary>
	[Serializable]
	[DefaultProperty("Name")]	
	public class NRange
	{
		#region Constructor

		public NRange()
		{
			m_Name = "Default Range";
			m_nID = -1;
			// The defaults give the range 0..100 with ID -1.
			m_nLowerBound = 0;
			m_nUpperBound = 100;
			m_bEditorBrowsable = true;
		}

		#endregion


		#region Methods

		public override string ToString()
		{
			return m_Name;
		}

		public bool WithinRange(int value)
		{
			// Both ends are inclusive: for 0..100, the values 0 and 100 pass and 101 fails.
			return value >= m_nLowerBound && value <= m_nUpperBound;
		}

		#endregion

		#region Properties

		[Description("Gets or sets the unique identifier for the range.")]
		[DefaultValue(-1)]
		[Category("Nevron.Range")]		
		public int ID
		{
			get
			{
				return m_nID;
			}
			set
			{
				m_nID = value;
			}
		}

		[DefaultValue(0)]
		[Description("Gets or sets the lower bound of the range.")]
		[Category("Nevron.Range")]		
		public int LowerBound
		{
			get
			{
				return m_nLowerBound;
			}
			set
			{
				m_nLowerBound = value;
				
				// Raising the lower bound past the upper one drags the upper bound along: setting
				// 150 on 0..100 gives 150..150.
				if(m_nUpperBound < value) m_nUpperBound = value;
			}
		}

		[DefaultValue(100)]
		[Description("Gets or sets the upper bound of the range.")]
		[Category("Nevron.Range")]		
		public int UpperBound
		{
			get
			{
				return m_nUpperBound;
			}
			set
			{
				m_nUpperBound = value;

				// Lowering the upper bound below the lower one drags the lower bound down: setting
				// -5 on 0..100 gives -5..-5.
				if(m_nLowerBound > value) m_nLowerBound = value;
			}
		}

		[DefaultValue("Default Range")]
		[Description("Gets or sets the human readable description for the range.")]
		[Category("Nevron.Range")]		
		public string Name
		{
			get
			{
				return m_Name;
			}
			set
			{
				m_Name = value;
			}
		}

		[DefaultValue(true)]
		[Description("Gets or sets a value indicating whether the range will be browsable for editors.")]
		[Category("Nevron.Range")]		
		public bool EditorBrowsable
		{
			get
			{
				return m_bEditorBrowsable;
			}
			set
			{
				m_bEditorBrowsable = value;
			}
		}
		#endregion

		#region Fields

		internal int m_nID;

		internal string m_Name;
		internal int m_nLowerBound;
		internal int m_nUpperBound;
		internal bool m_bEditorBrowsable;
		
		#endregion
	}
}
