/*
 * Holds one message found inside an email thread: sender, recipients, subject, sent time, HTML and
 * plain-text bodies, and an attachment count. When built from a MailItem, the header fields come
 * from the item. When built from HTML alone, PlainTextAndHeaderDetailsFromHTMLBody splits the
 * plain text into lines and stores what the MessageSent, MessageSentTo, MessageSender and
 * MessageSubject helpers return for them. That method sets the header fields and bodyHTML as side
 * effects and returns text that the constructors keep as bodyText. The remaining private helpers
 * strip prefixes, date words and markup from sender and date lines.
 */
using Microsoft.Office.Interop.Outlook;
using System;
using System.Text;
using System.Web;
using _Outlook = Microsoft.Office.Interop.Outlook;

namespace CyviTia.AddinUtils
{
    /// <summary>
    /// Class representing a Sub Message. An email can contain any number of Sub Messages.
    /// </summary>
    public class clsSubMessage
    {
        /// <summary>
        /// True for instances built from HTML alone and false for those built from a MailItem;
        /// callers can change it through Appended.
        /// </summary>
        private bool appended;
        /// <summary>
        /// Neither constructor assigns this field, so it stays default(DateTime) until ReceivedOn
        /// is set.
        /// </summary>
        private DateTime recievedOn;
        /// <summary>
        /// Starts at DateTime.MinValue, the same value the date-parsing helpers below return when
        /// parsing fails.
        /// </summary>
        private DateTime sentOn = System.DateTime.MinValue;

        // Created from mail item
        public clsSubMessage(MailItem olMail, string subMessageHTML)
        {
            // These header assignments are repeated inside PlainTextAndHeaderDetailsFromHTMLBody,
            // which reads the same MailItem properties.
            sentFrom = olMail.SenderName;
            sentTo = olMail.To;
            subject = olMail.Subject;
            // The HTML is tidied here, before the call below, because when a MailItem is passed
            // that method stores the HTML exactly as given.
            bodyHTML = Mail.TidyBody(subMessageHTML, true);
            // Passing olMail makes the method take header fields from the item. Its return value,
            // the plain text with headings removed, replaces the full plain text that the method
            // assigned to bodyText.
            bodyText = PlainTextAndHeaderDetailsFromHTMLBody(bodyHTML, olMail);
            sentOn = olMail.SentOn;
            // The text form uses the current culture's default DateTime format.
            sentOnText = olMail.SentOn.ToString();
            appended = false;
            // The count comes from Mail.CountOfNonEmbeddedAttachments, not from the raw
            // Attachments collection.
            attachmentCount = Mail.CountOfNonEmbeddedAttachments(olMail);
        }

        private int attachmentCount;
        private string bodyHTML;
        private string bodyText;
        private string sentFrom;
        private string sentOnText;
        private string sentTo;
        private string subject;

        /// <summary>
        /// With no MailItem, the header fields come from the text itself and the HTML is tidied
        /// inside the called method. attachmentCount stays 0 and sentOnText stays null.
        /// </summary>
        public clsSubMessage(string subMessageHTML)
        {
            bodyText = PlainTextAndHeaderDetailsFromHTMLBody(subMessageHTML, null);
            appended = true;
        }

        public bool Appended
        {
            get
            {
                return appended;
            }

            set
            {
                appended = value;
            }
        }

        public int AttachmentCount
        {
            get
            {
                return attachmentCount;
            }

            set
            {
                attachmentCount = value;
            }
        }

        public string BodyHTML
        {
            get
            {
                return bodyHTML;
            }

            set
            {
                bodyHTML = value;
            }
        }

        public string BodyText
        {
            get
            {
                return bodyText;
            }

            set
            {
                bodyText = value;
            }
        }

        public DateTime ReceivedOn
        {
            get
            {
                return recievedOn;
            }

            set
            {
                recievedOn = value;
            }
        }

        public string SentBy
        {
            get
            {
                return sentFrom;
            }

            set
            {
                sentFrom = value;
            }
        }

