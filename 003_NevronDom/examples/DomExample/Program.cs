/*
 * Builds a document with Group > [Box, Line] and prints the tree with ids and fill colors. It then
 * sets Box's fill to blue and prints again with the size of the undo stack. Finally it undoes that
 * step and prints the tree with the earlier color back.
 */
using System;
using Nevron.Dom;
using Nevron.Dom.Tests;

namespace DomExample
{
	static class Program
	{
		static void Print(string title, TDocument doc)
		{
			Console.WriteLine(title);
			NNodeTreeEnumerator e = new NNodeTreeEnumerator(doc, TreeTraversalOrder.DepthFirstPreOrder);
			while (e.MoveNext())
			{
				TElement element = (TElement)e.Current;
				// Two spaces of indent for each level below the document.
				string indent = new string(' ', 2 * NNodeTree.DepthFromAncestor(doc, element));
				Console.WriteLine("  {0}{1} (id {2}): Fill.Color = {3}", indent, element.Name, element.Id, element.Fill.Color);
			}
		}

		static void Main()
		{
			TElement box = new TElement("Box");
			TDocument doc = new TDocument(new TElement("Group", box, new TElement("Line")));
			Print("Tree:", doc);

			box.Fill.Color = "blue";
			Print("After Box.Fill.Color = \"blue\" (undo steps: " + doc.History.UndoStack.Count + "):", doc);

			doc.History.Undo();
			Print("After Undo:", doc);
		}
	}
}
