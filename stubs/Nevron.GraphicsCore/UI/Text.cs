// Stand-in for the outside Nevron.GraphicsCore rich-text types used by Nevron.UI. No rich-text renderer is
// rebuilt here: the XML markup is reduced to its plain text, laid out line by line with word wrap in one font,
// and drawn in the style's colour and paragraph alignment.
using System;
using System.Collections;
using System.Drawing;
using System.Xml;

namespace Nevron.GraphicsCore.Text
{
	[Flags]
	public enum FontStyleEx
	{
		Regular = 0,
		Bold = 1,
		Italic = 2,
		Underline = 4,
		Strikethrough = 8
	}

	public partial class NStyle
	{
		public string FontName = "Tahoma";
		public NLength FontSize = new NLength(8.25f);
		public FontStyleEx FontStyleEx;
		public NLength LeftIndent;
		public NLength RightIndent;
		public NLength TopSpacing;
		public NLength BottomSpacing;
		public ParagraphAlignment ParagraphAlignment;
		public NFillStyle FillStyle;

		public Font CreateFont()
		{
			return new Font(FontName, Math.Max(1f, FontSize.Value), (FontStyle)(int)FontStyleEx, GraphicsUnit.Point);
		}
	}

	/// <summary>The plain text of a document and the style it is drawn in.</summary>
	public partial class NTextDocument
	{
		public NStyle Style = new NStyle();
		public string Text = "";

		/// <summary>One frame per paragraph (line of the text).</summary>
		public IList CreateFrames(NGraphicsDevice device, bool designMode)
		{
			ArrayList frames = new ArrayList();
			foreach (string paragraph in Text.Replace("\r\n", "\n").Split('\n'))
				frames.Add(new NTextFrame(this, paragraph));
			return frames;
		}

		public void ClearViewState()
		{
		}
	}

	public partial class NTextFrame
	{
		public NTextFrame(NTextDocument document, string text)
		{
			Document = document;
			Text = text;
		}

		public readonly NTextDocument Document;
		public readonly string Text;
	}
}

namespace Nevron.GraphicsCore.Text.Builders
{
	public partial class NXmlTextDocumentBuilder
	{
		public NTextDocument Build(string text)
		{
			NTextDocument document = new NTextDocument();
			Rebuild(document, text);
			return document;
		}

		/// <summary>Keeps the text content of the markup; text that is no XML is taken as it is.</summary>
		public void Rebuild(NTextDocument document, string text)
		{
			if (text == null)
				text = "";
			try
			{
				XmlDocument xml = new XmlDocument();
				xml.LoadXml("<r>" + text.Replace("<br/>", "\n").Replace("<br>", "\n") + "</r>");
				document.Text = xml.DocumentElement.InnerText;
			}
			catch (XmlException)
			{
				document.Text = text;
			}
		}
	}
}

namespace Nevron.GraphicsCore.Text.View
{
	public partial class TextRenderingContext
	{
		public TextRenderingContext(NGraphicsDevice device)
		{
			Device = device;
		}

		public readonly NGraphicsDevice Device;
		public bool DisplayNonVisibleAtoms;
		public NRectangleF ClipRect;
	}

	public partial class NTextLine
	{
		public string Text;
		public float Width;
		public float Height;

		public float GetLength()
		{
			return Width;
		}
	}

	/// <summary>Lays the frames' text out in lines that fit the view width and draws them.</summary>
	public partial class DocumentFrameView
	{
		public DocumentFrameView(NMarginsF margins)
		{
			m_Margins = margins;
		}

		public NSizeF ViewSize;

		public void InsertRange(int index, IList frames)
		{
			m_Frames.InsertRange(index, frames);
		}

		public void RemoveAllChildren()
		{
			m_Frames.Clear();
			m_Lines.Clear();
		}

		public void RecalcLayout(TextRenderingContext context)
		{
			m_Lines.Clear();
			Graphics g = context.Device.Graphics;
			using (Bitmap bmp = new Bitmap(1, 1))
			using (Graphics measure = Graphics.FromImage(bmp))
			{
				if (g == null)
					g = measure;
				float maxWidth = ViewSize.Width - m_Margins.Left - m_Margins.Right;
				foreach (NTextFrame frame in m_Frames)
				{
					m_Style = frame.Document.Style;
					using (Font font = m_Style.CreateFont())
						WrapParagraph(g, font, frame.Text, maxWidth);
				}
			}
		}

		void WrapParagraph(Graphics g, Font font, string text, float maxWidth)
		{
			string[] words = text.Split(' ');
			string current = null;
			foreach (string word in words)
			{
				string candidate = (current == null) ? word : current + " " + word;
				if (current != null && maxWidth > 0 && Measure(g, font, candidate).Width > maxWidth)
				{
					AddLine(g, font, current);
					current = word;
				}
				else
					current = candidate;
			}
			AddLine(g, font, current ?? "");
		}

		static SizeF Measure(Graphics g, Font font, string text)
		{
			SizeF size = g.MeasureString(text.Length == 0 ? " " : text, font, PointF.Empty, StringFormat.GenericTypographic);
			if (text.Length == 0)
				size.Width = 0;
			return size;
		}

		void AddLine(Graphics g, Font font, string text)
		{
			SizeF size = Measure(g, font, text);
			NTextLine line = new NTextLine();
			line.Text = text;
			line.Width = size.Width;
			line.Height = Math.Max(size.Height, font.GetHeight(g));
			m_Lines.Add(line);
		}

		public NTextLine GetLongestLine()
		{
			NTextLine longest = new NTextLine();
			foreach (NTextLine line in m_Lines)
			{
				if (line.Width > longest.Width)
					longest = line;
			}
			return longest;
		}

		public NRectangleF GetBounds()
		{
			float height = 0;
			foreach (NTextLine line in m_Lines)
				height += line.Height;
			return new NRectangleF(m_Bounds.X, m_Bounds.Y, GetLongestLine().Width + m_Margins.Left + m_Margins.Right,
				height + m_Margins.Top + m_Margins.Bottom);
		}

		public void SetBounds(NRectangleF bounds)
		{
			m_Bounds = bounds;
		}

		public void Render(TextRenderingContext context)
		{
			Graphics g = context.Device.Graphics;
			if (g == null || m_Style == null)
				return;
			Color color = Color.Black;
			NColorFillStyle fill = m_Style.FillStyle as NColorFillStyle;
			if (fill != null)
				color = fill.Color;
			Region oldClip = g.Clip;
			g.SetClip(context.ClipRect.ToRectangleF(), System.Drawing.Drawing2D.CombineMode.Intersect);
			using (Font font = m_Style.CreateFont())
			using (SolidBrush brush = new SolidBrush(color))
			{
				float y = m_Bounds.Y + m_Margins.Top;
				float width = m_Bounds.Width - m_Margins.Left - m_Margins.Right;
				foreach (NTextLine line in m_Lines)
				{
					float x = m_Bounds.X + m_Margins.Left;
					if (m_Style.ParagraphAlignment == ParagraphAlignment.Center)
						x += (width - line.Width) / 2;
					else if (m_Style.ParagraphAlignment == ParagraphAlignment.Right)
						x += width - line.Width;
					g.DrawString(line.Text, font, brush, x, y, StringFormat.GenericTypographic);
					y += line.Height;
				}
			}
			g.Clip = oldClip;
		}

		readonly NMarginsF m_Margins;
		readonly ArrayList m_Frames = new ArrayList();
		readonly ArrayList m_Lines = new ArrayList();
		NRectangleF m_Bounds;
		NStyle m_Style;
	}
}
