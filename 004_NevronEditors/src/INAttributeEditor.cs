using System;
using Nevron.Dom;

namespace Nevron.Editors
{
    /// <summary>
    /// The <see cref="INAttributeEditor"/> interface.
    /// </summary>
    public interface INAttributeEditor
    {
        /// <summary>
        /// Gets/Sets the current attribute.
        /// </summary>
        INAttribute Attribute
        {
            // Holds the attribute being edited.
            get;
            set;
        }

        /// <summary>
        /// Gets/Sets a boolean value that indicates whether to provide automatic style values.
        /// </summary>
        bool AllowAutomatic
        {
            // When this is false, automatic values should not be offered.
            get;
            set;
        }

        /// <summary>
        /// Prepares the editor to edit the specified style type.
        /// </summary>
        /// <param name="attributeType"></param>
        void PrepareToEditType(Type attributeType);

        /// <summary>
        /// Sets an automatic <see cref="NStyle"/> to the current <see cref="INAttribute"/>.
        /// </summary>
        void SetAutomaticAttribute(INAttribute style);
    }
}
