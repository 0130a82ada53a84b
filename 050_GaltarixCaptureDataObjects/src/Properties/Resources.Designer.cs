namespace Galtarix.CaptureDataObjects.Properties {
    /// <summary>
    ///   The string table of the assembly (Resources.resx), looked up by CaptureDataObjectsResourceManager.
    /// </summary>
    internal class Resources {
        private static global::System.Resources.ResourceManager resourceMan;

        internal Resources() {
        }

        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    resourceMan = new global::System.Resources.ResourceManager("Galtarix.CaptureDataObjects.Properties.Resources", typeof(Resources).Assembly);
                }
                return resourceMan;
            }
        }
    }
}
