/*
 * Wraps a TotalAgility process variable or document field as a Destination carrying an ID, a
 * display name and a type code.
 */
using Galtarix.Connector.TotalAgility.ServiceClient;
using Galtarix.TAPCommon.TAPControls;

namespace Galtarix.Connector.TotalAgility.UI
{
    public class TADestination : Destination
    {
        public TADestination(TAVariable variable)
        {
            ID = variable.Id;
            DisplayName = variable.Name;
            VariableType = variable.VariableType;
        }

        public TADestination(TADocumentField field)
        {
            ID = field.Id;
            // Fields inside a table show as "table:field"; for example, field Amount in table
            // Lines displays as "Lines:Amount".
            DisplayName = (field.TableField != null) ? string.Format("{0}:{1}", field.TableField.Name, field.Name) : field.Name;
            // Stores the DocumentFieldType value as a short, so this property holds a process
            // variable code or a field type value depending on the constructor used.
            VariableType = (short) field.FieldType;
        }

        public short VariableType { get; private set; }
    }
}