        public DateTime SentOn
        {
            get
            {
                return sentOn;
            }

            set
            {
                sentOn = value;
            }
        }

        public string SentOnText
        {
            get
            {
                return sentOnText;
            }

            set
            {
                sentOnText = value;
            }
        }

        public string SentTo
        {
            get
            {
                return sentTo;
            }

            set
            {
                sentTo = value;
            }
        }

        public string Subject
        {
            get
            {
                return subject;
            }

            set
            {
                subject = value;
            }
        }

        /// <summary>
        /// Plain text from message, the sent-on, sent-to, sent-by and subject.
        /// </summary>
        public string PlainTextAndHeaderDetailsFromHTMLBody(string HTMLbody, MailItem olMail)
        {
            // The branches differ in tidying: without a mail item the raw HTML is tidied here, and
            // with one it is stored as passed, because the MailItem constructor tidies it first.
            if (olMail == null)
            {
                bodyHTML = Mail.TidyBody(HTMLbody, true);
                bodyText = Mail.PlainText(HTMLbody);
                // Both line-break forms end a line and blank lines are dropped, so the header
                // helpers receive only non-empty lines.
                var lines = bodyText.Split(new string[] { "\n", "\r\n" }, StringSplitOptions.RemoveEmptyEntries);
                sentOn = MessageSent.On(lines);
                sentTo = MessageSentTo.Name(lines, true);
                sentFrom = MessageSender.Name(lines);
                subject = MessageSubject.Line(lines);
            }
            else
            {
                bodyHTML = HTMLbody;
                bodyText = Mail.PlainText(HTMLbody);
                sentOn = olMail.SentOn;
                sentTo = olMail.To;
                sentFrom = olMail.SenderName;
                subject = olMail.Subject;
            }
            // Header fields and bodyHTML are set as side effects. bodyText still holds the full
            // plain text until a constructor assigns this return value to it.
            return MessagePlainTextBody.WithoutHeadings(bodyText);
        }

        /// <summary>
        /// Null or empty input gives an empty string. Otherwise the text is converted to plain text
        /// and cut at the first \r\n and trimmed. Text with no \r\n, including text broken only by
        /// \n, is returned whole and untrimmed.
        /// </summary>
        private static string FirstLine(string strMessage)
        {
            if (string.IsNullOrEmpty(strMessage))
            {
                return string.Empty;
            }
            strMessage = Mail.PlainText(strMessage);
            string result = string.Empty;
            if ((strMessage.Contains("\r\n")))
            {
                result = strMessage.Substring(0, strMessage.IndexOf("\r\n")).Trim();
            }
            else
            {
                result = strMessage;
            }
            return result;
        }

        /// <summary>
        /// Chooses by the first line. A From, on behalf of, De: or Expéditeur: header has its
        /// prefix stripped and is cleaned. Otherwise, a line starting with On is treated as an
        /// attribution line and its date and time words are removed. Any other first line leads to
        /// a search of the whole message for a From: line.
        /// </summary>
        private string SubMessageSender(string strMessage)
        {
            string firstLine = FirstLine(strMessage);
            // Only a colon at the very end is removed, so a first line that is just "From:"
            // becomes "From" and still passes the test below.
            firstLine = StringWithTrailingColonRemoved(firstLine);
            string wantedText = string.Empty;
            if (firstLine.StartsWith("From") || firstLine.ToLower().StartsWith("on behalf of") || firstLine.StartsWith("De:") || firstLine.StartsWith("Expéditeur:"))
            {
                try
                {
                    firstLine = SenderNameLineWithKnownPreFixesRemoved(firstLine);
                    wantedText = TrimNameFromKnownUnwantedCharacters(firstLine);
                }
                catch (System.Exception ex)
                {
                    Log.Error(ex, "firstline: " + firstLine, "", false);
                }
            }
            else
            {
                if (firstLine.StartsWith("On"))
                {
                    try
                    {
                        // Drops the leading "On" and the character after it. Only the text before
                        // the first &lt is kept, so "Desk &lt;addr&gt; wrote" keeps "Desk".
                        firstLine = firstLine.Substring(3);
                        if ((firstLine.Contains("&lt")))
                        {
                            firstLine = firstLine.Substring(0, firstLine.IndexOf("&lt")).Trim();
                        }
                        firstLine = firstLine.Replace("&quot", "");
                        firstLine = firstLine.Replace("  ", " ");
                        wantedText = StringWithNumbersMonthsAndDayNamesRemoved(firstLine);
                    }
                    catch (System.Exception ex)
                    {
                        Log.Error(ex, "first line starting with on: " + firstLine, "", false);
                    }
                }
                else
                {
                    wantedText = SenderFromMessageLines(strMessage);
                }
            }
            // wantedText starts empty, so an exception in either try block, which is logged,
            // yields an empty name.
            return wantedText.Trim();
        }

