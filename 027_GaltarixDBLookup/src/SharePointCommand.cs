/*
 * Bundles a list, its match field and the fields to return into a lookup command, passing the base
 * class a .NET type name derived from the match field. GetColumnDataType maps DateTime to
 * System.DateTime, Number and Currency to System.Decimal, Boolean to System.Boolean, and any other
 * type or a null field to System.String.
 */
using System.Collections.Generic;
using Galtarix.RENLETEC.Log;
using Galtarix.SharePoint.ConnectorInterface;

namespace Galtarix.DBLookup
{
    internal class SharePointCommand : DbLookupCommand
    {
        private readonly IBackendLibrary _list;
        private readonly IBackendField _matchField;
        private readonly List<IBackendField> _selectFields = new List<IBackendField>();

        protected internal SharePointCommand(IBackendLibrary list, IBackendField matchField, List<IBackendField> selectFields)
            : base(GetColumnDataType(matchField))
        {
            _list = list;
            _matchField = matchField;
            // This replaces the initial empty list, so SelectFields is whatever the caller passed,
            // null included.
            _selectFields = selectFields;
        }

        public IBackendField MatchField => _matchField;

        public string ListId => _list.Id;

        public List<IBackendField> SelectFields => _selectFields;

        public static string GetColumnDataType(IBackendField field)
        {
            if (field != null)
            {
                switch (field.Type)
                {
                    case IBackendField.TypeEnum.DateTime:
                        return "System.DateTime";
                    case IBackendField.TypeEnum.Number:
                    case IBackendField.TypeEnum.Currency:
                        return "System.Decimal";
                    case IBackendField.TypeEnum.Boolean:
                        return "System.Boolean";
                }
            }
            return "System.String";
        }
    }
}
