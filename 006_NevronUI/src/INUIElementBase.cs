using System;

using Nevron.Dom;
using Nevron.Utility;

namespace Nevron.UI
{
	/// <summary>
	/// Base interface of all UI elements: a UI node that is also a DOM element and a reference provider.
	/// </summary>
	public interface INUIElementBase : INUINode, INElement, INReferenceProvider, IDisposable
	{
	}
}