        /// <summary>
        /// Splits only on \r\n. When several lines start with from:, in any case, the last one
        /// wins. Each line is trimmed before its first five characters are dropped, so "From: Desk"
        /// gives "Desk".
        /// </summary>
        private static string SenderFromMessageLines(string message)
        {
            string fromLine = string.Empty;
            var lines = message.Split(new string[] { "\r\n" }, StringSplitOptions.None);
            for (int i = 0, loopTo = lines.Length - 1; i <= loopTo; i++)
            {
                if (lines[i].ToLower().StartsWith("from:"))
                {
                    fromLine = lines[i].Trim().Substring(5);
                }
            }
            return fromLine.Trim();
        }

        /// <summary>
        /// Commas and every AM and PM substring are removed first. Only words that are not
        /// integers, month or day names, "at", or colon- or slash-separated numbers are kept, and
        /// each kept word gets a trailing space.
        /// </summary>
        private static string StringWithNumbersMonthsAndDayNamesRemoved(string str)
        {
            str = str.Replace(",", "");
            str = str.Replace("AM", "");
            str = str.Replace("PM", "");
            string[] words = str.Split(' ');
            var l = new StringBuilder();
            for (int i = 0, loopTo = words.Length - 1; i <= loopTo; i++)
            {
                if (!StringExtensions.IsInteger(words[i]) && !DateUtils.IsMonthName(words[i]) && words[i] != "at" && !StringExtensions.IsNumberWithColonSeparater(words[i]) && !StringExtensions.IsNumberWithSlashSeparater(words[i]) && !DateUtils.IsDayName(words[i]))
                {
                    l.Append(words[i]);
                    l.Append(" ");
                }
            }
            return l.ToString();
        }

        /// <summary>
        /// Trims before checking, so "From: " with a trailing space also loses its colon.
        /// </summary>
        private static string StringWithTrailingColonRemoved(string str)
        {
            str = str.Trim();
            if (str.EndsWith(":"))
            {
                str = str.Substring(0, str.Length - 1);
            }
            return str;
        }

        /// <summary>
        /// Keeps the text up to and including " PM" or " AM" if present; otherwise it keeps up to
        /// two characters after the first colon. For example, "10:15 extra" gives "10:15". A string
        /// with no colon is returned after only the trailing colon has been removed.
        /// </summary>
        private static string DateAndTimeStringTruncatedAtEndOfTime(string str)
        {
            str = StringWithTrailingColonRemoved(str);
            string strTime = string.Empty;
            if (str.Contains(":"))
            {
                if (str.Contains(" PM"))
                {
                    strTime = str.Substring(0, str.IndexOf(" PM") + 3);
                }
                else if (str.Contains(" AM"))
                {
                    strTime = str.Substring(0, str.IndexOf(" AM") + 3);
                }
                else if (str.Contains(":"))
                {
                    strTime = str.Substring(0, str.IndexOf(":") + 3).Trim();
                }
            }
            else
            {
                strTime = str;
            }
            return strTime;
        }

