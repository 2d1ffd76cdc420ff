/*
 * Works out when a message was sent from the text lines at the top of the message. On tries each
 * non-empty line in order through GetDateFromLine, a chain of string clean-ups that ends in
 * DateTime.TryParse, and stops at the first line that yields a date. If none does, it parses the
 * first line containing a month name instead. If that also fails, RespondToMinDateTime stores the
 * HTML body in the correspondence dataset and asks the user for the date in a dialog.
 * DateTime.MinValue means "not found" at every stage, and the static dtSentOn carries it between
 * these steps within one call.
 */
using System;
using System.Linq;
using System.Text;
using System.Windows.Forms;

namespace CyviTia.AddinUtils
{
    /// <summary>
    /// Every member is static, so one call to On must finish before another uses dtSentOn.
    /// </summary>
    public static class MessageSent
    {
        /// <summary>
        /// Shared across calls; reset at the start of On so a date found by an earlier call does
        /// not carry over into the header search below.
        /// </summary>
        static DateTime dtSentOn;
        static MessageSent()
        {
            dtSentOn = DateTime.MinValue;
        }

        /// <summary>
        /// lines must not be null, because LinesAsString runs before the try block. The result is
        /// DateTime.MinValue only when no line parses and the user leaves the dialog without OK.
        /// </summary>
        public static DateTime On(string[] lines)
        {
            // The joined text is built before the scan because it is only used if the dialog is
            // needed, where it becomes the message heading shown to the user.
            string strLinesAsOneString = LinesAsString(lines);
            dtSentOn = DateTime.MinValue;
            try
            {
                // The first line whose text parses wins, and later lines are never examined. A
                // body line that happens to parse can therefore win over a header line further
                // down.
                for (int count = 0; count < lines.Length; count++)
                {
                    // Null or empty lines are skipped. dtSentOn still holds MinValue from the last
                    // failed line, so the break test below does not fire for them.
                    if (!String.IsNullOrEmpty(lines[count]))
                        dtSentOn = GetDateFromLine(lines[count]);
                    if (dtSentOn != DateTime.MinValue)
                        break;
                }
                // The fallback runs only when no line parsed on its own.
                if (dtSentOn == DateTime.MinValue)
                    dtSentOn = SentOnFromMessageIfNoHeaderFound(lines);
            }
            catch (Exception ex)
            {
                // If GetDateFromLine or the fallback throws, the assignment never happens and
                // dtSentOn stays MinValue, so control falls through to the user prompt below.
                Log.Error(ex, "lines: " + lines.ToString(), "", false);
            }
            // Reached both when parsing found nothing and after a logged exception.
            if (dtSentOn == DateTime.MinValue)
                dtSentOn = RespondToMinDateTime(dtSentOn, strLinesAsOneString);
            return dtSentOn;
        }

        /// <summary>
        /// Order matters here. Odd spaces are normalised before anything splits on ' ' or searches
        /// for " AM". Heading words such as "Sent:" are cut before LineTrimmedToEndOfDateTime,
        /// which measures from the first colon and would otherwise take the heading's colon for the
        /// time's colon. Example: "Sent: Tuesday, March 5, 2024 10:15 AM" loses "Sent:" and is cut
        /// just after " AM". The unwanted-word filter then drops the words none of its predicates
        /// accept.
        /// </summary>
        private static DateTime GetDateFromLine(string line)
        {
            line = line.Trim();
            line = ReplaceNoBreakSpace(line);
            line = ReplaceNarrowNoBreakSpace(line);
            line = ReplaceHTMLNoBreakSpace(line);
            line = SpanishOnDateXXWrote(line);
            line = FrenchOnDateXXWrote(line);
            line = MessageUtils.TranslateMonth(line);
            DateTime dtSentOnLocal = DateTime.MinValue;
            // Splitting "10:30AM" into "10:30 AM" must happen before LineTrimmedToEndOfDateTime,
            // which only cuts at " AM" or " PM" with a leading space.
            line = CheckForAmPmWithoutLeadingSpace(line);
            line = LineTrimmedOfNonDateHeadings(line);
            line = LineTrimmedToEndOfDateTime(line);
            line = DateTimeStringWithUnwantedWordsRemoved(line);
            // Runs after the word filter, whose output ends in a space. That trailing space gives
            // the colon-insertion loop the extra array element it needs when AM or PM is the last
            // word.
            line = InsertColonMissingFromTimeElement(line);
            // TryParse uses the current culture, so the same text can parse differently on
            // machines with different regional settings.
            if (DateTime.TryParse(line, out DateTime result))
            {
                dtSentOnLocal = result;
            }
            else
            {
                // Retry with the first two slash fields swapped, so a day/month order the culture
                // rejects gets another chance. Example: "13/03/2024 10:15" splits into "13", "03"
                // and "2024 10:15" and becomes "03-13-2024 10:15".
                if (line.Contains("/"))
                {
                    string[] arrayLine = line.Split(new char[] { '/' });
                    line = arrayLine[1] + "-" + arrayLine[0] + "-" + arrayLine[2];
                    if (arrayLine.Length > 3)
                    {
                        // A fourth slash field is appended with no separator.
                        line += arrayLine[3];
                    }
                }
                // Keeps only the last four words, dropping leading text such as a weekday or a
                // name that blocked the first parse.
                line = LineWithExtraNumbersRemoved(line);
                if (dtSentOnLocal == DateTime.MinValue)
                {
                    if (DateTime.TryParse(line, out DateTime result2))
                    {
                        dtSentOnLocal = result2;
                    }
                }
            }
            return dtSentOnLocal;
        }

