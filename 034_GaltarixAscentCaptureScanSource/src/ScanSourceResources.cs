/*
 * Gives typed, static access to localized dialog titles, button captions and error messages held
 * in this assembly's embedded ScanSourceResources table. Each property looks up its key through
 * one shared ResourceManager, which is built on first use, and uses the culture stored in Culture.
 * Setting Culture before reading a property changes the language of every later lookup.
 */
using System.Text;
using System.Globalization;

namespace Galtarix.AscentCapture.ScanSource {
    /// <summary>
    /// This class can be used to globalize Error message for ScanSource.dll
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class ScanSourceResources {

        /// <summary>
        /// Stays null until the first ResourceManager access, then is cached for every later
        /// lookup.
        /// </summary>
        private static global::System.Resources.ResourceManager resourceMan;

        /// <summary>
        /// Null by default, and ResourceManager.GetString treats a null culture as the current UI
        /// culture.
        /// </summary>
        private static global::System.Globalization.CultureInfo resourceCulture;

        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal ScanSourceResources() {
        }

        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                // Two threads racing here may each create a manager. The later assignment wins,
                // and both read the same embedded table.
                if (object.ReferenceEquals(resourceMan, null)) {
                    // The base name must match the embedded resources name (namespace plus class).
                    // If they differ, reading any string throws MissingManifestResourceException.
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("Galtarix.AscentCapture.ScanSource.ScanSourceResources", typeof(ScanSourceResources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }

        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            // The field is static, so this changes the culture for every caller in the process.
            set {
                resourceCulture = value;
            }
        }

        internal static string DeleteButtonText {
            get {
                // GetString returns null if the key is absent from both the chosen culture and the
                // neutral table.
                return ResourceManager.GetString("DeleteButtonText", resourceCulture);
            }
        }

        internal static string DeleteProfileTitle {
            get {
                return ResourceManager.GetString("DeleteProfileTitle", resourceCulture);
            }
        }

        internal static string LoadProfileTitle {
            get {
                return ResourceManager.GetString("LoadProfileTitle", resourceCulture);
            }
        }

        internal static string OKButtonText {
            get {
                return ResourceManager.GetString("OKButtonText", resourceCulture);
            }
        }

        internal static string SaveProfileTitle {
            get {
                return ResourceManager.GetString("SaveProfileTitle", resourceCulture);
            }
        }

        internal static string ShowAddScannerError {
            get {
                return ResourceManager.GetString("ShowAddScannerError", resourceCulture);
            }
        }

        internal static string ShowAddScannerErrorTitle {
            get {
                return ResourceManager.GetString("ShowAddScannerErrorTitle", resourceCulture);
            }
        }

        internal static string VRSNotCompatibleMessage {
            get {
                return ResourceManager.GetString("VRSNotCompatibleMessage", resourceCulture);
            }
        }
    }
}
