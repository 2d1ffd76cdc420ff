using System;

namespace CyviTia.AddinUtils
{
    /// <summary>
    /// Static helper that finds the recipient names in the top lines of a message.
    /// </summary>
    public static class MessageSentTo
    {
        static MessageSentTo()
        {
        }

        /// <summary>
        /// Identifies the name(s) of the person or group to whom the message being processed by PfT was sent
        /// </summary>
        /// <param name="lines">String array containing lines from the top of the message on file, sent to or printed out from, PfT</param>
        /// <param name="showAll">true for display of name of all sent to persons, false for display of "first name containing ;" or if none, the whole line</param>
        /// <returns>corresponding line or lines if more than one, displayed as name only</returns>
        public static string Name(string[] lines, bool showAll)
        {
            string strSentTo = String.Empty;
            try
            {
                // Uses only the first line that matches one of the To headings; later To lines are
                // ignored.
                for (int count = 0; count < lines.Length; count++)
                {
                    if (MessageUtils.LineIsSentToLine(lines[count]))
                    {
                        strSentTo = lines[count];
                        strSentTo = MessageUtils.NameLineWithToPrefixRemoved(lines[count]);
                        strSentTo = MessageUtils.PersonOrPeople(strSentTo, showAll);
                        break;
                    }
                }
            }
            catch (Exception ex)
            {
                // On an exception the result is whatever was set before the failure, often an
                // empty string.
                Log.Error(ex, "lines: " + lines.ToString(), "", false);
            }
            return strSentTo;
        }

        private static string RemoveOpeningTo(string line)
        {
            return line.Substring(line.IndexOf(":") + 1).Trim();
        }
    }
}