        /// <summary>
        /// The time is rewritten only when the line starts with "Le " and ends with one of the two
        /// "a écrit" spellings.
        /// </summary>
        private static string FrenchOnDateXXWrote(string line)
        {
            if (line.StartsWith("Le "))                   // French message header start
            {
                if (line.EndsWith("a écrit :") || line.EndsWith("a écrit:")) // French message header end
                {
                    line = ChangeFrenchFormaTimeToEnglish(line);
                }
            }
            return line;
        }

        /// <summary>
        /// Removes everything up to and including the first comma, which drops the leading "El" and
        /// the weekday. Example: "El lun, 5 mar 2024 a las 10:15, X escribió:" keeps " 5 mar 2024 a
        /// las 10:15, X escribió:". With no comma, IndexOf gives -1 and Substring(0) returns the
        /// whole line.
        /// </summary>
        private static string SpanishOnDateXXWrote(string line)
        {
            if (line.StartsWith("El") && line.EndsWith("escribió:"))
            {
                line = line.Substring(line.IndexOf(",") + 1);
            }
            return line;
        }

        /// <summary>
        /// Only a line of more than four space-separated words is shortened. Example: "Tuesday 5
        /// March 2024 10:15" has five words and becomes "5 March 2024 10:15". Because the split is
        /// on single spaces, doubled spaces produce empty words that count toward the four.
        /// </summary>
        private static string LineWithExtraNumbersRemoved(string line)
        {
            string[] arrayLine = line.Trim().Split(new char[] { ' ' });
            int intArrayLength = arrayLine.Length;
            StringBuilder sb = new StringBuilder();
            if (intArrayLength > 4)
            {
                sb.Append(arrayLine[arrayLine.Length - 4]);
                sb.Append(" ");
                sb.Append(arrayLine[arrayLine.Length - 3]);
                sb.Append(" ");
                sb.Append(arrayLine[arrayLine.Length - 2]);
                sb.Append(" ");
                sb.Append(arrayLine[arrayLine.Length - 1]);
                return sb.ToString();
            }
            return line;
        }

        private static int CountColonsIn(string str)
        {
            int count = 0;
            foreach (char ch in str)
            {
                if (ch == ':')
                    count++;
            }
            return count;
        }
        /// <summary>
        /// Each check works on the result of the one before. "From:" drops the first five
        /// characters wherever the heading sits. "Date:" skips the colon and one more character.
        /// "wrote:" and "To:" keep the text before them, so "Sent: 5 March 2024 To: Ann" keeps only
        /// the date part. " el:" covers the Spanish "Enviado el:".
        /// </summary>
        private static string LineTrimmedOfNonDateHeadings(string line)
        {
            if (line.Contains("From:"))            // trim from header
                line = line.Substring(5).Trim();

            if (line.Contains("Date:"))            // header for dates
                line = line.Substring(line.IndexOf("Date:") + 6).Trim();

            if (line.Contains("wrote:"))
                line = line.Substring(0, line.IndexOf("wrote:"));

            if (line.Contains("Sent:"))
                line = line.Substring(line.IndexOf("Sent:") + 5);

            if (line.Contains("Gesendet:"))
                line = line.Substring(line.IndexOf("Gesendet:") + 9);

            if (line.Contains("To:"))
                line = line.Substring(0, line.IndexOf("To:"));

            if (line.Contains("Cc:"))
                line = line.Substring(line.IndexOf("Cc:") + 3);

            if (line.Contains(" el:"))
                line = line.Substring(line.IndexOf(" el:") + 4);

            return line;
        }

