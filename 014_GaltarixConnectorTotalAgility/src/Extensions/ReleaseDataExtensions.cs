/*
 * Exposes the conversions of ReleaseDataHelper as extension methods, so a list of FieldsLink or
 * ExportValue can be converted in call-chain form, such as links.LinksAsExportValues(). Each
 * method passes its receiver unchanged to the helper method of the same name and returns that
 * result as is, so handling of null or empty input and any deferred evaluation are decided by the
 * helper.
 */
using System.Collections.Generic;
using Galtarix.Connector.TotalAgility.Runtime;

namespace Galtarix.Connector.TotalAgility.Extensions
{
    /// <summary>
    /// The link and export-value conversions of ReleaseDataHelper, as extension methods of the lists they convert.
    /// </summary>
    public static class ReleaseDataExtensions
    {
        public static IEnumerable<ExportValue> LinksAsExportValues(this IEnumerable<FieldsLink> links)
        {
            return ReleaseDataHelper.LinksAsExportValues(links);
        }

        public static IEnumerable<FieldsLink> LinksFromExportValues(this IEnumerable<ExportValue> exportValues)
        {
            return ReleaseDataHelper.LinksFromExportValues(exportValues);
        }

        public static IEnumerable<ExportValue> LinksAsStorageFolderValues(this IEnumerable<FieldsLink> links)
        {
            return ReleaseDataHelper.LinksAsStorageFolderValues(links);
        }

        public static IEnumerable<ExportValue> LinksAsCaseRefValues(this IEnumerable<FieldsLink> links)
        {
            return ReleaseDataHelper.LinksAsCaseRefValues(links);
        }

        public static IEnumerable<FieldsLink> LinksFromCaseRef(this IEnumerable<ExportValue> exportValues)
        {
            return ReleaseDataHelper.LinksFromCaseRef(exportValues);
        }

        /// <summary>
        /// useValues is forwarded as given, and ReleaseDataHelper alone decides how it changes the
        /// path string that is built.
        /// </summary>
        public static string ExportValuesToPathString(this IEnumerable<ExportValue> exportValues, bool useValues)
        {
            return ReleaseDataHelper.ExportValuesToPathString(exportValues, useValues);
        }
    }
}
