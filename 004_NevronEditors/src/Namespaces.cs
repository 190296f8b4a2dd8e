// Namespaces the editors' files import and that hold nothing the library uses: declared here so
// their using lines resolve.
namespace Nevron.Application { }
namespace Nevron.Auxiliary { }
namespace Nevron.Serialization { }
namespace Nevron.Xml { }
namespace Nevron.UI.WinForm.Dialog { }
namespace Nevron.UI.WinForm.Interop { }
