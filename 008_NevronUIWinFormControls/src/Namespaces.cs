// Namespaces the controls' files import and that hold nothing the library uses: declared here so
// their using lines resolve.
namespace Nevron.Collections { }
namespace Nevron.Design { }
namespace Nevron.Diagnostics { }
namespace Nevron.Dom.Forms { }
namespace Nevron.Persistence { }
namespace Nevron.Serialization { }
namespace Nevron.Xml { }
namespace Nevron.UI.WinForm.Const { }
namespace Nevron.UI.WinForm.Design { }
namespace Nevron.UI.WinForm.Dialog { }
namespace Nevron.UI.WinForm.Docking { }
namespace Nevron.UI.WinForm.Editors { }
namespace Nevron.UI.WinForm.Input { }
namespace Nevron.UI.WinForm.Interop { }
namespace Nevron.UI.WinForm.Layout { }
namespace Nevron.UI.WinForm.Shell { }
namespace Nevron.UI.WinForm.Window { }
