// Stand-in for the barcode ActiveX control (no ActiveX under Mono): a control that draws its Caption as a Code 128 symbol.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace AxBarcodLib
{
    public class AxBarcod : Control, ISupportInitialize
    {
        // Code 128 symbol values 0..105 and the stop symbol (106): widths of bar, space, bar, ... in modules.
        private static readonly string[] s_astrPatterns = {
            "212222", "222122", "222221", "121223", "121322", "131222", "122213", "122312", "132212", "221213",
            "221312", "231212", "112232", "122132", "122231", "113222", "123122", "123221", "223211", "221132",
            "221231", "213212", "223112", "312131", "311222", "321122", "321221", "312212", "322112", "322211",
            "212123", "212321", "232121", "111323", "131123", "131321", "112313", "132113", "132311", "211313",
            "231113", "231311", "112133", "112331", "132131", "113123", "113321", "133121", "313121", "211331",
            "231131", "213113", "213311", "213131", "311123", "311321", "331121", "312113", "312311", "332111",
            "314111", "221411", "431111", "111224", "111422", "121124", "121421", "141122", "141221", "112214",
            "112412", "122114", "122411", "142112", "142211", "241211", "221114", "413111", "241112", "134111",
            "111242", "121142", "121241", "114212", "124112", "124211", "411212", "421112", "421211", "212141",
            "214121", "412121", "111143", "111341", "131141", "114113", "114311", "411113", "411311", "113141",
            "114131", "311141", "411131", "211412", "211214", "211232", "2331112" };
        private const int c_nStartB = 104;
        private const int c_nStop = 106;
        private const int c_nQuietZone = 10;

        /// <summary>The ActiveX control's saved properties; kept as given.</summary>
        public AxHost.State OcxState { get; set; }

        /// <summary>The text that the symbol encodes (Code 128 set B: ASCII 32 to 127).</summary>
        public string Caption { get; set; } = string.Empty;

        /// <summary>Unit of the PrintBarcode coordinates, as a VB ScaleMode: 1 twips, 2 points, 3 pixels, 5 inches, 6 millimetres, 7 centimetres.</summary>
        public int PrinterScaleMode { get; set; } = 1;

        public void BeginInit() { }
        public void EndInit() { }

        /// <summary>The symbol values of Caption: start B, one per character, the modulo 103 check value, stop.</summary>
        private int[] GetSymbolValues()
        {
            string strText = Caption ?? string.Empty;
            int[] anValues = new int[strText.Length + 3];
            anValues[0] = c_nStartB;
            int nCheck = c_nStartB;
            for (int i = 0; i < strText.Length; i++)
            {
                int nValue = strText[i] - 32;
                if (nValue < 0 || nValue > 95)
                    throw new ArgumentException(string.Format("Code 128 cannot encode the character '{0}'.", strText[i]));
                anValues[i + 1] = nValue;
                nCheck += nValue * (i + 1);
            }
            anValues[strText.Length + 1] = nCheck % 103;
            anValues[strText.Length + 2] = c_nStop;
            return anValues;
        }

        /// <summary>Draws the symbol, quiet zones included, into the rectangle given in PrinterScaleMode units.</summary>
        public void PrintBarcode(Graphics oGraphics, float fLeft, float fTop, float fWidth, float fHeight)
        {
            float fScale = UnitsPerInch(oGraphics) / ScaleModeUnitsPerInch();
            int[] anValues = GetSymbolValues();
            int nModules = 2 * c_nQuietZone;
            foreach (int nValue in anValues)
                foreach (char c in s_astrPatterns[nValue])
                    nModules += c - '0';

            float fModule = fWidth * fScale / nModules;
            float x = fLeft * fScale + c_nQuietZone * fModule;
            foreach (int nValue in anValues)
            {
                string strPattern = s_astrPatterns[nValue];
                for (int i = 0; i < strPattern.Length; i++)
                {
                    float fElement = (strPattern[i] - '0') * fModule;
                    if (i % 2 == 0)
                        oGraphics.FillRectangle(Brushes.Black, x, fTop * fScale, fElement, fHeight * fScale);
                    x += fElement;
                }
            }
        }

        private float ScaleModeUnitsPerInch()
        {
            switch (PrinterScaleMode)
            {
                case 1: return 1440f;
                case 2: return 72f;
                case 3: return 96f;
                case 5: return 1f;
                case 6: return 25.4f;
                case 7: return 2.54f;
                default: throw new NotSupportedException("PrinterScaleMode " + PrinterScaleMode);
            }
        }

        private static float UnitsPerInch(Graphics oGraphics)
        {
            switch (oGraphics.PageUnit)
            {
                case GraphicsUnit.Inch: return 1f / oGraphics.PageScale;
                case GraphicsUnit.Point: return 72f / oGraphics.PageScale;
                case GraphicsUnit.Millimeter: return 25.4f / oGraphics.PageScale;
                case GraphicsUnit.Document: return 300f / oGraphics.PageScale;
                case GraphicsUnit.Display: return 100f;
                default: return oGraphics.DpiX;
            }
        }
    }
}