        /// <summary>
        /// Full English day names are removed only when the string contains "day"; abbreviations
        /// such as Mon stay.
        /// </summary>
        private static string DateAndTimeStringWithDayOfWeekRemoved(string str)
        {
            if (str.Contains("day"))
            {
                str = str.Replace("Sunday", "");
                str = str.Replace("Monday", "");
                str = str.Replace("Tuesday", "");
                str = str.Replace("Wednesday", "");
                str = str.Replace("Thursday", "");
                str = str.Replace("Friday", "");
                str = str.Replace("Saturday", "");
            }
            return str;
        }

        /// <summary>
        /// The non-short-circuit &amp; runs both TryParse calls. The result takes year, month and
        /// day from the first string and hour, minute and second from the second. If either parse
        /// fails, both strings are logged and DateTime.MinValue is returned.
        /// </summary>
        private static DateTime DateTimeFromDateStringAndTimeString(string strDate, string strTime)
        {
            if (DateTime.TryParse(strDate, out var theDate) & DateTime.TryParse(strTime, out var theTime))
            {
                return new DateTime(theDate.Year, theDate.Month, theDate.Day, theTime.Hour, theTime.Minute, theTime.Second);
            }
            else
            {
                Log.Record("DateTime.Parse failed for: " + strDate + " " + strTime);
                return DateTime.MinValue;
            }
        }

        /// <summary>
        /// Returns the parsed value, or logs the input and returns DateTime.MinValue.
        /// </summary>
        private static DateTime DateTimeFromTimeString(string strDate)
        {
            if (DateTime.TryParse(strDate, out var theDate))
            {
                return theDate;
            }
            else
            {
                Log.Record("DateTime.Parse failed for: " + strDate);
                return DateTime.MinValue;
            }
        }

        /// <summary>
        /// Works as the opposite filter to StringWithNumbersMonthsAndDayNamesRemoved. It keeps only
        /// numbers, AM or PM, month names and slash- or colon-separated numbers, so day names and
        /// "at" are dropped; each kept word is followed by a space.
        /// </summary>
        private static string DateTimeStringWithUnwantedWordsRemoved(string str)
        {
            string[] words = str.Split(' ');
            var stuff = new StringBuilder();
            for (int i = 0, loopTo = words.Length - 1; i <= loopTo; i++)
            {
                if (StringExtensions.IsNumber(words[i]) || StringExtensions.IsAMorPM(words[i]) || DateUtils.IsMonthName(words[i]) || StringExtensions.IsNumberWithSlashSeparater(words[i]) || StringExtensions.IsNumberWithColonSeparater(words[i]))
                {
                    stuff.Append(words[i]);
                    stuff.Append(" ");
                }
            }
            return stuff.ToString();
        }

        /// <summary>
        /// The three cuts are applied in order, and each later Contains test sees the result of the
        /// earlier ones. The HTML decoding and the characters-and-spaces filter come last.
        /// </summary>
        private static string TrimNameFromKnownUnwantedCharacters(string name)
        {
            if (name.Contains("&lt"))
            {
                name = StringExtensions.TrimmedToStartOfGivenCharacters(name, "&lt");
            }

            if (name.Contains("["))
            {
                name = StringExtensions.TrimmedToStartOfGivenCharacters(name, "[");
            }

            if (name.Contains("Sent: "))
            {
                name = StringExtensions.TrimmedToStartOfGivenCharacters(name, "Sent: ");
            }

            // replace HTML name encoding with characters
            // ie sometimes the From: line has encoded HTML like "|abcde|edfgh"
            try
            {
                // HtmlDecode turns entities such as &amp; into characters; if it throws, the empty
                // catch leaves the name undecoded.
                name = HttpUtility.HtmlDecode(name);
            }
            catch (System.Exception)
            {
            }

            name = StringExtensions.CharctersAndSpacesOnly(name);
            return name;
        }

