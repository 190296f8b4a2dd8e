/*
 * Identifies a node by its path of child indices from the document root; for example, {2, 5} is
 * the child at index 5 of the document's child at index 2. A path is built from a node by walking
 * up its parents, copied from an array, or parsed from the identifier's own string form, and
 * FindInDocument walks it back down. CompareTo orders paths index by index and puts a path before
 * any longer path it is a prefix of.
 */
namespace Nevron.Dom
{
	//////////////////////////////////////////////////////////////////////////////
	//NHierarchicalIdentifier
	public class NHierarchicalIdentifier : NIdentifier, System.IComparable
	{
		//////////////////////////////////////////////////////////////////////////////
		//Constructors
		#region Constructors
		public NHierarchicalIdentifier()
		{
			// An empty path identifies the document itself, since FindInDocument returns the
			// document when there are no indices.
			m_Indices = new int[0];
		}
		public NHierarchicalIdentifier(INNode node)
		{
			FromNode(node);
		}
		public NHierarchicalIdentifier(int[] indices)
		{
			// The array is copied, so later changes to the caller's array do not alter the
			// identifier.
			m_Indices = (int[])indices.Clone();
		}
		public NHierarchicalIdentifier(string indices)
		{
			// The first token is skipped because ToString always writes the identifier type first.
			// For example, tokens "3", "2", "5" give {2, 5}, and a lone "3" gives an empty path.
			string[] tokens = indices.Split(NIdentifier.Delimiter);
			
			if (tokens.Length > 1) 
			{
				m_Indices = new int[tokens.Length - 1];

				for(int i = 1; i < tokens.Length; i ++)
				{
					 // A token that is not an integer makes Convert.ToInt32 throw.
					 m_Indices[i - 1] = System.Convert.ToInt32(tokens[i]);
				}
			} 
			else 
			{
				m_Indices = new int[0];
			}
		}
		#endregion

		//////////////////////////////////////////////////////////////////////////////
		//Public Properties
		#region Public Properties
		public int		Length		{get{return m_Indices.Length;}}
		public int		IndexInParent
		{
			get
			{
				// The last index, or -1 for the empty path.
				return (m_Indices.Length > 0) ? 
					m_Indices[m_Indices.Length - 1] : 
					-1; 
			}
		}
		/// <summary>
		/// Returns the internal array itself, so writing to it changes the identifier.
		/// </summary>
		public int[]	Indices		{get{return m_Indices;}}
		#endregion

		//////////////////////////////////////////////////////////////////////////////
		//Public Methods
		#region Public Methods
		public void Copy(NHierarchicalIdentifier id, int maxLength)
		{			
			int[] localIndices = id.m_Indices;
			// Copies at most maxLength levels; for example, {1, 4, 2} with maxLength 2 gives {1,
			// 4}, and a larger maxLength keeps the whole path.
			int len = localIndices.Length < maxLength ? localIndices.Length : maxLength;
			
			m_Indices = new int[len];	
			for(int i = 0; i < len; i ++)
			{
				m_Indices[i] = localIndices[i];
			}
		}

		/// <summary>
		/// Length of the shared leading path; for example, {1, 4, 2} and {1, 4, 7, 0} give 2, and
		/// {1, 4} and {1, 4, 7} also give 2.
		/// </summary>
		public int GetCommonLength(NHierarchicalIdentifier id)
		{
			int[] localIndices = id.m_Indices;
			int len = localIndices.Length < m_Indices.Length ? localIndices.Length : m_Indices.Length;
			
			for (int i = 0; i < len; i++) 
			{
				if (localIndices[i] != m_Indices[i]) 
				{
					return i;
				}	
			}

			return len;
		}

