namespace Galtarix.Connector.TotalAgility.ServiceClient
{
    using System;
    using System.Collections.Generic;

    /// <summary> 
    /// Descriptor of entities with ids.
    /// </summary> 
    public class TAIdentity
    {
        /// <summary>
        /// Both strings start empty rather than null, so ToString and string comparisons on a fresh
        /// instance see an empty value.
        /// </summary>
        public TAIdentity()
        {
            Id = string.Empty;
            Name = string.Empty;
        }


        /// <summary>
        /// Gets the unique entity id.
        /// </summary>
        public string Id { get; set; }

        /// <summary>
        /// Gets the name of the entity.
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// Gets the version of group or type.
        /// </summary>
        public double Version { get; set; }

        /// <summary>
        /// Returns the name of the entity.
        /// </summary>
        public override string ToString()
        {
            return Name;
        }
    }

    public class TADocumentField : TAIdentity
    {
        /// <summary>
        /// Gets or sets the type of field.
        /// </summary>
        public DocumentFieldType FieldType { get; set; }

        /// <summary>
        /// Gets or sets the value of this field.
        /// </summary>
        public object Value { get; set; }

        /// <summary>
        /// Converts the short value of interchange format to enumerable type.
        /// </summary>
        public static DocumentFieldType ConvertType(short fieldType)
        {
            // Values below 6 are cast straight to the enum, and anything from 6 up falls back to
            // Text; for example 3 maps to (DocumentFieldType)3 and 9 maps to Text.
            DocumentFieldType converted = DocumentFieldType.Text;
            if (fieldType < 6)
                converted = (DocumentFieldType)fieldType;

            return converted;
        }

        public IList<TADocumentField> TableColumns { get; set; }
        public TADocumentField TableField { get; set; }
    }
}