        /// <summary>
        /// "From:" is 5 characters, but 6 are dropped to skip the following space, so "From: Desk"
        /// gives "Desk". "On behalf of" is 12 characters, with 13 dropped. "De:" drops 3 and
        /// "Expéditeur:" drops 11, leaving any space for the final Trim.
        /// </summary>
        private static string SenderNameLineWithKnownPreFixesRemoved(string line)
        {
            if (line.StartsWith("From:") & line.Length > 5)
            {
                line = line.Substring(6);
            }

            if (line.StartsWith("On behalf of") & line.Length > 12)
            {
                line = line.Substring(13);
            }

            if (line.StartsWith("De:") && line.Length > 3)
            {
                line = line.Substring(3);
            }

            if (line.StartsWith("Expéditeur:") && line.Length > 10)
            {
                line = line.Substring(11);
            }

            return line.Trim();
        }

        /// <summary>
        /// LineIsDateLine
        /// </summary>
        private static bool LineIsDateLine(string line)
        {
            // The order matters: a line starting with "sent from" is rejected before the broader
            // "sent" prefix can accept it. All tests ignore case, and "on " needs its trailing
            // space.
            if (line.ToLower().StartsWith("sent from"))
            {
                return false;
            }

            if (line.ToLower().StartsWith("sent"))
            {
                return true;
            }

            if (line.ToLower().StartsWith("date"))
            {
                return true;
            }

            if (line.ToLower().StartsWith("envoyé"))
            {
                return true;
            }

            if (line.ToLower().StartsWith("on "))
            {
                return true;
            }

            return false;
        }

        /// <summary>
        /// The steps run in order: cut text after the time, remove full day names, turn commas into
        /// spaces, then keep only date and time tokens. For example, "Monday, 10:15 AM extra"
        /// becomes "10:15 AM" before the final word filter.
        /// </summary>
        private static string PreparedDateAndTimeString(string strDateAndTime)
        {
            strDateAndTime = TrimNonDateTimeTextFromEnd(strDateAndTime);
            strDateAndTime = DateAndTimeStringWithDayOfWeekRemoved(strDateAndTime);
            strDateAndTime = strDateAndTime.Replace(",", " ").Trim();
            strDateAndTime = DateTimeStringWithUnwantedWordsRemoved(strDateAndTime);
            strDateAndTime = strDateAndTime.Replace(" at ", " ");
            return strDateAndTime;
        }

        /// <summary>
        /// Returns the text after "Sent:", untrimmed, or an empty string when the line, after
        /// leading whitespace is trimmed, does not start with "Sent:".
        /// </summary>
        private static string RemoveSentFromStartOfLine(string str)
        {
            string strDate = string.Empty;
            if (str.TrimStart(new char[] { }).StartsWith("Sent:"))
            {
                strDate = str.Substring(5);
            }
            return strDate;
        }

        /// <summary>
        /// Removes all non numbers and non AM or PM from end of string.
        /// This has been put in place because some Android messages seem to have other stuff at end of line.
        /// </summary>
        private static string TrimNonDateTimeTextFromEnd(string str)
        {
            // Empty input gives an empty string. AM is checked before PM; without either, the
            // string is cut two characters after the first colon. For example, "10:15 AM (x)"
            // gives "10:15 AM".
            string strDate = string.Empty;
            if (string.IsNullOrEmpty(str))
            {
                strDate = string.Empty;
            }
            else if (str.Contains(" AM"))
            {
                strDate = str.Substring(0, str.IndexOf(" AM") + 3).Trim();
            }
            else if (str.Contains(" PM"))
            {
                strDate = str.Substring(0, str.IndexOf(" PM") + 3).Trim();
            }
            else
            {
                strDate = str.Substring(0, str.IndexOf(":") + 3).Trim();
            }
            return strDate;
        }

        /// <summary>
        /// TextLineStartsNewSubMessage
        /// </summary>
        /// <returns>Is the line is the first line of a sub message</returns>
        private static bool TextLineStartsNewSubMessage(string line)
        {
            // Both tests are case-sensitive substring checks anywhere in the line: any line
            // containing From: counts, as does any line containing both On and wrote:, such as "On
            // Friday, Desk wrote:".
            if (line.Contains("From:"))
            {
                return true;
            }

            if (line.Contains("On") && line.Contains("wrote:"))
            {
                return true;
            }

            return false;
        }
    }
}
