/*
 * Turns values into SQL literal text, or into values ready for binding, for one database dialect.
 * The typed Format overload picks a branch by data type and passes dates, strings, guids and
 * booleans to the formatter helper held in the field for dialect-specific syntax. The untyped
 * Format overload maps a value's runtime type onto a data type and calls the typed overload.
 * FormatParameter and FormatNullValue adjust values in place instead of building literals. Both
 * Format overloads turn DBNull into the bare keyword NULL.
 */
using System;
using System.Globalization;
using Galtarix.IKfxDb;
using Galtarix.RENLETEC;

namespace Galtarix.ObroVia
{
   /// <summary>
   /// Formats values as SQL literals.
   /// </summary>
   /// <remarks>
   /// <p>This class is used by the Connection class to format variant values to literal format.</p>
   /// </remarks>
   internal class KfxSQLFormatter
   {
      /// <summary>
      /// May be null; the string, guid and bit branches then build a default helper, while the date
      /// branch skips helper formatting.
      /// </summary>
      private Galtarix.IObroVia.IDorvolinSQLFormatterHelper m_oKfxSQLFormatHelper;

      public KfxSQLFormatter(Galtarix.IObroVia.IDorvolinSQLFormatterHelper oFormatHelper)
      {
         m_oKfxSQLFormatHelper = oFormatHelper;
      }

      public String Format(KfxDbDataTypeEnum oDataType,Object oValue)
      {
         // Checked first so that NULL is emitted unquoted and never reaches the string branch,
         // which would quote it.
         if( oValue is System.DBNull ) 
         {
            return "NULL";
         }

         // Numeric types leave this invariant text as the final literal, e.g. 3.25 stays "3.25".
         string strValue = DefaultFormat(oValue);

         switch( oDataType ) 
         {
            case KfxDbDataTypeEnum.KfxDataDateTime:
               // The value goes to text and is parsed back, then rewritten with the fixed en-US
               // culture and the shared date format, so the output does not depend on the thread
               // culture.
               DateTime oDateTime = KfxDateTimeParser.TryParse(strValue,null);
               strValue = oDateTime.ToString(Galtarix.RENLETEC.Xml.DataElement.GetDateFormat(), new CultureInfo("en-US"));
               if( m_oKfxSQLFormatHelper != null )
               {
                  strValue = m_oKfxSQLFormatHelper.DateFormat(strValue);
               }
               break;

            case KfxDbDataTypeEnum.KfxDataString:
            case KfxDbDataTypeEnum.KfxDataChar:
            case KfxDbDataTypeEnum.KfxDataCharLarge:
            case KfxDbDataTypeEnum.KfxDataVarchar:
            case KfxDbDataTypeEnum.KfxDataVarcharLarge:
            case KfxDbDataTypeEnum.KfxDataText:
            {
               Galtarix.IObroVia.IDorvolinSQLFormatterHelper oFormatterHelper = m_oKfxSQLFormatHelper;
               if( oFormatterHelper == null )
               {
                  // assure not null
                  oFormatterHelper = new DorvolinSqlFormatterHelper();
               }
               // Quotes inside the value are escaped before StringFormat is applied to the escaped
               // text.
               strValue = oFormatterHelper.ReplaceSingleQuotes(strValue);
               strValue = oFormatterHelper.StringFormat(strValue);
               break;
            }

            case KfxDbDataTypeEnum.KfxDataGuid:
            case KfxDbDataTypeEnum.KfxDataUniqueIdentifier:
            case KfxDbDataTypeEnum.KfxDataImage:
            case KfxDbDataTypeEnum.KfxDataImageLarge:
               strValue = (m_oKfxSQLFormatHelper ?? new DorvolinSqlFormatterHelper()).GuidFormat(strValue);
               break;

            case KfxDbDataTypeEnum.KfxDataBit:
            {
               string strBoolean = oValue.ToString().ToLowerInvariant();
               // Any text other than "false" or "0", ignoring case, counts as true, so "True",
               // "1", "yes" and "" all become true.
               Boolean bValue = (strBoolean != "false" && strBoolean != "0");
               strValue = (m_oKfxSQLFormatHelper ?? new DorvolinSqlFormatterHelper()).BooleanFormat(bValue);
               break;
            }

            case KfxDbDataTypeEnum.KfxDataTinyInt:       
            case KfxDbDataTypeEnum.KfxDataSmallInt:      
            case KfxDbDataTypeEnum.KfxDataInt:           
            case KfxDbDataTypeEnum.KfxDataSmallFixed:    
            case KfxDbDataTypeEnum.KfxDataBigInt:        
            case KfxDbDataTypeEnum.KfxDataFloat:         
            case KfxDbDataTypeEnum.KfxDataRealLarge:     
            case KfxDbDataTypeEnum.KfxDataNumeric:       
            case KfxDbDataTypeEnum.KfxDataReal:
               break;
         }
         return strValue;
      }

