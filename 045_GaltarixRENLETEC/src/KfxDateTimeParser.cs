using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Reflection;
using System.Threading;


namespace Galtarix.RENLETEC
{
    /// <summary>
    /// KfxDateTimeParser is a helper class to parse DateTimes in string using three priority methods.
    /// First, by trying Framework's generic DateTime.Parse()
    /// Second, by using current configured cultures
    /// Thrid, by using other cultures left
    /// </summary>
    [CLSCompliant(true)]
    public class KfxDateTimeParser
    {
        /// <summary>
        /// Try to parse a Datetime String. If succeed, Return Datetime value, else return DateTime.MinValue;
        /// </summary>
        /// <param name="strDateTimeValue">String value of DateTime</param>
        /// <param name="oExcludedCultureNames">String[] - Culture names that shall not be used for parsing</param>
        /// <returns>DateTime</returns>
        public static DateTime TryParse(string strDateTimeValue, string[] oExcludedCultureNames = null)
        {

            // find all cultures supported on this platform
            CultureInfo[] oAllCultures =
                CultureInfo.GetCultures(CultureTypes.SpecificCultures |
                    CultureTypes.UserCustomCulture);

            // sort the cultures
            Array.Sort(oAllCultures, new NamePropertyComparer<CultureInfo>());

            DateTime oParsedDateTime = DateTime.MinValue;
            DateTimeStyles dateTimeStyle = DateTimeStyles.AllowLeadingWhite | DateTimeStyles.AllowTrailingWhite |
            DateTimeStyles.AllowInnerWhite | DateTimeStyles.AssumeLocal;

            try
            {
                // Try native Framework DateTime.Parse() first.
                // Framework can not handle Yen Ichi digit defore converting Full/Half width. e.g. 2008年７月１３日
                return DateTime.Parse(strDateTimeValue);
            }
            catch (Exception)
            {
            }

            if (DateTime.TryParse(strDateTimeValue, Thread.CurrentThread.CurrentCulture, dateTimeStyle, out oParsedDateTime) == true)
            {
                return oParsedDateTime;
            }

            List<string> oExcludedCultures = oExcludedCultureNames != null ? new List<string>(oExcludedCultureNames) : null;

            foreach (CultureInfo cultureInfo in oAllCultures)
            {
                if (oExcludedCultures != null && oExcludedCultures.Contains(cultureInfo.Name))
                    continue;

                try
                {
                    if (DateTime.TryParse(strDateTimeValue, cultureInfo, dateTimeStyle, out oParsedDateTime) == true)
                    {
                        break;
                    }
                }
                catch
                {
                }
            }

            return oParsedDateTime;
        }

        /// <summary>
        /// Adjust DateTime according to supported DateTime range in current culture.
        /// </summary>
        /// <param name="dtValue">DateTime to be adjusted</param>
        /// <returns>Adjusted DateTime</returns>
        public static DateTime AdjustDateTime(DateTime dtValue)
        {
            Calendar calendar = CultureInfo.CurrentCulture.Calendar;

            if (dtValue < calendar.MinSupportedDateTime || dtValue > calendar.MaxSupportedDateTime)
                return calendar.MinSupportedDateTime;

            return dtValue;
        }

    }

    /// <summary>
    /// NamePropertyComparer class helps sort objects of type T by their name property value.
    /// </summary>
    /// <typeparam name="T"></typeparam>
    class NamePropertyComparer<T>
        : IComparer<T>
    {
        #region IComparer<T> Members

        public int Compare(T x, T y)
        {
            if (x == null)
            {
                if (y == null)
                    return 0;
                return -1;
            }

            PropertyInfo pX = x.GetType().GetProperty("Name");
            PropertyInfo pY = y.GetType().GetProperty("Name");

            return string.Compare(Convert.ToString(pX.GetValue(x, null)), Convert.ToString(pY.GetValue(y, null)));
        }

        #endregion
    }
}
