using System.Windows.Forms;
using Nevron.Dom;

namespace Nevron.UI
{
    /// <summary>
    /// The delegate signature for the <see cref="NMouseEventArgs"/>.
    /// </summary>
    /// <remarks>
    /// <p></p><para>
    /// <b>Please Note</b>: Modifying the visual state of the control
    /// from within a mouse event handler causes the control
    /// to not accept further input, even after disabling and enabling it and
    /// while mouse capture is not set.
    /// </para></remarks>
    public delegate void NMouseEventHandler(object sender, NMouseEventArgs e);
	/// <summary>
	/// Multicast delegate that has a <see cref="NNodeEventArgs"/> as a parameter.
	/// </summary>
	public delegate void NNodeEventHandler(object sender, NNodeEventArgs e);
    /// <summary>
    /// Multicast delegate that has a <see cref="NPropertyChangedEventArgs"/> as a parameter.
    /// </summary>
    public delegate void NPropertyChangedEventHandler(object sender, NPropertyChangedEventArgs e);
    /// <summary>
    /// Multicast delegate that has a <see cref="NPropertyChangingEventArgs"/> as a parameter.
    /// </summary>
    public delegate void NPropertyChangingEventHandler(object sender, NPropertyChangingEventArgs e);
    /// <summary>
    /// Multicast delegate that has a <see cref="NUIItemEventArgs"/> as a parameter.
    /// </summary>
    public delegate void NUIItemEventHandler(object sender, NUIItemEventArgs e);
    /// <summary>
    /// Multicast delegate that has a <see cref="UIItemEventArgs"/> as a parameter.
    /// </summary>
    public delegate void UIItemEventHandler(object sender, UIItemEventArgs e);
	/// <summary>
	/// The delegate signature for the <see cref="NValueUpdateEventArgs"/>.
	/// </summary>
	public delegate void NValueUpdateEventHandler( object sender, NValueUpdateEventArgs e );
}