      /// <summary>
      /// Returns a value for a bound parameter, not a literal; only guid types change, to
      /// lower-case text, e.g. "{ABC}" becomes "{abc}", and other values pass through as the same
      /// object.
      /// </summary>
      public Object FormatParameter(Galtarix.IObroVia.IDorvolinParameter oParameter)
      {
         Object oValue = oParameter.Value;

         KfxDbDataTypeEnum eDataType = oParameter.DataType;
         switch( eDataType ) 
         {
            case KfxDbDataTypeEnum.KfxDataUniqueIdentifier:
            case KfxDbDataTypeEnum.KfxDataGuid:
            {
               string strValue = DefaultFormat(oParameter.Value);
               oValue = strValue.ToLowerInvariant();
               break;
            }

            default:
               break;
         }

         return oValue;
      }

      public String Format(Object oValue)
      {
         if( oValue is System.DBNull ) 
         {
            return "NULL";
         }

         String strValue = DefaultFormat(oValue);

         Type type = oValue.GetType();
         String strTypeName = type.Name;
         // Only Boolean, DateTime and String are routed; other runtime types such as Int32 or
         // Double keep the unquoted invariant text.
         switch(strTypeName.ToLowerInvariant())
         {
            case "boolean":
               strValue = Format(KfxDbDataTypeEnum.KfxDataBit,oValue);
               break;

            case "datetime":
               strValue = Format(KfxDbDataTypeEnum.KfxDataDateTime,oValue);
               break;

            case "string":
               strValue = Format(KfxDbDataTypeEnum.KfxDataVarchar,oValue);
               break;
         }

         return strValue;
      }

      public static Boolean IsStringDataType(KfxDbDataTypeEnum oDataType)
      {
         switch(oDataType) 
         {
            case KfxDbDataTypeEnum.KfxDataString:
            case KfxDbDataTypeEnum.KfxDataVarchar:
            case KfxDbDataTypeEnum.KfxDataVarcharLarge:
            case KfxDbDataTypeEnum.KfxDataChar:
            case KfxDbDataTypeEnum.KfxDataCharLarge:
            // Guid types count as strings here, so FormatNullValue maps their nulls to "".
            case KfxDbDataTypeEnum.KfxDataGuid:
            case KfxDbDataTypeEnum.KfxDataUniqueIdentifier:
               return true;
            default:
               break;
         }

         return false;
      }

      public static Object FormatNullValue(Object oValue,KfxDbDataTypeEnum oDataType)
      {
         // The export uses this so a null varchar or guid column is written as "" rather than
         // DBNull; other types keep DBNull.
         if( IsStringDataType(oDataType) && oValue == DBNull.Value )
         {
            oValue = "";
         }

         return oValue;
      
      }

      protected static String DefaultFormat( Object oValue ) 
      {
         // Invariant number format keeps a dot as the decimal separator, e.g. 1234.5 stays
         // "1234.5" even under a culture that writes "1234,5".
         return String.Format(CultureInfo.InvariantCulture.NumberFormat,"{0}",oValue);
      }

   }
}
