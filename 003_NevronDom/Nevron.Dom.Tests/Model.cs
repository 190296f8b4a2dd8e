// A small document model for the tests: elements with a "Fill" attribute (Color, and a nested
// "Hatch" with Style), children kept by NElementCompositeImpl, and a document that holds the
// element index, the history and the event sink.
using System;
using System.Collections;
using Nevron.Dom;
using Nevron.Utility;

namespace Nevron.Dom.Tests
{
	public class THatch : NAttribute
	{
		string m_Style = "solid";

		public string Style
		{
			get { return m_Style; }
			set
			{
				// A false return, which TElement gives when Veto is set, leaves the old value in
				// place and records nothing.
				if (!OnPropertyChanging("Style", value))
					return;
				// Runs before the field is assigned, so the value it captures for undo is the old
				// one.
				RecordProperty("Style");
				m_Style = value;
				OnPropertyChanged("Style");
			}
		}
	}

	/// <summary>
	/// An attribute that is also a container of exactly one nested attribute, its Hatch.
	/// </summary>
	public class TFill : NAttribute, INAttributeContainer
	{
		string m_Color = "red";
		THatch m_Hatch;

		public TFill()
		{
			// Goes through the property so the new hatch is pointed at this fill as its container.
			Hatch = new THatch();
		}

		public string Color
		{
			get { return m_Color; }
			set
			{
				if (!OnPropertyChanging("Color", value))
					return;
				RecordProperty("Color");
				m_Color = value;
				OnPropertyChanged("Color");
			}
		}

		public THatch Hatch
		{
			get { return m_Hatch; }
			// Each assignment re-points the new hatch at this fill. A null value throws, because
			// UpdateReferences is called on it.
			set { m_Hatch = value; m_Hatch.UpdateReferences(this); }
		}

		/// <summary>
		/// A new list on each call, holding only the current hatch.
		/// </summary>
		public NAttributeList Attributes { get { return new NAttributeList(m_Hatch); } }
		/// <summary>
		/// Only the hatch this fill currently holds gets a name; any other attribute gets null.
		/// </summary>
		public string GetAttributeName(INAttribute attribute) { return attribute == m_Hatch ? "Hatch" : null; }
		public INAttribute GetAttributeByName(string name) { return NAttributeContainer.FindAttributeByName(name, Attributes); }
		public void SetAttributeByName(string name, INAttribute attribute) { NAttributeContainer.SetAttributeByName(this, name, attribute); }
	}

	public class TElement : INElementComposite, INReferenceHolder, INReferenceProvider, INNamed, INHistoryCallback
	{
		/// <summary>
		/// Child storage and tree queries are delegated to this helper, which is pointed at this
		/// element in the constructor and in UpdateReferences.
		/// </summary>
		protected NElementCompositeImpl m_Children = new NElementCompositeImpl();
		TFill m_Fill;
		/// <summary>
		/// The object this element was attached under. It is null while detached, which makes
		/// ParentNode null and ends the ProvideReference chain.
		/// </summary>
		INReferenceProvider m_Provider;
		/// <summary>
		/// Receives attribute change callbacks and history actions, so tests can assert on their
		/// order.
		/// </summary>
		public ArrayList Log = new ArrayList();
		/// <summary>
		/// When true, OnAttributePropertyChanging returns false and every attribute setter on this
		/// element keeps its old value.
		/// </summary>
		public bool Veto;
		/// <summary>
		/// A plain field with no setter logic; history tests snapshot it by name.
		/// </summary>
		public int Size;

		public TElement(string name)
		{
			Name = name;
			UniqueId = Guid.NewGuid();
			// -1 marks an element that is not registered; ServiceTests expects the index to assign
			// ids from 0 and to reset a removed element to -1.
			Id = -1;
			m_Children.UpdateReferences(this);
			// Assigned here so m_Fill is never null afterwards; UpdateReferences, Attributes and
			// Clone dereference it.
			Fill = new TFill();
		}

