/*
 * Converts between DateTime values and text, and measures the gap between two times in calendar
 * units. StrToDate parses with DateTime.TryParse and falls back to a value the caller supplies,
 * with an optional message box. ConvToD_s goes through the Visual Basic Conversions.ToDate and
 * yields default(DateTime) on failure. The DateToStr methods build year-month-day text without
 * zero padding. TimesMinus counts calendar boundaries crossed between two times. All methods are
 * static and share no state.
 */
using System;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace fenveNo
{
    public   class namDates
    {
        public namDates()
        {
        }

        /// <summary>
        /// Calls the full overload with a fixed fallback and flag 1, so text that cannot be parsed
        /// returns the fallback and shows no message.
        /// </summary>
        public static DateTime StrToDate(string cText)
        {
            DateTime dTime = new DateTime(1900, 1, 1);
            return StrToDate(cText, dTime, 1);
        }

        /// <summary>
        /// Text that fails to parse returns dTime. nFlag 0 also shows a message box, but only when
        /// the text is non-empty; any other flag stays silent. With nFlag 0, a null cText fails
        /// TryParse and then throws NullReferenceException at cText.Length.
        /// </summary>
        public static DateTime StrToDate(string cText, DateTime dTime, int nFlag)
        {
            DateTime tTmp;
            if (!DateTime.TryParse(cText, out tTmp))
            {
                tTmp = dTime;
                if (nFlag == 0 && cText.Length > 0)
                {
                    MessageBox.Show(cText + "\r\n该值不能转换成有效的日期格式，该值无效！", "StrToDate --提示");
                }
            }
            return tTmp;
        }

        /// <summary>
        /// Round-trips the value through its current-culture default string, which has no
        /// milliseconds, so fractions of a second are dropped. Any exception yields
        /// default(DateTime).
        /// </summary>
        public static System.DateTime ConvToD_s(System.DateTime dTime)
        {
            DateTime tTime;
            try
            {
                tTime = Conversions.ToDate(dTime.ToString());
            }
            catch (System.Exception ex)
            {
                tTime = new  DateTime();
            }
            return tTime;
        }

        /// <summary>
        /// Uses the Visual Basic conversion rules rather than DateTime.TryParse. Any failure gives
        /// default(DateTime), not a caller-chosen fallback as StrToDate does.
        /// </summary>
        public static System.DateTime ConvToD_s(string cTime)
        {
            DateTime tTime;
            try
            {
                tTime = Conversions.ToDate(cTime);
            }
            catch (System.Exception ex)
            {
                tTime = new  DateTime();
            }
            return tTime;
        }

        /// <summary>
        /// Parts are not zero-padded and hours use the 24-hour clock, so month 3, day 7 at 09:05:03
        /// gives "-3-7 9:5:3" after the year.
        /// </summary>
        public static string DateToStr_s(DateTime dTime)
        {
            string cStr;
            try
            {
                int ss, mm, hs, ds, yy, mon;
                yy = dTime.Year;
                mon = dTime.Month;
                ds = dTime.Day;
                hs = dTime.Hour;
                mm = dTime.Minute;
                ss = dTime.Second;
                cStr = yy.ToString() + "-" + mon.ToString() + "-" + ds.ToString() + " " + hs.ToString() + ":" + mm.ToString() + ":" + ss.ToString();

            }
            catch (System.Exception myEx)
            {
                // Reached only if building the string throws; it falls back to the culture's
                // default format.
                cStr = dTime.ToString();
            }
            return cStr;
        }

        /// <summary>
        /// Date part only, unpadded, in the same style as DateToStr_s. The preset string is
        /// returned only if the try block throws.
        /// </summary>
        public static string DateToStr_d(DateTime dTime)
        {
            string cStr = "1961-11-12";
            try
            {
                int ds, yy, mon;
                yy = dTime.Year;
                mon = dTime.Month;
                ds = dTime.Day;
                cStr = yy.ToString() + "-" + mon.ToString() + "-" + ds.ToString();

            }
            catch (System.Exception myEx)
            {
            }
            return cStr;
        }

        //\\\<Description>
        //\\\ <para>TimesMinus ( tTimeEnd As Datetime, tTimeStart As Datetime, nFlag As number  ) As number</para>
        //\\\ <para>Description： </para>
        //\\\ <para>        返回两个日期之间间隔</para>
        //\\\ <para>Parameter： </para>
        //\\\ <para>          tTimeEnd </para>
        //\\\ <para>          tTimeStart </para>
        //\\\ <para>          flag=1, 年份差</para> 
        //\\\ <para>          flag=2, 天数差</para> 
        //\\\ <para>          flag=3, 小时差</para> 
        //\\\ <para>          flag=4, 分钟差</para>                           
        //\\\ <para>          flag=5, 秒差</para>                       
        //\\\ <para>Return Value:  number</para> 
        //\\\ <para>Examples: </para>
        //\\\  Call </code>TimesMinus( Now(), dLogin, 5)</code>
        //\\\</Description>
        public static int TimesMinus(DateTime tTimeEnd, DateTime tTimeStart, int nFlag)
        {
            // The result counts calendar boundaries crossed, not whole elapsed units: with flag 1,
            // 31 December and 1 January of the next year give 1. An unknown flag, or overflow in
            // the checked arithmetic (the exception is swallowed), returns 0. The result is
            // negative when the end is before the start.
            int nTmp = 0;
            try
            {
                int yy1, yy2, jr1, jr2, hs2, ff1, ff2, mrs, hs1, ss2, ss1;
                yy1 = tTimeStart.Year; jr1 = tTimeStart.DayOfYear;
                hs1 = tTimeStart.Hour; ff1 = tTimeStart.Minute; ss1 = tTimeStart.Second;
                yy2 = tTimeEnd.Year; jr2 = tTimeEnd.DayOfYear;
                hs2 = tTimeEnd.Hour; ff2 = tTimeEnd.Minute; ss2 = tTimeEnd.Second;
                switch (nFlag)
                {
                    case 1:
                        nTmp = checked(yy2 - yy1);
                        break;
                    case 2:
                        // The days from 1 January of the start year to 1 January of the end year,
                        // leap years included, plus the difference of the days of the year.
                        mrs = checked((new DateTime(yy2, 1, 1) - new DateTime(yy1, 1, 1)).Days);
                        nTmp = checked(mrs + (jr2 - jr1));
                        break;
                    case 3:
                        mrs = checked((new DateTime(yy2, 1, 1) - new DateTime(yy1, 1, 1)).Days);
                        mrs = checked(mrs + (jr2 - jr1));
                        // Day gap times 24 plus the hour difference. For example, day 10 at 23:00
                        // to day 11 at 01:00 gives mrs 1, then 24 + (1 - 23) = 2.
                        nTmp = checked(mrs * 24 + (hs2 - hs1));
                        break;
                    case 4:
                        mrs = checked((new DateTime(yy2, 1, 1) - new DateTime(yy1, 1, 1)).Days);
                        mrs = checked(mrs + (jr2 - jr1));
                        hs1 = checked(mrs * 24 + (hs2 - hs1));
                        // Carries the hour total down to minutes; case 5 goes one step further to
                        // seconds. Each step adds the signed difference of the next smaller part.
                        nTmp = checked(hs1 * 60 + (ff2 - ff1));
                        break;
                    case 5:
                        mrs = checked((new DateTime(yy2, 1, 1) - new DateTime(yy1, 1, 1)).Days);
                        mrs = checked(mrs + (jr2 - jr1));
                        hs1 = checked(mrs * 24 + (hs2 - hs1));
                        hs1 = checked(hs1 * 60 + (ff2 - ff1));
                        nTmp = checked(hs1 * 60 + (ss2 - ss1));
                        break;
                }


            }
            catch (System.Exception myEx)
            {
            }
            return nTmp;
        }

    }
}
