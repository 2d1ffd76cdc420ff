using System;
using System.Linq;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace CyviTia.AddinUtils
{
    public static class MessageSender
    {
        static MessageSender()
        {
        }

        /// <summary>
        /// Returns "unidentified" when no sender line is found or the line matches neither the
        /// From-style nor the On…wrote format.
        /// </summary>
        public static string Name(string[] lines)
        {
            // To find the name of the sender I look for the line which appears to be the 
            // line telling about who sent the message.  This is as simple as it gets, 
            // because of clients appending hidden repeats of the line, as happpens with 
            // ms exchange and others, meaning that there are normally many candidate lines
            // to be the one I am after.


            string nameLine = string.Empty;

            nameLine = ExtractNameLineFromLines(lines);

            string sender = "unidentified";
            if (MessageUtils.LineStartsWithFromOrEquivalent(nameLine))
            {
                sender = NameFromClassicFromLine(nameLine);
            }
            else if (MessageUtils.LineIsInOnXXXYYYWroteFormat(nameLine))
            {
                sender = NameFromOnXvvWroteLine(nameLine);
            }

            return sender.Trim();
        }

        private static string ExtractNameLineFromLines(string[] lines)
        {
            string nameLine = string.Empty;

            // I discovered that sometimes the line that appears to be the name line
            // (it is the first line starting with from) in fact is an attchment from a fiormer
            // message rendered as text it seems (ie it commonly starts with &gt:).
            // So, before determining the sender, remove the &gt; prefix if any

            for (int i = 0; i < lines.Length; i++)
            {
                // This changes the caller's array, since the stripped line is written back in
                // place. Length 4 is the length of "&gt;".
                if (lines[i].StartsWith("&gt;"))
                {
                    lines[i] = lines[i].Substring(4).Trim();
                }
                if (MessageUtils.LineIsSenderLine(lines[i]))
                {
                    nameLine = lines[i];
                    break;
                }
            }
            return nameLine;
        }

        private static string NameFromClassicFromLine(string line)
        {
            try
            {
                line = MessageUtils.NameLineWithSenderPrefixesRemoved(line);
                if (line.Contains("Sent: "))
                {
                    // Cuts at "Sent:", so a name line that also carries the sent date keeps only
                    // the part before it.
                    line = line.Substring(0, line.IndexOf("Sent:"));
                }

                return MessageUtils.PersonOrPeople(line, false);


            }
            catch (Exception exc)
            {
                Log.Error(exc, "line: " + line, "", false);
            }
            return line;
        }


        private static string NameFromOnXvvWroteLine(string nameLine)
        {

            try
            {
                nameLine = RemoveLeadingDateTimeElement(nameLine);
                nameLine = MessageUtils.LineWithLeadingOnAndTrailingWroteRemoved(nameLine);
                nameLine = nameLine.Replace("&quot", "");     // e.g. might appear as: &quotFirst Last&quot
                nameLine = nameLine.Replace("  ", " ");   // required as within name removal method - double spaces not allowed
                nameLine = nameLine.WithNumbersMonthsAndDayNamesRemoved();
                nameLine = MessageUtils.NameWithoutEmailAddress(nameLine);

                nameLine = nameLine.Replace("quot;", "");
                nameLine = nameLine.Replace("&p;", "");
                nameLine = nameLine.Replace("a las", "");
                nameLine = nameLine.Replace("\"", "");
                nameLine = nameLine.Replace(";", "");
                // Assumes the line is at least 3 characters long. A shorter line throws, is
                // logged, and is returned in whatever partly cleaned state it reached. A leftover
                // "hh:mm" of 5 characters is cut from the front.
                if (nameLine[2].ToString() == ":")
                {
                    nameLine = nameLine.Substring(5);
                }
            }
            catch (Exception exc) { Log.Error(exc, "first line starting with on: " + nameLine, "", false); }

            return nameLine;
        }

        /// <summary>
        /// Handles only French lines starting with "Le " and Spanish "El …escribió:" lines. The cut
        /// falls after the first am/pm marker and its comma: 5 characters for "a.m.," and 6 for "a.
        /// m.,".
        /// </summary>
        private static string RemoveLeadingDateTimeElement(string str)
        {
            str.Split(new char[] { ' ' });

            // Didnt wish to use regex for many reason but this had to change as the argument as implemented caused a date "23 Aug. 17" to be removd rahter than 
            // a date such as "Viernes 23/08/17 14:32".
            // Hence Spanish day or month changes hd to be handles differently than English and French.

            if (str.StartsWith("Le ")) // French
            {
                if (str.Contains("a.m.,"))
                {
                    return str.Substring(str.IndexOf("a.m.,") + 5);
                }
                if (str.Contains("p.m.,"))
                  {
                    return str.Substring(str.IndexOf("p.m.,") + 5);
                  }
            }

            if (str.StartsWith("El") && str.Trim().EndsWith("escribió:")) // Spanish
            {
                if (str.Contains("a. m.,"))
                {
                    return str.Substring(str.IndexOf("a. m.,") + 6);
                }
                if (str.Contains("p. m.,"))
                {
                    return str.Substring(str.IndexOf("p. m.,") + 6);
                }
            }
            return str;
        }
    }
}
