using System.Drawing;
using Microsoft.Win32;

namespace Galtarix.UnattendedModules
{
    /// <summary>
    /// The colour theme that Capture's modules share: the theme ID is the user's "Theme" setting,
    /// the colours are OLE colour values per theme.
    /// </summary>
    public static class ThemeInfo
    {
        private const string KeyPath = @"Software\Galtarix Image Products\Ascent Capture";

        // Theme 0 follows the system colours; theme 1 is the blue theme.
        private static readonly Color[] s_menu = { SystemColors.Menu, Color.FromArgb(0xD6, 0xE4, 0xF5) };
        private static readonly Color[] s_form = { SystemColors.Control, Color.FromArgb(0xE3, 0xEE, 0xFA) };
        private static readonly Color[] s_statusBar = { SystemColors.Control, Color.FromArgb(0xC4, 0xD8, 0xF0) };

        public static int GetThemeID()
        {
            using (RegistryKey key = Registry.CurrentUser.OpenSubKey(KeyPath))
            {
                object value = key?.GetValue("Theme");
                return value is int id && id >= 0 && id < s_form.Length ? id : 0;
            }
        }

        public static int GetMenuBackground(int themeID) => ColorTranslator.ToOle(Pick(s_menu, themeID));
        public static int GetFormBackground(int themeID) => ColorTranslator.ToOle(Pick(s_form, themeID));
        public static int GetStatusBarBackground(int themeID) => ColorTranslator.ToOle(Pick(s_statusBar, themeID));

        private static Color Pick(Color[] colors, int themeID) => colors[themeID >= 0 && themeID < colors.Length ? themeID : 0];
    }
}