        /// <summary>
        /// Inserts a space between a time and an AM/PM suffix glued to it, cutting at a fixed
        /// position chosen by word length. Example: "10:30AM" (7 characters) becomes "10:30 AM".
        /// Every word gets a trailing space, so the result always ends in one.
        /// </summary>
        private static string CheckForAmPmWithoutLeadingSpace(string line)
        {
            string[] words = line.Split(new char[] { ' ' });
            StringBuilder sb = new StringBuilder();
            foreach (string word in words)
            {
                string strCorrectedWord = String.Empty;
                if (WordIsTimeFormat(word))
                {
                    if (word.Length == 6)                                           // e.g 1:30AM
                        strCorrectedWord = word.Substring(0, 4) + " " + word.Substring(4);
                    if (word.Length == 7)                                           // e.g 10:30AM
                        strCorrectedWord = word.Substring(0, 5) + " " + word.Substring(5);
                    if (word.Length == 9)                                           // e.g 1:30:00AM
                        strCorrectedWord = word.Substring(0, 7) + " " + word.Substring(7);
                    if (word.Length == 10)                                           // e.g 10:30:00AM
                        strCorrectedWord = word.Substring(0, 8) + " " + word.Substring(8);
                    sb.Append(strCorrectedWord);
                    sb.Append(" ");
                }
                else
                {
                    sb.Append(word);
                    sb.Append(" ");
                }
            }
            return sb.ToString();
        }

        /// <summary>
        /// Matches hours 1–12 with an optional leading zero, minutes 00–59, optional seconds, and
        /// upper-case AM or PM directly after them. Lower-case "am" is not matched.
        /// </summary>
        private static bool WordIsTimeFormat(string word)
        {
            string pattern1 = @"^(1[0-2]|0?[1-9]):[0-5][0-9](AM|PM)$";
            string pattern2 = @"^(1[0-2]|0?[1-9]):[0-5][0-9]:[0-5][0-9](AM|PM)$";
            if (System.Text.RegularExpressions.Regex.IsMatch(word, pattern1) // match e.g 9:15AM
                || System.Text.RegularExpressions.Regex.IsMatch(word, pattern2))  // match e.g 9:15:08AM
                return true;
            return false;
        }

        /// <summary>
        /// A char taken from a number, so no string literal has to hold the invisible character. It
        /// becomes a plain space so later splits on ' ' see a word break.
        /// </summary>
        private static string ReplaceNarrowNoBreakSpace(string line)
        {
            char charNarrowNoBreakSpace = (char)(8239);
            if (line.Contains(charNarrowNoBreakSpace))
                line = line.Replace(charNarrowNoBreakSpace, ' ');
            return line;
        }
        private static string ReplaceNoBreakSpace(string line)
        {
            char charNoBreakSpace = (char)(160);
            if (line.Contains(charNoBreakSpace))
                line = line.Replace(charNoBreakSpace, ' ');
            return line;
        }

        /// <summary>
        /// Covers header text copied from HTML, where the space arrives as a character entity.
        /// </summary>
        private static string ReplaceHTMLNoBreakSpace(string line)
        {
            string htmlNbsp = "&#160;";
            if (line.Contains(htmlNbsp))
                line = line.Replace(htmlNbsp, " ");
            return line;
        }

        /// <summary>
        /// With AM or PM present, the line is cut just after the marker. Otherwise, for a 24-hour
        /// time, it is cut after the first colon plus two digits, or plus ":ss" when the line has
        /// more than one colon. Example: "5 Mar 2024 14:07:33 +0100" becomes "5 Mar 2024 14:07:33".
        /// Every colon in the line is counted, not just the time's.
        /// </summary>
        private static string LineTrimmedToEndOfDateTime(string line)
        {
            if (line.Contains(" AM"))
                line = line.Substring(0, line.IndexOf(" AM") + 3);
            if (line.Contains(" PM"))
                line = line.Substring(0, line.IndexOf(" PM") + 3);

            if (!line.Contains(" AM") && !line.Contains(" PM") && line.Contains(":"))
            {
                int intNumberOfColons = line.Count(c => c == ':');
                int intIndexIncrement = 0;
                if (intNumberOfColons == 1)
                    intIndexIncrement = 3;
                else
                    intIndexIncrement = 6;
                int intIndexOfFirstColon = line.IndexOf(":");
                // Cuts only when enough characters follow the colon; otherwise the line is left as
                // it is.
                if (intIndexOfFirstColon + intIndexIncrement <= line.Length) // check that : isn't end of time
                    line = line.Substring(0, line.IndexOf(":") + intIndexIncrement);
            }
            return line;
        }

