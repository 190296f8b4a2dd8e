using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using Nevron.GraphicsCore;
using Nevron.UI.WinForm.Controls;

namespace Nevron.Editors
{
	/// <summary>
	/// An option button that holds one of the predefined line patterns (LinePattern): its face shows the
	/// pattern, its drop-down lists every pattern as an NDashStyleCommand, and LinePatternChanged tells
	/// of a new pattern.
	/// </summary>
	[ToolboxItem(false)]
	public class NDashStyleButton : NOptionButton
	{
		public NDashStyleButton()
		{
			m_LinePattern = LinePattern.DashStyleSolid;

			// one command per predefined pattern, in the order LinePattern declares them
			foreach (System.Reflection.FieldInfo field in typeof(LinePattern).GetFields(System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.Public))
				Commands.Add(new NDashStyleCommand(new Size(160, 18), Color.Black, (ushort)(int)field.GetValue(null), 2));

			CommandClick += new CommandEventHandler(OnDashStyleCommandClick);
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public LinePattern LinePattern
		{
			get { return m_LinePattern; }
			set
			{
				if (m_LinePattern == value)
					return;

				m_LinePattern = value;
				Invalidate();

				if (LinePatternChanged != null)
					LinePatternChanged(this, EventArgs.Empty);
			}
		}

		public event EventHandler LinePatternChanged;

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);

			// the face shows the pattern left of the arrow, drawn by the pattern's own command
			foreach (NCommand command in Commands)
			{
				NDashStyleCommand dashStyleCommand = command as NDashStyleCommand;
				if (dashStyleCommand != null && dashStyleCommand.LinePattern == m_LinePattern)
				{
					Rectangle bounds = new Rectangle(6, 4, Math.Max(0, GetArrowRect().Left - 12), Height - 8);
					dashStyleCommand.PaintAttributes(e.Graphics, bounds);
					break;
				}
			}
		}

		private void OnDashStyleCommandClick(object sender, CommandEventArgs e)
		{
			NDashStyleCommand command = e.Command as NDashStyleCommand;
			if (command != null)
				LinePattern = command.LinePattern;
		}

		private LinePattern m_LinePattern;
	}
}