		public TElement(string name, params TElement[] children) : this(name)
		{
			// Children are appended in argument order, which fixes the sibling order the tree
			// tests expect.
			foreach (TElement child in children)
				AddChild(child);
		}

		public string Name { get; set; }
		public int Id { get; set; }
		public Guid UniqueId { get; set; }
		public object Tag { get; set; }

		public TFill Fill
		{
			get { return m_Fill; }
			set { m_Fill = value; m_Fill.UpdateReferences(this); }
		}

		public override string ToString() { return Name; }

		// references
		public virtual object ProvideReference(Type type)
		{
			// Answers with itself when it matches the type, or else passes the request to its
			// provider, so a lookup climbs parent by parent until something answers.
			if (type.IsInstanceOfType(this))
				return this;
			return m_Provider != null ? m_Provider.ProvideReference(type) : null;
		}
		public void UpdateReferences(INReferenceProvider provider)
		{
			// Called on attach, this re-points the children helper and the fill at this element so
			// both of their chains lead through it.
			m_Provider = provider;
			m_Children.UpdateReferences(this);
			m_Fill.UpdateReferences(this);
		}
		public void CreateNonSerializedObjects() { }
		public INReferenceProvider GetReferenceProvider() { return m_Provider; }

		// node
		public INNode ParentNode
		{
			// Asks up the chain for the nearest node container and treats that as the parent.
			get { return m_Provider != null ? m_Provider.ProvideReference(typeof(INNodeContainer)) as INNode : null; }
		}
		public INNode RootNode
		{
			// Climbs until ParentNode is null; for A1 in R > [A > [A1]] the loop steps A1 → A → R
			// and returns R.
			get { INNode node = this; while (node.ParentNode != null) node = node.ParentNode; return node; }
		}
		public int IndexOfChild(INNode node) { return m_Children.IndexOf(node); }
		public INNode GetChildAt(int index) { return (INNode)m_Children[index]; }
		public int SetChildIndex(INNode node, int index) { return m_Children.SetChildIndex(node, index); }
		public bool IsChild(INNode node) { return m_Children.Contains(node); }
		public int ChildrenCount(INFilter filter) { return m_Children.ChildrenCount(filter); }
		public NNodeList Children(INFilter filter) { return m_Children.Children(filter); }
		public void AccumulateChildren(INFilter filter, NNodeList list) { m_Children.AccumulateChildren(filter, list); }
		public bool IsDescendant(INNode node, int depth) { return m_Children.IsDescendant(node, depth); }
		public int DescendantsCount(INFilter filter, int depth) { return m_Children.DescendantsCount(filter, depth); }
		public NNodeList Descendants(INFilter filter, int depth) { return m_Children.Descendants(filter, depth); }
		public void AccumulateDescendants(INFilter filter, int depth, NNodeList list) { m_Children.AccumulateDescendants(filter, depth, list); }
		public NNodeEnumerator GetEnumerator(INFilter filter) { return m_Children.GetEnumerator(filter); }
		public IEnumerator GetEnumerator() { return m_Children.GetEnumerator(null); }
		public void AddChild(INNode node) { m_Children.AddChild(node); }
		public void InsertChild(int index, INNode node) { m_Children.InsertChild(index, node); }
		public bool CanInsertChild(int index, INNode node) { return m_Children.CanInsertChild(index, node); }
		public void RemoveChild(INNode node) { m_Children.RemoveChild(node); }
		public void RemoveChildAt(int index) { m_Children.RemoveChildAt(index); }
		public void RemoveAllChildren() { m_Children.RemoveAllChildren(); }
		public bool CanRemoveChild(INNode node) { return m_Children.CanRemoveChild(node); }
		public INElement GetChildFromId(int id) { return m_Children.GetChildFromId(id); }
		public INElement GetChildFromUniqueId(Guid uid) { return m_Children.GetChildFromUniqueId(uid); }
		public INElement GetDescendantFromId(int id, int depth) { return m_Children.GetDescendantFromId(id, depth); }
		public INElement GetDescendantFromUniqueId(Guid uid, int depth) { return m_Children.GetDescendantFromUniqueId(uid, depth); }

