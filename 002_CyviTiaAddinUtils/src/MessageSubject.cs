using System;

namespace CyviTia.AddinUtils
{
    /// <summary>
    /// Static helper that finds the subject line in the top lines of a message.
    /// </summary>
    public static class MessageSubject
    {
        static MessageSubject()
        {
        }

        /// <summary>
        /// Identifies the subject of the message being processed by PfT
        /// </summary>
        /// <param name="lines">String array containing lines from the top of the message on file, sent to or printed out from, PfT</param>
        /// <returns>corresponding line</returns>
        public static string Line(string[] lines)
        {
            string strSubject = String.Empty;
            try
            {
                // No break, so the last subject line wins over earlier ones.
                for (int count = 0; count < lines.Length; count++)
                {
                    if (!String.IsNullOrEmpty(lines[count]))
                    {
                        if (MessageUtils.LineIsSubjectLine(lines[count]))
                        {
                            // Cuts after the heading's colon, so "Subject:", "Betreff:" and "Objet:"
                            // all leave only the subject.
                            strSubject = lines[count].Substring(lines[count].IndexOf(":") + 1).Trim();
                        }
                    }
                }
                if (strSubject == String.Empty)
                {
                    // Fallback used only when no subject heading is found: the last line holding
                    // "re:" in any case is taken as the subject.
                    for (int count = 0; count < lines.Length; count++)
                    {
                        if (lines[count].ToLower().Contains("re:"))
                            strSubject = lines[count].Trim();
                    }
                }
            }
            catch (Exception ex)
            {
                Log.Error(ex, "lines: " + lines.ToString(), "", false);
            }
            // An empty result is never returned; callers get the text "None" instead.
            if (String.IsNullOrEmpty(strSubject))
                strSubject = "None";
            return strSubject;
        }
    }
}
