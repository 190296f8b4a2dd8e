// Stand-in for the outside disposable and attributed object bases used by Nevron.UI and Nevron.UI.WinForm.
// The constructor lets a derived class set its defaults; Dispose runs PerformDispose once.
using System;

namespace Nevron
{
	[Serializable]
	public abstract partial class NDisposableObject : IDisposable
	{
		protected NDisposableObject()
		{
			InitializeDefault();
		}

		protected virtual void InitializeDefault()
		{
		}

		protected virtual void PerformDispose()
		{
		}

		public void Dispose()
		{
			if (m_Disposed)
				return;
			m_Disposed = true;
			PerformDispose();
			GC.SuppressFinalize(this);
		}

		[NonSerialized]
		bool m_Disposed;
	}

	[Serializable]
	public partial class NAttributedObject
	{
	}
}
