/*
 * Static helpers that parse date strings, convert between DateTime and seconds counted from 1
 * January 1970, and build dates without throwing, substituting the current time on failure.
 */
using System;


namespace DbCapCommon
{
    public class V1Date
    {
        public static DateTime SetDateTime(string strvalue)
        {
            DateTime dteout;
            if (DateTime.TryParse(strvalue, out dteout))
                return dteout;
            return DateTime.Now;
        }

        /// <summary>
        /// Returns whole seconds only, because the long division truncates: 1.9 seconds after the
        /// epoch gives 1.
        /// </summary>
        public static double ConvertDateToSeconds(DateTime objdate)
        {
            DateTime dte1970 = new DateTime(1970, 1, 1, 0, 0, 0);
            TimeSpan objtimespan = objdate - dte1970;
            return objtimespan.Ticks / TimeSpan.TicksPerSecond;
        }

        /// <summary>
        /// Converts back at 10,000,000 ticks per second, so 1.5 gives 00:00:01.5 on 1 January 1970.
        /// </summary>
        public static DateTime ConvertSecondsToDate(double dateseconds)
        {
            DateTime dte1970 = new DateTime(1970, 1, 1, 0, 0, 0);
            long lngdateseconds = System.Convert.ToInt64((dateseconds * 10000000));
            TimeSpan objtimespan = new TimeSpan(lngdateseconds);
            return dte1970.Add(objtimespan);
        }

        /// <summary>
        /// Invalid parts such as 30 February make the constructor throw. objdate is then set to
        /// DateTime.Now and the method returns false.
        /// </summary>
        public static bool TryCreate(int year, int month, int day, int hour, int min, int second, out DateTime objdate)
        {
            try
            {
                objdate = new DateTime(year, month, day, hour, min, second);
                return true;
            }
            catch (Exception)
            {
                objdate = DateTime.Now;
                return false;
            }
        }

    }
}
