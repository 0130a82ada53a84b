/*
 * Converts raw string values into typed objects for TotalAgility process variables and document
 * fields. The constructor fills two lookup tables that map each supported type code or field type
 * to one of five private parser rules. The public ParseValue overloads pick a rule by the target's
 * type, call it with the value and the target's name, and return its result. A type with no rule
 * gets an error logged and a null result. An ExportException thrown by a rule is logged and
 * rethrown. Numeric, date and boolean rules turn null or empty input into null, and the string
 * rule returns its input unchanged.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using Galtarix.Connector.TotalAgility.Diagnostics;
using Galtarix.Connector.TotalAgility.Properties;
using Galtarix.Connector.TotalAgility.ServiceClient;

namespace Galtarix.Connector.TotalAgility.Runtime
{
    public class ValueParser
    {
        /// <summary>
        /// Static, so all instances write through the one logger obtained from
        /// Logger.GetAssemblyLogger.
        /// </summary>
        private static readonly Logger Logger = Logger.GetAssemblyLogger<TAConnector>();

        // TotalAgility ProcessVariable Types 
        public const short ShortType = 2;
        public const short LongType = 3;
        public const short FloatType = 4;
        public const short DoubleType = 5;
        public const short CurrencyType = 6;
        public const short DateType = 7;
        public const short StringType = 8;
        public const short BoolType = 11;
        public const short DecimalType = 14;
        public const short ByteType = 17;
        public const short DynamicComplexType = 8204;
        /// <summary>
        /// FolderType, DocumentType, EntityType and ChecklistType get no parser rule, so ParseValue
        /// logs an error and returns null for variables of these types.
        /// </summary>
        public const short FolderType = 32759;
        public const short DocumentType = 32760;
        public const short EntityType = 32761;
        public const short NullableStringType = 32762;
        public const short NullableDateType = 32763;
        public const short ChecklistType = 32764;
        public const short XmlExpressionType = 32766;
        public const short XmlType = 32767;

        // parses a value in a string format
        // according to a known and supported TotalAgility Process Variable type
        private readonly Dictionary<short, Func<string, string, object>> _processVariablesParserRules = new Dictionary<short, Func<string, string, object>>();

        // parses a value in a string format
        // according to a known and supported TotalAgility Document Field type
        private readonly Dictionary<DocumentFieldType, Func<string, string, object>> _documentFieldsParserRules = new Dictionary<DocumentFieldType, Func<string, string, object>>();

        // this dictionary is used to convert English YES/NO strings to boolean values
        // during TotalAgility process variables parsing
        private readonly Dictionary<string, bool> _boolParserRules = new Dictionary<string, bool>();

        /// <summary>
        /// Registers each rule once. The keys are distinct, so Dictionary.Add does not throw here,
        /// and the tables are not changed after construction.
        /// </summary>
        public ValueParser()
        {
            // initialize _processVariablesParserRules
            _processVariablesParserRules.Add(ShortType, ParseNumericValue);
            _processVariablesParserRules.Add(LongType, ParseNumericValue);
            _processVariablesParserRules.Add(FloatType, ParseNumericValue);
            _processVariablesParserRules.Add(DoubleType, ParseNumericValue);
            _processVariablesParserRules.Add(CurrencyType, ParseNumericValue);
            _processVariablesParserRules.Add(DecimalType, ParseNumericValue);
            _processVariablesParserRules.Add(ByteType, ParseNumericValue);
            _processVariablesParserRules.Add(BoolType, ParseBooleanValue);
            // Nullable dates share the date rule, which already returns null for empty input.
            _processVariablesParserRules.Add(DateType, ParseDateValue);
            _processVariablesParserRules.Add(NullableDateType, ParseDateValue);
            // All string-like and XML types pass their text through unchanged.
            _processVariablesParserRules.Add(StringType, ParseStringValue);
            _processVariablesParserRules.Add(NullableStringType, ParseStringValue);
            _processVariablesParserRules.Add(XmlExpressionType, ParseStringValue);
            _processVariablesParserRules.Add(XmlType, ParseStringValue);
            // Dynamic complex variables become object arrays split on ';'.
            _processVariablesParserRules.Add(DynamicComplexType, ParseComplexValue);

            // initialize _documentFieldsParserRules
            _documentFieldsParserRules.Add(DocumentFieldType.Boolean, ParseBooleanValue);
            _documentFieldsParserRules.Add(DocumentFieldType.Date, ParseDateValue);
            _documentFieldsParserRules.Add(DocumentFieldType.Number, ParseNumericValue);
            _documentFieldsParserRules.Add(DocumentFieldType.Text, ParseStringValue);
            // Table fields reuse the complex rule, so a table value arrives as a ';'-split object
            // array.
            _documentFieldsParserRules.Add(DocumentFieldType.Table, ParseComplexValue);
            _documentFieldsParserRules.Add(DocumentFieldType.Choice, ParseStringValue);

            // initialize the _boolParserRules
            _boolParserRules["YES"] = true;
            // Keys are upper case because ParseBooleanValue upper-cases the input before the
            // lookup. "1" and "0" are listed so they resolve before any numeric parsing.
            _boolParserRules["NO"] = false;
            _boolParserRules["1"] = true;
            _boolParserRules["0"] = false;
        }

        /// <summary>
        /// Chooses the rule by the variable's VariableType code and passes the variable name for
        /// error messages. The result is null both when the value is empty and when no rule exists
        /// for the type, so the two cases look the same to a caller.
        /// </summary>
        public object ParseValue(Galtarix.ReleaseLib.IValue galtarixValue, TAVariable variable)
        {
            if (galtarixValue == null)
            {
                throw new ArgumentNullException("galtarixValue");
            }
            if (variable == null)
            {
                throw new ArgumentNullException("variable");
            }
            object parsedValue = null;

            Func<string, string, object> parserRule;
            if (_processVariablesParserRules.TryGetValue(variable.VariableType, out parserRule))
            {
                try
                {
                    parsedValue = parserRule(galtarixValue.Value, variable.Name);
                }
                catch (ExportException)
                {
                    // Logs the source details first, and the bare throw keeps the original stack
                    // trace.
                    LogParseError(galtarixValue, variable);
                    throw;
                }
            }
            else
            {
                // An unsupported type is only logged: no exception, and null is returned.
                LogParseError(galtarixValue, variable);
            }
            return parsedValue;
        }

        /// <summary>
        /// Same flow as the process-variable overload, keyed by the field's DocumentFieldType
        /// instead of a short type code.
        /// </summary>
        public object ParseValue(Galtarix.ReleaseLib.IValue galtarixValue, TADocumentField field)
        {
            if (galtarixValue == null)
            {
                throw new ArgumentNullException("galtarixValue");
            }
            if (field == null)
            {
                throw new ArgumentNullException("field");
            }
            object parsedValue = null;

            Func<string, string, object> parserRule;
            if (_documentFieldsParserRules.TryGetValue(field.FieldType, out parserRule))
            {
                try
                {
                    parsedValue = parserRule(galtarixValue.Value, field.Name);
                }
                catch (ExportException)
                {
                    LogParseError(galtarixValue, field);
                    throw;
                }
            }
            else
            {
                LogParseError(galtarixValue, field);
            }
            return parsedValue;
        }

        /// <summary>
        /// The value itself is not checked: a null value reaches the rule, and every registered
        /// rule returns null for it.
        /// </summary>
        public object ParseValue(string value, TADocumentField field)
        {
            if (field == null)
            {
                throw new ArgumentNullException("field");
            }
            object parsedValue = null;

            Func<string, string, object> parserRule;
            if (_documentFieldsParserRules.TryGetValue(field.FieldType, out parserRule))
            {
                try
                {
                    parsedValue = parserRule(value, field.Name);
                }
                catch (ExportException)
                {
                    LogParseError(value, field);
                    throw;
                }
            }
            else
            {
                LogParseError(value, field);
            }
            return parsedValue;
        }

        /// <summary>
        /// Substitutes "&lt;null&gt;" for a null value so the message always shows something in
        /// that slot.
        /// </summary>
        private static void LogParseError(Galtarix.ReleaseLib.IValue galtarixValue, TAVariable variable)
        {
            Logger.LogError("Unable to convert Galtarix Value {0} ({1}) to TotalAgility process variable {2} ({3}). Value is: {4}.",
                galtarixValue.SourceName, galtarixValue.SourceType, variable.Name, variable.VariableType, galtarixValue.Value ?? "<null>");
        }

        private static void LogParseError(string value, TADocumentField field)
        {
            Logger.LogError("Unable to convert Value {0} to TotalAgility document field {1} ({2}).",
                value ?? "<null>", field.Name, field.FieldType);
        }

        private static void LogParseError(Galtarix.ReleaseLib.IValue galtarixValue, TADocumentField field)
        {
            Logger.LogError("Unable to convert Galtarix Value {0} ({1}) to TotalAgility document field {2} ({3}). Value is: {4}.",
                galtarixValue.SourceName, galtarixValue.SourceType, field.Name, field.FieldType, galtarixValue.Value ?? "<null>");
        }

        #region Parser rules

        /// <summary>
        /// Returns a double for every numeric type code, whatever its width. For example, "42" for
        /// a ShortType variable comes back as 42.0 boxed as a double.
        /// </summary>
        private object ParseNumericValue(string value, string variableName)
        {
            if (string.IsNullOrEmpty(value))
            {
                return null;
            }
            if (value.Contains(","))
            {
                // A comma is taken as the decimal separator, so "3,75" becomes "3.75" and parses
                // as 3.75. Every comma is replaced, so "1,234.5" becomes "1.234.5", which does not
                // parse.
                value = value.Replace(",", ".");
            }
            double parsedValue;
            // NumberStyles.Any under the invariant culture also accepts signs, exponents and
            // surrounding white space. For example, " -1.2E3 " gives -1200.
            if (!double.TryParse(value, NumberStyles.Any, CultureInfo.InvariantCulture, out parsedValue))
            {
                // The message carries the target name, and ParseValue logs the source details and
                // rethrows.
                throw new ExportException(
                    string.Format(Resources.UnableToParseNumeric, variableName));
            }

            return parsedValue;
        }

        private object ParseDateValue(string value, string variableName)
        {
            if (string.IsNullOrEmpty(value))
            {
                return null;
            }
            DateTime parsedValue;
            // The invariant culture puts the month before the day (MM/dd/yyyy) regardless of the
            // machine's regional settings.
            if (!DateTime.TryParse(value, CultureInfo.InvariantCulture, DateTimeStyles.None, out parsedValue))
            {
                throw new ExportException(
                    string.Format(Resources.UnableToParseDateTime, variableName));
            }
            return parsedValue;
        }

        private object ParseBooleanValue(string value, string variableName)
        {
            if (string.IsNullOrEmpty(value))
            {
                return null;
            }
            bool parsedValue;
            // Checks run in order: the YES/NO/1/0 table on the upper-cased text, then
            // bool.TryParse for "true" or "false" in any case, then any number.
            if (!_boolParserRules.TryGetValue(value.ToUpper(CultureInfo.InvariantCulture), out parsedValue))
            {
                if (!bool.TryParse(value, out parsedValue))
                {
                    double number;
                    // Only numbers get past here. For example, "2.5" or "-1" give true, "0.0"
                    // gives false, and any other text throws ExportException.
                    if (!double.TryParse(value, NumberStyles.Any, CultureInfo.InvariantCulture, out number))
                    {
                        throw new ExportException(
                            string.Format(Resources.UnableToParseBoolean, variableName));
                    }

                    // handle any non-zero numeric value as boolean true
                    parsedValue = !number.Equals(0);
                }
            }
            return parsedValue;
        }

        private object ParseStringValue(string value, string variableName)
        {
            // Null, empty and white-space text are returned exactly as received.
            return value;  // as is
        }

        private object ParseComplexValue(string value, string variableName)
        {
            // Only null maps to null. An empty string splits into a one-element array holding "".
            if (value == null)
            {
                return null;
            }
            // Use ';' as the delimiter. 
            // Other choice would be to retrieve the ListSyntax value from Process Variable Type Info
            const char delimiter = ';';
            // No trimming or unescaping is done: "a; b;;c" yields "a", " b", "" and "c".
            var valueArray = value.Split(delimiter);
            // Logs at info level with the full raw value for every complex parse.
            Logger.LogInfo("Parsing complex variable {0}. Value: {1}", variableName, value);
            // convert to object[] as TotalAgility client doesn't marshal strongly-typed arrays
            return valueArray.Cast<object>().ToArray();
        }

        #endregion
    }
}
