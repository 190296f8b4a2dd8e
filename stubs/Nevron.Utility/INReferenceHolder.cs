// Stand-in for the outside Nevron.Utility reference contracts: a provider hands out references by type,
// a holder takes its provider and rebuilds the references it caches; [NReferenceField] marks such fields.
namespace Nevron.Utility
{
	public interface INReferenceProvider
	{
		object ProvideReference(System.Type type);
	}

	public interface INReferenceHolder
	{
		void UpdateReferences(INReferenceProvider provider);
		void CreateNonSerializedObjects();
		INReferenceProvider GetReferenceProvider();
	}

	[System.AttributeUsage(System.AttributeTargets.Field)]
	public partial class NReferenceFieldAttribute : System.Attribute
	{
	}
}
