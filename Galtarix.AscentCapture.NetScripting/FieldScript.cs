// The base class of field scripts: one is bound to each index field variable of a document or folder script, and a
// field type's script assembly derives from it. Built for both APIs (see ScriptApi.cs).
using System;
using System.Globalization;
#if LEGACY_API
using ApiIndexField = Galtarix.AscentCaptureModule.IndexField;
using ApiBatchField = Galtarix.AscentCaptureModule.BatchField;

namespace Galtarix.AscentCapture.Scripting
#else
using ApiIndexField = Galtarix.Capture.CaptureModule.InteropServices.IIndexField;
using ApiBatchField = Galtarix.Capture.CaptureModule.InteropServices.IBatchField;

namespace Galtarix.AscentCapture.NetScripting
#endif
{
    /// <summary>
    /// The host sets the private fields by their types and names and calls the private Raise methods by name.
    /// </summary>
    public class FieldScript
    {
        private ApplicationEnum m_eApplication;
        private string m_strUserID;
        private string m_strLocaleName;
        private ApiIndexField m_oIndexField;
        private ApiBatchField m_oBatchField;
        /// <summary>The script of an external field that replaces the field type's: its events follow this one's.</summary>
        private FieldScript _defaultScript;

        public event FormatFieldEventHandler FieldFormatting;
        public event PreFieldEventHandler FieldPreProcessing;
        public event PostFieldEventHandler FieldPostProcessing;

        public ApplicationEnum Application => m_eApplication;
        public string UserID => m_strUserID;
        public string LocaleName => m_strLocaleName;
        /// <summary>The index field of the script, or null when it is bound to a batch field.</summary>
        public ApiIndexField IndexField => m_oIndexField;
        public ApiBatchField BatchField => m_oBatchField;

        private void RaiseFieldFormattingEvent(FormatFieldEventArgs e)
        {
            FieldFormatting?.Invoke(this, e);
            _defaultScript?.RaiseFieldFormattingEvent(e);
        }

        private PreFieldEventArgs RaiseFieldPreProcessingEvent(object oField)
        {
            PreFieldEventArgs e = new PreFieldEventArgs(oField);
            OnFieldPreProcessing(e);
            return e;
        }

        private void OnFieldPreProcessing(PreFieldEventArgs e)
        {
            FieldPreProcessing?.Invoke(this, e);
            _defaultScript?.OnFieldPreProcessing(e);
        }

        private void RaiseFieldPostProcessingEvent(object oField, string strEnteredValue)
        {
            OnFieldPostProcessing(new PostFieldEventArgs(oField, strEnteredValue));
        }

        private void OnFieldPostProcessing(PostFieldEventArgs e)
        {
            FieldPostProcessing?.Invoke(this, e);
            _defaultScript?.OnFieldPostProcessing(e);
        }

        // The host joins the document or folder script's handler (named <field>_<event>) before each event; joining
        // it again does not call it twice.
        private void OverrideFieldFormattingEventHandler(FormatFieldEventHandler oHandler)
        {
            FieldFormatting -= oHandler;
            FieldFormatting += oHandler;
        }

        private void OverrideFieldPreProcessingEventHandler(PreFieldEventHandler oHandler)
        {
            FieldPreProcessing -= oHandler;
            FieldPreProcessing += oHandler;
        }

        private void OverrideFieldPostProcessingEventHandler(PostFieldEventHandler oHandler)
        {
            FieldPostProcessing -= oHandler;
            FieldPostProcessing += oHandler;
        }

        #region Formatting and validation by SQL type

        // Each takes the value by reference, reads it in the current culture and returns whether it is a value of the
        // type; the Format methods then write it back in the type's form. An empty value is valid.
        private delegate bool Parser<T>(string strValue, out T value);

        private static bool Format<T>(ref string strValue, Parser<T> oParse, Func<T, string> oFormat)
        {
            T value;
            if (strValue.Length == 0)
                return true;
            if (!oParse(strValue, out value))
                return false;
            strValue = oFormat(value);
            return true;
        }

        private static bool TryParseDecimal(string strValue, int nPrecision, int nScale, out decimal dValue)
        {
            return decimal.TryParse(strValue, NumberStyles.Number, CultureInfo.CurrentCulture, out dValue) &&
                Math.Abs(Math.Truncate(dValue)) < (decimal)Math.Pow(10, nPrecision - nScale);
        }

        private static bool TryParseDouble(string strValue, out double dValue)
        {
            return double.TryParse(strValue, NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.CurrentCulture, out dValue) && !double.IsInfinity(dValue);
        }

        private static bool TryParseReal(string strValue, out float fValue)
        {
            return float.TryParse(strValue, NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.CurrentCulture, out fValue) && !float.IsInfinity(fValue);
        }

        private static bool TryParseInteger(string strValue, out int nValue)
        {
            return int.TryParse(strValue, NumberStyles.Integer | NumberStyles.AllowThousands, CultureInfo.CurrentCulture, out nValue);
        }

        private static bool TryParseSmallInteger(string strValue, out short nValue)
        {
            return short.TryParse(strValue, NumberStyles.Integer | NumberStyles.AllowThousands, CultureInfo.CurrentCulture, out nValue);
        }

        private static bool TryParseDate(string strValue, out DateTime dtValue)
        {
            return DateTime.TryParse(strValue, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, out dtValue);
        }

        /// <summary>Rounds to the scale; false when the whole part has more digits than precision less scale allows.</summary>
        private static bool FormatDecimal(ref string strValue, int nPrecision, int nScale)
        {
            return Format(ref strValue, (string s, out decimal d) => TryParseDecimal(s, nPrecision, nScale, out d),
                d => Math.Round(d, nScale, MidpointRounding.AwayFromZero).ToString("F" + nScale, CultureInfo.CurrentCulture));
        }

        private static bool FormatDouble(ref string strValue)
        {
            return Format<double>(ref strValue, TryParseDouble, d => d.ToString("R", CultureInfo.CurrentCulture));
        }

        private static bool FormatReal(ref string strValue)
        {
            return Format<float>(ref strValue, TryParseReal, f => f.ToString("R", CultureInfo.CurrentCulture));
        }

        private static bool FormatInteger(ref string strValue)
        {
            return Format<int>(ref strValue, TryParseInteger, n => n.ToString(CultureInfo.CurrentCulture));
        }

        private static bool FormatSmallInteger(ref string strValue)
        {
            return Format<short>(ref strValue, TryParseSmallInteger, n => n.ToString(CultureInfo.CurrentCulture));
        }

        private static bool FormatDate(ref string strValue)
        {
            return Format<DateTime>(ref strValue, TryParseDate, dt => dt.ToString("d", CultureInfo.CurrentCulture));
        }

        private static bool FormatTime(ref string strValue)
        {
            return Format<DateTime>(ref strValue, TryParseDate, dt => dt.ToString("T", CultureInfo.CurrentCulture));
        }

        /// <summary>True when the whole part fits precision less scale digits and the fraction has at most scale digits.</summary>
        private static bool ValidateDecimal(ref string strValue, int nPrecision, int nScale)
        {
            decimal dValue;
            return strValue.Length == 0 || (TryParseDecimal(strValue, nPrecision, nScale, out dValue) && Math.Round(dValue, nScale) == dValue);
        }

        private static bool ValidateDouble(ref string strValue)
        {
            double dValue;
            return strValue.Length == 0 || TryParseDouble(strValue, out dValue);
        }

        private static bool ValidateReal(ref string strValue)
        {
            float fValue;
            return strValue.Length == 0 || TryParseReal(strValue, out fValue);
        }

        private static bool ValidateInteger(ref string strValue)
        {
            int nValue;
            return strValue.Length == 0 || TryParseInteger(strValue, out nValue);
        }

        private static bool ValidateSmallInteger(ref string strValue)
        {
            short nValue;
            return strValue.Length == 0 || TryParseSmallInteger(strValue, out nValue);
        }

        private static bool ValidateDate(ref string strValue)
        {
            DateTime dtValue;
            return strValue.Length == 0 || TryParseDate(strValue, out dtValue);
        }

        private static bool ValidateTime(ref string strValue)
        {
            return ValidateDate(ref strValue);
        }

        private static bool ValidateVarChar(ref string strValue, int nMaxLength)
        {
            return strValue.Length <= nMaxLength;
        }

        #endregion
    }
}