		/// <summary>
		/// True when id is a prefix of this path, that is, when this node is id's node or lies
		/// below it. For example, {1, 4, 2}.Contains({1, 4}) is true and the reverse is false. An
		/// empty id is contained in every path.
		/// </summary>
		public bool Contains(NHierarchicalIdentifier id)
		{	
			int[] localIndices = id.m_Indices;
			int len = localIndices.Length;
			
			if(m_Indices.Length < len)
			{
				return false;
			}

			for(int i = 0; i < len; i++) 
			{
				if(localIndices[i] != m_Indices[i]) 
				{
					return false;
				}	
			}
			return true;
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void		AddIndex(int nIndex)
		{
			// Appends one level, making the path point one level deeper.
			int[] sav = new int[m_Indices.Length + 1];
			m_Indices.CopyTo(sav, 0);
			sav[m_Indices.Length] = nIndex;
			m_Indices = sav;
		}
		#endregion

		//////////////////////////////////////////////////////////////////////////////
		//Overrides
		#region Overrides
		public override IdentifierType Type		
		{
			get
			{return IdentifierType.Hierarchical;}
		}
		public override string ToString()
		{
			System.Text.StringBuilder sb = new System.Text.StringBuilder();
			
			int	nLen = m_Indices.Length;

			// The type comes first, as in the other identifiers; the string constructor skips it.
			sb.Append((int)IdentifierType.Hierarchical);

			// For {2, 5} the output is the type number, the delimiter, 2, the delimiter, 5; an
			// empty path gives only the type number.
			if(nLen > 0) 
			{
				sb.Append(Delimiter);
				int i = 0;
				for(; i < nLen - 1; i++)
				{
					sb.Append(m_Indices[i].ToString() + Delimiter);
				}
				sb.Append(m_Indices[i]);
			}

			return sb.ToString();
		}
	
		public override object FindInDocument(INDocument document)
		{
			int	nCount	=	m_Indices.Length;
			INNode	node	=	document;

			for(int t=0;t<nCount;t++)
			{
				// Returns null when a node on the path is not a container.
				INNodeContainer	container	=	(node as INNodeContainer);
				if(container == null)
				{
					return null;
				}

				node	=	container.GetChildAt(m_Indices[t]);
			}

			return node;
		}
		#endregion

		//////////////////////////////////////////////////////////////////////////////
		//IComparable Implementation
		#region IComparable Implementation
		public int	CompareTo(object obj)
		{
			NHierarchicalIdentifier	hid = obj as NHierarchicalIdentifier;
			
			// Any argument that is not an NHierarchicalIdentifier, including null, throws.
			if(hid == null)
			{
				throw new System.ArgumentException();
			}

			int	nLengthOfTheSecondHid	=	hid.m_Indices.Length;
			int	nLengthOfTheFirstHid	=	m_Indices.Length;

			int	nCount	=	System.Math.Min(nLengthOfTheSecondHid,nLengthOfTheFirstHid);

			for(int t=0;t<nCount;t++)
			{
				int	nDifference	=	m_Indices[t]-hid.m_Indices[t];

				if(nDifference<0)
					return -1;

				if(nDifference>0)
					return 1;
			}

			// When one path is a prefix of the other, the length difference decides, and it is not
			// reduced to -1 or 1. For example, {1, 4} against {1, 4, 2} gives -1, and {1, 5}
			// against {1, 4, 9} gives 1 at the second index.
			return	nLengthOfTheFirstHid-nLengthOfTheSecondHid;
		}
		#endregion

		//////////////////////////////////////////////////////////////////////////////
		//Fileds
		#region Fields
		protected int[]	m_Indices;
		#endregion

		//////////////////////////////////////////////////////////////////////////////
		//Protected Implementation
		#region FromNode
		protected void FromNode(INNode node)
		{
			// Walks up from the node; each level inserts at the front so the result reads root
			// first. A node without a container parent adds nothing, so the document yields an
			// empty path.
			System.Collections.ArrayList indices = new System.Collections.ArrayList();
			while(node != null)
			{
				INNodeContainer parent = node.ParentNode as INNodeContainer;
				if(parent != null)
				{
					indices.Insert(0, parent.IndexOfChild(node));
				}
				
				node = parent;
			}

			m_Indices = new int[indices.Count];
			indices.CopyTo(m_Indices);
		}
		#endregion
	};
}
