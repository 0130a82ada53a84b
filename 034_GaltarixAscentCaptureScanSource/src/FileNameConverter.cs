using System;
using System.IO;
using System.Text;

namespace Galtarix.AscentCapture.ScanSource
{
    /// <summary>
    /// Scanner source and profile names as file and folder names: each character that a file
    /// name cannot hold, and the escape character itself, becomes %XX (its code in hex).
    /// </summary>
    public static class FileNameConverter
    {
        private const char cm_cEscape = '%';

        public static string ValidName(this string strName)
        {
            StringBuilder sb = new StringBuilder();
            foreach (char c in strName ?? string.Empty)
            {
                if (c == cm_cEscape || c == '/' || c == '\\' || c == ':' || c == '*' || c == '?' || c == '"' ||
                    c == '<' || c == '>' || c == '|' || c < ' ' || Array.IndexOf(Path.GetInvalidFileNameChars(), c) >= 0)
                {
                    sb.AppendFormat("{0}{1:X2}", cm_cEscape, (int)c);
                }
                else
                {
                    sb.Append(c);
                }
            }
            return sb.ToString();
        }

        public static string OriginalName(this string strName)
        {
            StringBuilder sb = new StringBuilder();
            string strText = strName ?? string.Empty;
            for (int i = 0; i < strText.Length; i++)
            {
                if (strText[i] == cm_cEscape && IsHex(strText, i + 1))
                {
                    sb.Append((char)Convert.ToInt32(strText.Substring(i + 1, 2), 16));
                    i += 2;
                }
                else
                {
                    sb.Append(strText[i]);
                }
            }
            return sb.ToString();
        }

        private static bool IsHex(string strText, int nIndex)
        {
            return nIndex + 1 < strText.Length && Uri.IsHexDigit(strText[nIndex]) && Uri.IsHexDigit(strText[nIndex + 1]);
        }
    }
}
