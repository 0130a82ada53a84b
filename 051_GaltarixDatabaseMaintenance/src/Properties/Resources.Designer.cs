namespace Galtarix.DatabaseMaintenance.Properties
{
    /// <summary>The strings of Resources.resx: the names of the image compression options.</summary>
    internal class Resources
    {
        private static System.Resources.ResourceManager sm_oResourceManager;

        internal static System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if (sm_oResourceManager == null)
                    sm_oResourceManager = new System.Resources.ResourceManager("Galtarix.DatabaseMaintenance.Properties.Resources", typeof(Resources).Assembly);
                return sm_oResourceManager;
            }
        }

        internal static string strNone
        {
            get { return ResourceManager.GetString("strNone"); }
        }

        internal static string strGaltarixPDF
        {
            get { return ResourceManager.GetString("strGaltarixPDF"); }
        }
    }
}
