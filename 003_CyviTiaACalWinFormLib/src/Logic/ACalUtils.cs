using System;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Windows.Forms;

namespace CyviTia.ACalWinFormLib.Logic
{
    /// <summary>
    /// Small helpers for year names, text typed or imported by the user, colours and messages.
    /// </summary>
    public static class ACalUtils
    {
        /// <summary>
        /// The academic year's name from its start date: a year starting in September 2023 is
        /// "2023-2024".
        /// </summary>
        public static string AcYearLongNameFromDate(DateTime startDate)
        {
            return startDate.Year + "-" + (startDate.Year + 1);
        }

        /// <summary>
        /// Text read from an import file or a heading list with the byte-order mark, control
        /// characters (tabs, line ends) and surrounding spaces taken away.
        /// </summary>
        public static string CleanString(this string text)
        {
            if (string.IsNullOrEmpty(text))
            {
                return string.Empty;
            }
            StringBuilder sb = new StringBuilder();
            foreach (char c in text)
            {
                if (!char.IsControl(c) && c != '\uFEFF' && c != '\u200B')
                {
                    sb.Append(c);
                }
            }
            return sb.ToString().Trim();
        }

        /// <summary>
        /// Names typed for terms, sessions, events and subjects become category names and parts
        /// of searches, so the characters that separate categories (',' ';'), quote marks that end
        /// a search's text and control characters are taken out.
        /// </summary>
        public static string RemoveSpecialCharacters(string text)
        {
            if (string.IsNullOrEmpty(text))
            {
                return text;
            }
            char[] special = { ',', ';', '\'', '"' };
            return new string(text.Where(c => !special.Contains(c) && !char.IsControl(c)).ToArray()).Trim();
        }

        /// <summary>
        /// Black on light colours and white on dark ones, by the colour's brightness.
        /// </summary>
        public static Color ContrastingColor(Color colour)
        {
            double brightness = (0.299 * colour.R) + (0.587 * colour.G) + (0.114 * colour.B);
            return brightness > 140 ? Color.Black : Color.White;
        }

        /// <summary>
        /// A time typed in a short form made readable as a time: "9" gives 9:00, "930" and "9.30"
        /// give 9:30, "1415" gives 14:15. Text that already reads as a time is given in the
        /// short time form; text that cannot be read is returned unchanged.
        /// </summary>
        public static string FormatStringAsDate(string text)
        {
            if (string.IsNullOrWhiteSpace(text))
            {
                return text;
            }
            string trimmed = text.Trim();
            DateTime dt;
            if (trimmed.All(char.IsDigit) && trimmed.Length <= 4)
            {
                int number = int.Parse(trimmed);
                int hours = trimmed.Length <= 2 ? number : number / 100;
                int minutes = trimmed.Length <= 2 ? 0 : number % 100;
                if (hours < 24 && minutes < 60)
                {
                    return DateTime.Today.AddHours(hours).AddMinutes(minutes).ToString("t", CultureInfo.CurrentCulture);
                }
                return text;
            }
            string withColon = trimmed.Replace('.', ':');
            if (DateTime.TryParse(withColon, CultureInfo.CurrentCulture, DateTimeStyles.NoCurrentDateDefault, out dt))
            {
                return dt.ToString("t", CultureInfo.CurrentCulture);
            }
            return text;
        }

        /// <summary>
        /// Whether the day of dt lies between the days of from and to, both included.
        /// </summary>
        public static bool DateIsWithinDateRange(DateTime dt, DateTime from, DateTime to)
        {
            return dt.Date >= from.Date && dt.Date <= to.Date;
        }

        /// <summary>
        /// A message box with a Help button that opens the given help page; returns the button
        /// the user chose.
        /// </summary>
        public static DialogResult ShowMessageWithHelpButton(string title, string text, MessageBoxButtons buttons, ACalHelp.ACalWebPage page)
        {
            return MessageBox.Show(text, title, buttons, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, 0, ACalHelp.WebPageUrl(page));
        }
    }
}