        /// <summary>
        /// Acts only when the line has no colon. A three- or four-digit number directly before AM
        /// or PM becomes h:mm or hh:mm. Example: "209 PM" becomes "2:09 PM", and "1015 AM" becomes
        /// "10:15 AM".
        /// </summary>
        private static string InsertColonMissingFromTimeElement(string line)
        {
            // E.g. line = "2021-09-22 2 09 PM"
            if (!line.Contains(":"))
            {
                string[] array = line.Split(' ');
                for (int c = 0; c < array.Count(); c++)
                {
                    // Uses LINQ Contains on the whole array, so this is true whenever any word is
                    // exactly "AM" or "PM".
                    if (array.Contains("AM") || array.Contains("PM"))
                    {
                        // Needs at least two elements after the current word. When AM or PM is the
                        // last word, the empty element left by the input's trailing space
                        // satisfies this.
                        if (c < array.Count() - 2)
                        {
                            if (array[c + 1] == "AM" || array[c + 1] == "PM")
                            {
                                if (array[c].IsFourDigitNumber())
                                    array[c] = array[c].Substring(0, 2) + ":" + array[c].Substring(2); // insert colon
                                else if (array[c].IsThreeDigitNumber())
                                    array[c] = array[c].Substring(0, 1) + ":" + array[c].Substring(1); // insert colon
                                StringBuilder sb = new StringBuilder();
                                for (int cc = 0; cc < array.Count(); cc++)
                                {
                                    sb.Append(array[cc]);
                                    sb.Append(" ");
                                }
                                line = sb.ToString().Trim();
                            }
                        }
                    }
                }
            }
            return line;
        }

        /// <summary>
        /// Each line ends with a newline, so the dialog shows the heading lines one per row.
        /// </summary>
        private static string LinesAsString(string[] lines)
        {
            StringBuilder sb = new StringBuilder();
            for (int count = 0; count < lines.Length; count++)
            {
                sb.AppendLine(lines[count]);
            }
            return sb.ToString();
        }

        /// <summary>
        /// Only the first line containing a month name is tried, and its result is returned even
        /// when the parse fails. That line is overwritten in the caller's array with its filtered
        /// text.
        /// </summary>
        private static DateTime SentOnFromMessageIfNoHeaderFound(string[] lines)
        {
            DateTime dtSentTimeOn = DateTime.MinValue;
            for (int count = 0; count < lines.Length; count++)
            {
                if (lines[count].ContainsMonthName())
                {
                    lines[count] = DateTimeStringWithUnwantedWordsRemoved(lines[count]);
                    // TryParse sets the out value to DateTime.MinValue on failure, so a failed
                    // parse still means "not found".
                    DateTime.TryParse(lines[count], out dtSentTimeOn);
                    return dtSentTimeOn;
                }
            }
            return dtSentTimeOn;
        }

        /// <summary>
        /// The body is recorded in the MinDateMessageInfo table before the prompt, whatever the
        /// user then chooses. A missing body is logged and replaced by an empty string.
        /// </summary>
        private static DateTime RespondToMinDateTime(DateTime sentOn, string lines)
        {
            if (string.IsNullOrEmpty(SelectedCorrespondence.HtmlBodyForEmailBeingProcessed))
                Log.Record("No HTMLBody");
            string BodyContent = HtmlBodyWithoutPreviousSections(SelectedCorrespondence.HtmlBodyForEmailBeingProcessed ?? string.Empty);
            SelectedCorrespondence.dsCorrespondence.MinDateMessageInfo.AddMinDateMessageInfoRow(BodyContent);
            return AskUserToEnterDate(sentOn, lines);
        }

        /// <summary>
        /// Keeps the text from the body tag onward. The search is case-sensitive, covers only
        /// "&lt;body " and "&lt;Body " with a trailing space, and returns the whole string when
        /// neither is found.
        /// </summary>
        private static string HtmlBodyWithoutPreviousSections(string HtmlBody)
        {
            if (HtmlBody.Contains("<body "))
                return HtmlBody.Substring(HtmlBody.IndexOf("<body "));
            if (HtmlBody.Contains("<Body "))
                return HtmlBody.Substring(HtmlBody.IndexOf("<Body "));
            return HtmlBody;
        }

