/*
 * Static helpers for element handling: mapping a unique id through a replacement table, and
 * getting a display name for a node.
 */
using System;
using System.Collections;
using Nevron.Dom;
using Nevron.Utility;

namespace Nevron.Dom
{
	/// <summary>
	/// Element Helpers
	/// </summary>
	public class NDomHelpers
	{
		#region Statics

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public static Guid ReplaceForeignUniqueId(Guid uid, Hashtable mapUIds, bool makeNotFoundEmpty)
		{
			if (mapUIds.ContainsKey(uid))
				return (Guid)mapUIds[uid];

			if (makeNotFoundEmpty)
				return Guid.Empty;

			return uid;
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public static string GetDefaultNodeName(INNode node)
		{
			INNamed named = node as INNamed;
			if (named != null)
			{
				return named.Name;
			}

			return NStringHelpers.TypeNameToName(node.GetType().ToString(), false, false);
		}

		#endregion // Statics

		#region Hidden Constructor

		public NDomHelpers()
		{
		}

		#endregion
	}
}