		// attributes
		public NAttributeList Attributes { get { return new NAttributeList(m_Fill); } }
		public string GetAttributeName(INAttribute attribute) { return attribute == m_Fill ? "Fill" : null; }
		public INAttribute GetAttributeByName(string name) { return NAttributeContainer.FindAttributeByName(name, Attributes); }
		public void SetAttributeByName(string name, INAttribute attribute) { NAttributeContainer.SetAttributeByName(this, name, attribute); }
		public bool OnAttributePropertyChanging(string attribute, string property, object value)
		{
			Log.Add("changing " + attribute + "." + property);
			// The changing callback returns the negation of Veto, which decides whether the
			// attribute setter goes on.
			return !Veto;
		}
		public void OnAttributePropertyChanged(string attribute, string property) { Log.Add("changed " + attribute + "." + property); }
		public void OnAttributeChanged(string attribute) { Log.Add("changed " + attribute); }

		// history callbacks
		public void OnStateChangingFromHistory(string hint) { }
		public void OnStateChangedFromHistory(string hint) { }
		public void OnHistoryAction(string action) { Log.Add("action " + action); }

		// a copy with the same ids, as the history keeps of an inserted or removed element
		public object Clone()
		{
			// The copy gets its own new Guid and Id -1 from the constructor; the next line puts
			// back the original unique id.
			TElement copy = new TElement(Name);
			copy.UniqueId = UniqueId;
			// Fill and children are cloned, so the copy shares no attribute or child objects with
			// this element.
			copy.Fill = (TFill)m_Fill.Clone();
			foreach (INElement child in m_Children)
				copy.AddChild((INNode)child.Clone());
			return copy;
		}
		public INElement CloneWithNewUniqueId(Hashtable mapUIds) { throw new NotSupportedException(); }
		public void ReplaceForeignUniqueIds(Hashtable mapUIds, bool makeNotFoundEmpty) { throw new NotSupportedException(); }
	}

	public class TDocument : TElement, INDocument
	{
		public readonly NServiceManager Services = new NServiceManager();
		public readonly NElementIndex Index = new NElementIndex();
		public readonly THistory History;
		public readonly NNodeEventSinkService EventSink = new NNodeEventSinkService();

		public TDocument(params TElement[] children) : base("Document")
		{
			// The history gets this document so it can resolve unique ids through the element
			// index.
			History = new THistory(this);
			Services.AddService(History);
			Services.AddService(EventSink);
			// The document registers itself before any child is added, which is why ServiceTests
			// expects id 0 for the document and 1 and 2 for its children.
			Index.RegisterElement(this);
			foreach (TElement child in children)
				AddChild(child);
			m_Children.UpdateReferences(this);
		}

		public override object ProvideReference(Type type)
		{
			// Requests for the document's own types are answered here, and the rest go to the
			// service manager, so an element's request for the history or the event sink ends at
			// this point.
			if (type.IsInstanceOfType(this))
				return this;
			return Services.ProvideReference(type);
		}
		public INService GetServiceOfType(Type type) { return Services.GetServiceOfType(type); }
		public INElement GetElementFromId(int id) { return Index.GetElementFromId(id); }
		public INElement GetElementFromUniqueId(Guid uid) { return Index.GetElementFromUniqueId(uid); }
		public void RegisterElement(INElement element) { Index.RegisterElement(element); }
		public void UnregisterElement(INElement element) { Index.UnregisterElement(element); }
	}

	public class THistory : NElementHistoryService
	{
		readonly INDocument m_Document;

		public THistory(INDocument document) { m_Document = document; }

		/// <summary>
		/// Replayed operations find their elements by unique id through the document's index.
		/// </summary>
		public override INElement GetElementFromUniqueId(Guid uid) { return m_Document.GetElementFromUniqueId(uid); }
	}
}
