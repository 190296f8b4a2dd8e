/*
 * Preview button for editing a fill style. A click opens the fill style editor, and an accepted
 * edit stores the result, refreshes the button image and raises FillStyleChanged. Setting
 * FillStyle stores a clone of the value, or a new color fill style for null, and refreshes the
 * image without raising the event. NAdvancedGradientGallery is a gallery whose new items are
 * advanced gradient style items.
 */
using Nevron.Editors;
using Nevron.GraphicsCore;using System.ComponentModel;using System;
using System.Runtime.CompilerServices;namespace Nevron.Editors{

internal class NAdvancedGradientGallery:NGallery{public NAdvancedGradientGallery():base("AdvancedGradientGallery")
{}

protected override NGalleryItem CreateNewGalleryItem(){return new NAdvancedGradientStyleItem();}}

public class NFillStyleButton:NBasePreviewButton{private EventHandler m_FillStyleChanged;protected NFillStyle m_FillStyle;public NFillStyleButton()
{}[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]public NFillStyle FillStyle{get{return m_FillStyle;}

// Cloning and then updating references with null keeps the button from sharing the caller's
// instance. The preview image is created at the button's image size.
set{if(value==null)
m_FillStyle=new NColorFillStyle();
else
{m_FillStyle=(NFillStyle)value.Clone();m_FillStyle.UpdateReferences(null);}SetImage(m_FillStyle.CreatePreview(new NSize(base.ButtonProperties.ImageSize),System.Drawing.Color.Black,1));}
}public event EventHandler FillStyleChanged{[MethodImpl(MethodImplOptions.Synchronized)]add{m_FillStyleChanged+=value;}

// Synchronized add and remove lock on the instance, so concurrent subscriptions and removals do
// not lose handlers.
[MethodImpl(MethodImplOptions.Synchronized)]remove{m_FillStyleChanged-=value;}

}public bool EditFillStyle(){NFillStyle fills;if(!NFillStyleTypeEditor.Edit(m_FillStyle,out fills))
return false;m_FillStyle=fills;SetImage(m_FillStyle.CreatePreview(new NSize(base.ButtonProperties.ImageSize),System.Drawing.Color.Black,1));return true;}protected override void OnClick(EventArgs e){base.OnClick(e);if(this.EditFillStyle())
this.OnFillStyleChanged();}protected void OnFillStyleChanged(){if(m_FillStyleChanged!=null){EventArgs ea=new EventArgs();m_FillStyleChanged(this,ea);}}}}
