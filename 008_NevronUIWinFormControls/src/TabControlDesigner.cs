/*
 * Designer that NTabControl's Designer attribute names; it adds nothing to its base class.
 */
using System.ComponentModel.Design;
using System.Windows.Forms;
using System.Drawing.Design;

namespace Nevron.UI.WinForm.Controls
{
public class TabControlDesigner : NScrollableControlDesigner
{
}
}