        /// <summary>
        /// MinDateCorrected is reset to false first and set true only when the user confirms, so it
        /// reports whether this call's date came from the user.
        /// </summary>
        private static DateTime AskUserToEnterDate(DateTime sentOn, string lines)
        {
            SelectedCorrespondence.MinDateCorrected = false;
            using (frmDateTimeEdit frmDateTimeEdit = new frmDateTimeEdit())
            {
                // Both pickers start at the lowest value they accept, which marks the date as not
                // yet set.
                frmDateTimeEdit.datePicker.MinDate = DateTimePicker.MinimumDateTime;
                frmDateTimeEdit.timePicker.MinDate = DateTimePicker.MinimumDateTime;
                frmDateTimeEdit.datePicker.Value = frmDateTimeEdit.datePicker.MinDate;
                frmDateTimeEdit.timePicker.Value = frmDateTimeEdit.timePicker.MinDate;
                frmDateTimeEdit.txtMessageHeading.Text = lines;
                frmDateTimeEdit.ShowDialog();
                if (frmDateTimeEdit.DialogResult == DialogResult.OK)
                {
                    // Joins the date part of one picker with the time of day of the other.
                    DateTime dtUpdated = frmDateTimeEdit.datePicker.Value.Date + frmDateTimeEdit.timePicker.Value.TimeOfDay;
                    SelectedCorrespondence.MinDateCorrected = true;
                    return dtUpdated;
                }
            }
            return sentOn;
        }

        /// <summary>
        /// Commas and non-breaking-space entities become spaces. Each word loses any ordinal
        /// suffix, and only words accepted by one of the predicates are kept, in their original
        /// order. The result ends with a trailing space.
        /// </summary>
        private static string DateTimeStringWithUnwantedWordsRemoved(string str)
        {
            str = str.Replace(",", " ");
            str = str.Replace("&#160;", " ");
            str = str.Replace("nbsp;", " ");
            string[] words = str.Split(new char[] { ' ' });
            StringBuilder sb = new StringBuilder();
            for (int count = 0; count < words.Length; count++)
            {
                words[count] = MessageUtils.NumberWithAlphaSuffixRemoved(words[count]);
                if (words[count].IsNumber()
                    || words[count].IsAMorPM()
                    || words[count].IsMonthName()
                    || words[count].IsNumberWithSlashSeparater()
                    || words[count].IsNumberWithColonSeparater()
                    )
                {
                    sb.Append(words[count]);
                    sb.Append(" ");
                }
            }
            return sb.ToString();
        }

        /// <summary>
        /// Turns a French "10 h 15 a.m." time into "10:15 AM". It looks for a lone "h" word
        /// followed two words later by "a.m." or "p.m.". The hour word before it and the minute
        /// word after it are joined with a colon. Example: "Le 5 mars 2024 à 10 h 15 a.m., X a
        /// écrit :" becomes "Le 5 mars 2024 à  10:15 AM X a écrit : ". Only the first such "h" is
        /// used; with none, the line is returned unchanged.
        /// </summary>
        private static string ChangeFrenchFormaTimeToEnglish(string str)
        {
            string[] words = str.Split(new char[] { ' ' });
            string timeString = string.Empty;
            string frontPart = string.Empty;
            string backPart = string.Empty;

            for (int i = 0; i < words.Length; i++)
            {
                if (words[i] == "h")
                {
                    if (words[i + 2].StartsWith("a.m.") || words[i + 2].StartsWith("p.m."))
                    {
                        timeString = words[i - 1] + ":" + words[i + 1];
                        if (words[i + 2].StartsWith("a.m."))
                            timeString += " AM";
                        if (words[i + 2].StartsWith("p.m."))
                            timeString += " PM";
                        frontPart = AssembleWordsBeforeDateTime(words, i);
                        backPart = AssembleWordsAfterDateTime(words, i + 3);
                        return frontPart + " " + timeString + " " + backPart;
                    }
                }
            }
            return str;
        }

        /// <summary>
        /// Stops before limit - 1, which leaves out the hour word in front of the "h".
        /// </summary>
        private static string AssembleWordsBeforeDateTime(string[] words, int limit)
        {
            StringBuilder sb = new StringBuilder();
            for (int i = 0; i < limit - 1; i++)
            {
                sb.Append(words[i]);
                sb.Append(" ");
            }
            return sb.ToString();
        }

        /// <summary>
        /// Starts after the "a.m."/"p.m." word and ends every word with a space.
        /// </summary>
        private static string AssembleWordsAfterDateTime(string[] words, int start)
        {
            StringBuilder sb = new StringBuilder();
            for (int i = start; i < words.Length; i++)
            {
                sb.Append(words[i]);
                sb.Append(" ");
            }
            return sb.ToString();
        }
    }
}
