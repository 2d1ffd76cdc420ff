namespace CyviTia.ACalWinFormLib.Logic {
    using CyviTia.ACalWinFormLib.Data;
    using SelectedFileType = CyviTia.ACalWinFormLib.Data.ACalMcmDataset.FileType;
    using System;
    using System.Linq;
    using System.Windows.Forms;

    /// <summary>
    /// (2023-08-17) Miscellaneous utility functions that are only used by the TTData partial class <br />
    /// </summary>
    static class TTUtils {
        /// <summary>(2023-08-18) Format the date and session-name column values in standard order and with leading zeros as necessary, i.e. day name before session name, and "0(Mon)-0(001)" etc.
        /// for displaying in DataGridViews. And return as a display value to diaplay in the datagridviews.
        /// </summary>
        /// <param name="isTwoWeekTimetable">Whether this timetable has Week N: prefixes.</param>
        /// <param name="weekComesFirst">Whether the Week-designation comes before the the date in the timetable's id field.</param>
        /// <param name="str1">The timetable's id value.</param>
        /// <returns>The standardized value to display in our datagridviews,</returns>
        internal static string StandardisedSessionName(bool isTwoWeekTimetable, bool weekComesFirst, string str1) {
            string weekNo = string.Empty;
            string dayName = string.Empty;
            string sessionNo = string.Empty;
            // MMC files always return here, whatever the two-week flags say. Chars 0-2 are the
            // day, char 3 the week and char 5 onward the session, with char 4 skipped. str1 needs
            // at least 5 characters or Substring throws.
            if (ACalData.MMCDataset.SelectedFileType == SelectedFileType.MMC) {
                dayName = str1.Substring(0, 3);
                weekNo = str1.Substring(3, 1);
                sessionNo = str1.Substring(5);
                return "Week " + weekNo + ": Day" + SortableDayName(dayName) + ": Session" + sessionNo;
            }
            if (isTwoWeekTimetable) {
                if (weekComesFirst) {
                    if (ACalData.MMCDataset.SelectedFileType == SelectedFileType.MMC) {
                        weekNo = str1.Substring(0, 3);
                        dayName = str1.Substring(3, 1);
                        sessionNo = str1.Substring(5);
                    }
                } else {
                    // Char 0 is the week and char 1 is skipped. For example, "1xMon003" gives
                    // "Week 1: Day1(Mon): Session003".
                    string dayAndSession = DayAndSessionInStandardOrder(str1.Substring(2));
                    dayName = dayAndSession.Substring(0, 3);
                    sessionNo = dayAndSession.Substring(3);
                    weekNo = str1.Substring(0, 1);    // Just D so length 1
                }
            } else {
                // For example, "Mon003" gives "Day1(Mon):003". Single-week labels have no "Week"
                // or "Session" words.
                dayName = DayAndSessionInStandardOrder(str1).Substring(0, 3);
                sessionNo = DayAndSessionInStandardOrder(str1).Substring(3);
            }
            // The digit prefix makes the labels sort Sun to Sat as plain text.
            dayName = SortableDayName(dayName);
            if (isTwoWeekTimetable) {
                return "Week " + weekNo + ": Day" + dayName + ": Session" + sessionNo;
            }
            return "Day" + dayName + ":" + sessionNo;
        }

        /// <summary>(2023-08-20) Format the day and session value as it's value is "003Mon", i.e. session number before day name
        /// to standard order, i.e. day name before session number, and return the reordered value.
        /// Used to make every day value in the same format, and that same format around which our sorting functions are designed.
        /// </summary>
        /// <param name="dayAndSessionInUnkownOrder">The value of a time-table entry which represents the day and session\slot\period number, but in either-or order.</param>
        /// <returns>The input value, but in a standardised order.</returns>
        private static string DayAndSessionInStandardOrder(string dayAndSessionInUnkownOrder) {//(2023-08-20) Ensure that all day\ value are in the sme format, i.e. Mon003 not 003Mon.
            // All leading digits are moved, so "003Mon" becomes "Mon003". An empty string
            // throws on [0].
            if (char.IsNumber(dayAndSessionInUnkownOrder[0])) {/* e.g. "3Mon001" or "3Tue002" > reverse leading digit to trailing digit */
                int digitCount = 0;
                while (digitCount < dayAndSessionInUnkownOrder.Length && char.IsNumber(dayAndSessionInUnkownOrder[digitCount])) {
                    digitCount++;
                }
                string leadingDigits = dayAndSessionInUnkownOrder.Substring(0, digitCount);//2023-08-20(s217) Reverse int & day name
                return dayAndSessionInUnkownOrder.Substring(digitCount) + leadingDigits;
            }
            return dayAndSessionInUnkownOrder;  /* e.g. "Mon003" or "Tue002" */
        }

        /// <summary>(2023-08-21) Helper used when formatting Day, ³session-name, & Teacher-id fields for standard display.</summary>
        /// <param name="day">The day to format for handling as text-sortable value.</param>
        /// <returns>The day formatted for sorting as day-text sequence, in a string.</returns>
        private static string SortableDayName(string day) {
            // Replace matches any substring, so other characters stay in place, and a value with
            // no listed day name comes back unchanged.
            day = day.Replace("Sun", "0(Sun)");//2023-08-21
            day = day.Replace("Mon", "1(Mon)");
            day = day.Replace("Tue", "2(Tue)");
            day = day.Replace("Wed", "3(Wed)");
            day = day.Replace("Thu", "4(Thu)");
            day = day.Replace("Fri", "5(Fri)");
            day = day.Replace("Sat", "6(Sat)");
            return day;
        }

        internal static string SortableWeekAndDayName(string weekAndDay) {
            // A leading digit is read as a one-digit week, so "2Tue" becomes "Wk2 Day2(Tue)". An
            // empty string throws.
            if (char.IsDigit(weekAndDay[0])) {
                string wk = "Wk" + weekAndDay.Substring(0, 1);
                string day = SortableDayName(weekAndDay.Substring(1));
                return (wk + " Day" + day);
            }
            return SortableDayName(weekAndDay);
        }

        /// <summary>(2023-08-25) Determine if the passed teacher-identifying data is in full name format, i.e. with a space, else in the 3-letter teachers-identifier format.</summary>
        /// <param name="teacherIdentifier">The teacher-identifying value to check.</param>
        /// <returns>True if the passed identifier is in the format expected for TeacherDetails.TID-Name, else false.</returns>
        internal static bool IsFullName(string teacherIdentifier) {
            // Any space counts, including a leading or trailing one. Null throws.
            return teacherIdentifier.Contains(" ") ? true : false;
        }
    }
}
