/*
 * Looks up a named string in the framework's Strings resources for the current UI culture and
 * passes it through KfxResourceManager.ReplaceProductTokens before returning it.
 */
using System.Resources;
using Galtarix.RENLETEC.Error;

namespace Galtarix.UnattendedModules
{
    /// <summary>The framework's own strings (Strings.resx), with the product tokens replaced.</summary>
    internal static class Strings
    {
        private static readonly ResourceManager s_resources =
            new ResourceManager("Galtarix.UnattendedModules.Strings", typeof(Strings).Assembly);

        internal static string GetString(string name)
        {
            return KfxResourceManager.ReplaceProductTokens(s_resources.GetString(name));
        }
    }
}
