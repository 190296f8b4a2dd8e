/*
 * Maps types to image indices in a shared ImageList, based on each type's icon attribute info. A
 * derived node base also holds an ordered list of studio commands. Lookups are cached both by type
 * and by icon info, so types with equal icon info share one image.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;

using Nevron.Utility;
using Nevron.GraphicsCore;
using Nevron.Dom;


namespace Nevron.Editors
{
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class NStudioBase : IDisposable
	{
        #region Constructors and destructor
		public NStudioBase()
		{
			m_TypeIndices  = new Hashtable();
			m_IconIndices = new Hashtable();
			m_ImageList    = new ImageList();
		}

		/// <summary>
		/// After Dispose, the ImageList property returns null.
		/// </summary>
		public void Dispose()
		{
            if (m_ImageList != null)
            {
                m_ImageList.Dispose();
                m_ImageList = null;
            }
        }
        #endregion

        #region Public Methods
        public virtual ImageList ImageList
		{
			get
			{
				return m_ImageList;
			}
		}

		/// <summary>
		/// Returns -1 for a type without icon info, and that result is not cached, so such a type
		/// is looked up again on each call. For new icon info, the index is the image count before
		/// the icon is added; for example, the third distinct icon gets index 2.
		/// </summary>
		public int GetImageIndexForType(Type type)
		{
			// First try the cache
			if (m_TypeIndices.Contains(type))
			{
				return (int)m_TypeIndices[type];
			}

			NIconInfo iconInfo;
			if (!NIconAttribute.GetIconInfoFromType(type, out iconInfo))
			{
				return -1;
			}

			int index;

			if (m_IconIndices.Contains(iconInfo))
			{
				index = (int)m_IconIndices[iconInfo];
				m_TypeIndices[type] = index;
			}
			else
			{
				index = m_ImageList.Images.Count;
				m_IconIndices[iconInfo] = index;
				m_TypeIndices[type] = index;

				Icon icon = iconInfo.CreateIcon();
				if (icon != null)
				{
					m_ImageList.Images.Add(icon);
				}
			}

			return index;
		}
        #endregion

		#region Private Members
		private Hashtable m_TypeIndices;
		private Hashtable m_IconIndices;
		private ImageList m_ImageList;
		#endregion
	}

	[EditorBrowsable(EditorBrowsableState.Never)]
	public abstract class NStudioNodeBase : NStudioBase
	{
		#region Constructors
		public NStudioNodeBase()
		{
			m_Commands = new ArrayList();
		}
        #endregion 

        #region Public Methods
        /// <summary>
        /// Returns the live list, so callers can also change it directly.
        /// </summary>
        public ArrayList Commands
		{
			get
			{
				return m_Commands;
			}
		}

		public void ClearCommands()
		{
			m_Commands.Clear();
		}

		/// <summary>
		/// ArrayList.Insert throws for an index below zero or above Count.
		/// </summary>
		public void InsertCommand(int index, INStudioCommand command)
		{
			m_Commands.Insert(index, command);
		}

		public void AddCommand(INStudioCommand command)
		{
			m_Commands.Add(command);
		}
        #endregion

		#region Protected Members
		protected ArrayList m_Commands;
		#endregion		
	}
}
