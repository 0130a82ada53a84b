namespace Galtarix.AdminDialogs {
    /// <summary>
    ///   A strongly-typed resource class, for looking up localized strings, etc.
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    internal class AdminDialogResources {

        private static global::System.Resources.ResourceManager resourceMan;

        private static global::System.Globalization.CultureInfo resourceCulture;

        internal AdminDialogResources() {
        }

        /// <summary>
        ///   Returns the cached ResourceManager instance used by this class.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("Galtarix.AdminDialogs.AdminDialogResources", typeof(AdminDialogResources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }

        /// <summary>
        ///   Overrides the current thread's CurrentUICulture property for all
        ///   resource lookups using this strongly typed resource class.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }

        /// <summary>
        ///   Looks up a localized string similar to One or more of the selected batch classes are in use. Try again later..
        /// </summary>
        internal static string BatchClassLocked {
            get {
                return ResourceManager.GetString("BatchClassLocked", resourceCulture);
            }
        }

        /// <summary>
        ///   Looks up a localized string similar to One or more of the selected batch classes no longer exist.{0}Open the dialog again to see the current list..
        /// </summary>
        internal static string BatchClassMissing {
            get {
                return ResourceManager.GetString("BatchClassMissing", resourceCulture);
            }
        }

        /// <summary>
        ///   Looks up a localized string similar to Export.cab.
        /// </summary>
        internal static string DefaultExportFile {
            get {
                return ResourceManager.GetString("DefaultExportFile", resourceCulture);
            }
        }

        /// <summary>
        ///   Looks up a localized string similar to Batch Class Exports.
        /// </summary>
        internal static string DefaultExportSubDirectory {
            get {
                return ResourceManager.GetString("DefaultExportSubDirectory", resourceCulture);
            }
        }

        /// <summary>
        ///   Looks up a localized string similar to Cabinet files (*.cab)|*.cab|All files (*.*)|*.*.
        /// </summary>
        internal static string ExportFileFilter {
            get {
                return ResourceManager.GetString("ExportFileFilter", resourceCulture);
            }
        }

        /// <summary>
        ///   Looks up a localized string similar to Unpacking the file....
        /// </summary>
        internal static string ImportUnpacking {
            get {
                return ResourceManager.GetString("ImportUnpacking", resourceCulture);
            }
        }

        /// <summary>
        ///   Looks up a localized string similar to Importing....
        /// </summary>
        internal static string Importing {
            get {
                return ResourceManager.GetString("Importing", resourceCulture);
            }
        }

        /// <summary>
        ///   Looks up a localized string similar to The import is complete, but the {ProductName} license server could not be reached to update the license sessions..
        /// </summary>
        internal static string LicenseServerExceptionOnImport {
            get {
                return ResourceManager.GetString("LicenseServerExceptionOnImport", resourceCulture);
            }
        }

        /// <summary>
        ///   Looks up a localized string similar to The file holds no batch classes or profiles to import..
        /// </summary>
        internal static string NoBatchClasses {
            get {
                return ResourceManager.GetString("NoBatchClasses", resourceCulture);
            }
        }
    }
}
