/*
 * Groups animation tasks as child nodes and keeps a rendered bitmap, a total time and a type
 * value. It also exposes empty virtual hooks for the start, step and end of an animation.
 */
using System;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

using Nevron.Utility;
using Nevron.Dom;

 namespace Nevron.UI
{
	#region NAnimation
	public class NAnimation : NUINodeComposite
	{
		#region Constructors
		public NAnimation()
		{
		}
		#endregion

		#region Public Overridden Methods
		/// <summary>
		/// Accepts only NAnimationTask nodes. A null or any other node yields false, so AddChild
		/// and InsertChild throw InvalidOperationException.
		/// </summary>
		public override bool CanInsertChild(int index, Nevron.Dom.INNode node)
		{
			return node is NAnimationTask;
		}
		#endregion

		#region Protected Overridden Methods
		protected override void InitializeDefault()
		{
			base.InitializeDefault();

			m_RenderedImage = null;
		}
		#endregion

		#region Protected Virtual Methods
		protected internal virtual void OnAnimationStarted()
		{
		}
		protected internal virtual void OnAnimationStep()
		{
			int count = m_arrChildren.Count;
			for (int i = 0; i < count; i++)
			{
				NAnimationTask task = m_arrChildren[i] as NAnimationTask;
			}
		}
		protected internal virtual void OnAnimationEnded()
		{
		}
		#endregion

		#region Internal Fields

		/// <summary>
		/// Not serialized; InitializeDefault resets it to null.
		/// </summary>
		[NonSerialized]
		internal Bitmap m_RenderedImage;

		internal int m_TotalTime;

		internal int m_AnimationType;
		#endregion
	}
	#endregion
}
