/*
 * Holds the keyword lists used to recognise e-mail header lines in English, German, French and
 * Spanish, plus helpers that classify lines and clean names and dates. Init must run before any
 * classifier, because the lists stay null until then. The sender, sent-to, subject and date
 * helpers check lines against these lists with either StartsWith or Contains; which one a helper
 * uses decides how loose its match is. The name helpers strip prefixes, e-mail addresses, quotes
 * and HTML entities so that the To line can be shown as names only. TranslateMonth and
 * NumberWithAlphaSuffixRemoved prepare date text before it is parsed.
 */
using System;
using System.Collections.Generic;
using System.Text;

namespace CyviTia.AddinUtils
{
    public static class MessageUtils
    {
        /// <summary>
        /// Filled only by Init; every check against a list fails with a null reference until Init
        /// has run.
        /// </summary>
        internal static List<string> openingsForFromLine;
        internal static List<string> openingForOnDateSenderWroteLine;
        internal static List<string> endingForOnDateSenderWroteLine;
        internal static List<string> openingsForSentOnLine;
        internal static List<string> openingsForToLine;
        internal static List<string> openingsForSubjectLine;

        /// <summary>
        /// Each call builds new lists, so calling Init again replaces the entries rather than
        /// adding duplicates.
        /// </summary>
        public static void Init()
        {
            openingsForFromLine = new List<string>();
            openingsForFromLine.Add("From:");
            openingsForFromLine.Add("On behalf of");
            openingsForFromLine.Add("Von:");
            openingsForFromLine.Add("De:");
            openingsForFromLine.Add("Expéditeur:");
            openingsForFromLine.Add("De&nbsp;:");

            openingForOnDateSenderWroteLine = new List<string>();
            // "On" has no trailing space, so any line starting with those letters qualifies.
            // LineIsInOnXXXYYYWroteFormat also needs an ending, which keeps this from matching
            // ordinary text.
            openingForOnDateSenderWroteLine.Add("On");
            openingForOnDateSenderWroteLine.Add("El ");
            openingForOnDateSenderWroteLine.Add("Le");

            endingForOnDateSenderWroteLine = new List<string>();
            endingForOnDateSenderWroteLine.Add("wrote:");
            endingForOnDateSenderWroteLine.Add("escribió:");
            endingForOnDateSenderWroteLine.Add("a écrit:");
            endingForOnDateSenderWroteLine.Add("a écrit :");

            openingsForSentOnLine = new List<string>();
            openingsForSentOnLine.Add("Sent:");
            openingsForSentOnLine.Add("Gesendet:");
            openingsForSentOnLine.Add("Datum:");
            openingsForSentOnLine.Add("Sent from");
            // "Date" has no colon, so any line starting with those four letters counts as a date
            // line under StartsWith.
            openingsForSentOnLine.Add("Date");
            openingsForSentOnLine.Add("Envoyé");
            openingsForSentOnLine.Add("Enviado el: ");

            openingsForSubjectLine = new List<string>();
            openingsForSubjectLine.Add("Subject:");
            // "Betreff" has no colon, unlike the other subject openings. MessageSubject still cuts
            // at the first colon in the line.
            openingsForSubjectLine.Add("Betreff");
            openingsForSubjectLine.Add("Objet:");

            openingsForToLine = new List<string>();
            openingsForToLine.Add("To:");
            openingsForToLine.Add("An:");
            openingsForToLine.Add("À:");
            // Both French spellings are listed because French typography puts a space before the
            // colon.
            openingsForToLine.Add("À :");
        }

        internal static bool LineIsSenderLine(string line)
        {
            if (LineStartsWithFromOrEquivalent(line) || LineIsInOnXXXYYYWroteFormat(line))
                return true;
            return false;
        }

        /// <summary>
        /// The sent-on openings must be at the start of the line, while the "On … wrote:" form
        /// needs both its opening and its ending.
        /// </summary>
        internal static bool LineIsDateLine(string line)
        {
            if (LineStartsWithItemInList(line, openingsForSentOnLine))
                return true;
            if (LineIsInOnXXXYYYWroteFormat(line))
                return true;
            return false;
        }
        /// <summary>
        /// Uses Contains, so "To:" anywhere counts. For example, a "Reply-To:" line is taken as a
        /// sent-to line.
        /// </summary>
        internal static bool LineIsSentToLine(string line)
        {
            if (LineContainsItemInList(line, openingsForToLine))
                return true;
            return false;
        }

        internal static bool LineIsSubjectLine(string line)
        {
            if (LineContainsItemInList(line, openingsForSubjectLine))
                return true;
            return false;
        }

        /// <summary>
        /// Case-sensitive ordinal Contains; the first hit returns true, and an empty list gives
        /// false.
        /// </summary>
        internal static bool LineContainsItemInList(string line, List<string> list)
        {
            foreach (string item in list)
            {
                if (line.Contains(item))
                    return true;
            }
            return false;
        }

        internal static bool LineStartsWithItemInList(string line, List<string> list)
        {
            foreach (string item in list)
            {
                if (line.StartsWith(item))
                    return true;
            }
            return false;
        }

        /// <summary>
        /// The first list item found in the line decides the trim, so list order matters when
        /// several items occur.
        /// </summary>
        internal static string LineTrimmedFromItemInList(string line, List<string> list)
        {
            foreach (string item in list)
            {
                if (line.Contains(item))
                    return line.TrimmedOfTextFromGivenCharacters(item);
            }
            return line;
        }

        internal static string LineTrimmedFromEndOfItemInList(string line, List<string> list)
        {
            foreach (string item in list)
            {
                if (line.Contains(item))
                    return line.TrimmedFromEndOfGivenCharacters(item);
            }
            return line;
        }

        internal static bool HtmlLineContainsItemInList(string line, List<string> list)
        {
            // Only "&nbsp" is replaced, so a remaining ';' stays in the line; this is why
            // "De&nbsp;:" appears in the From list.
            line = line.Replace("&nbsp", " ");

            return LineContainsItemInList(line, list);
        }

        internal static bool LineStartsWithFromOrEquivalent(string line)
        {
            return LineStartsWithItemInList(line, openingsForFromLine);
        }

        internal static bool LineContainsFromOrEquivalent(string line)
        {
            return LineContainsItemInList(line, openingsForFromLine);
        }

        /// <summary>
        /// The opening must start the line, but the ending only has to occur somewhere in it.
        /// </summary>
        internal static bool LineIsInOnXXXYYYWroteFormat(string line)
        {
            if (LineStartsWithItemInList(line, openingForOnDateSenderWroteLine)
                && LineContainsItemInList(line, endingForOnDateSenderWroteLine))
                return true;
            return false;
        }

        /// <summary>
        /// After extraction, a "To:" or "An:" prefix is removed up to its colon without trimming. A
        /// line starting with "À" loses three characters, so "À: Ann" becomes "Ann".
        /// </summary>
        internal static string NameLineWithToPrefixRemoved(string line)
        {
            line = SentToNameLineExtractedFromLineWithoutLineBreaks(line);
            if (line.StartsWith("To:") || line.StartsWith("An:"))
                return line.Substring(line.IndexOf(":") + 1);
            if (line.StartsWith("À"))
                return line.Substring(3);
            return line.Trim();
        }

        internal static string SentToNameLineExtractedFromLineWithoutLineBreaks(string line)
        {
            line = line.Trim();
            line = line.TrimmedToStartOfGivenCharacters("To: ");
            line = line.TrimmedOfTextFromGivenCharacters("Cc: ");
            line = line.TrimmedOfTextFromGivenCharacters("Subject: ");
            return line;
        }

        /// <summary>
        /// Removes the matched opening plus one more character, meant to be the following space:
        /// "From: Ann" becomes "Ann". That branch does not trim. An opening with nothing after it
        /// leaves the line trimmed but otherwise as it was.
        /// </summary>
        internal static string NameLineWithSenderPrefixesRemoved(string line)
        {
            foreach (string item in openingsForFromLine)
            {
                if (line.StartsWith(item) && line.Length > item.Length)
                {
                    line = line.Substring(item.Length + 1);
                    return line;
                }
            }
            return line.Trim();
        }

        /// <summary>
        /// Cuts at the first "&lt;", then "&amp;lt", then "[". Any words left from the first one
        /// containing "@" onward are then dropped. Example: "Ann Lee &lt;address&gt;" becomes "Ann
        /// Lee".
        /// </summary>
        internal static string NameWithoutEmailAddress(string plainTextLine)
        {
            if (plainTextLine.Contains("<"))
                plainTextLine = plainTextLine.Substring(0, plainTextLine.IndexOf("<"));
            if (plainTextLine.Contains("&lt"))
                plainTextLine = plainTextLine.Substring(0, plainTextLine.IndexOf("&lt"));
            if (plainTextLine.Contains("["))
                plainTextLine = plainTextLine.Substring(0, plainTextLine.IndexOf("["));
            if (plainTextLine.Contains("@"))
                plainTextLine = NameWithoutUnbracketedEmailAddress(plainTextLine);
            plainTextLine = NameWithoutSingleQuotes(plainTextLine);
            return plainTextLine.Trim();
        }

        /// <summary>
        /// A single word containing "@" is returned whole, so a bare address stays visible.
        /// Otherwise the words before the first one with "@" are kept, which is empty when the
        /// first word has one.
        /// </summary>
        internal static string NameWithoutUnbracketedEmailAddress(string name)
        {
            name = name.Trim();
            if (name.Contains("@"))
            {
                StringBuilder sb = new StringBuilder();
                string[] words = name.Split(' ');
                if (words.Length == 1)
                    return name;
                foreach (var item in words)
                {
                    if (item.Contains("@"))
                        return sb.ToString().Trim();
                    sb.Append(item);
                    sb.Append(" ");
                }
            }
            return name;
        }

        /// <summary>
        /// Strips at most one quote from each end.
        /// </summary>
        internal static string NameWithoutSingleQuotes(string name)
        {
            name = name.Trim();
            if (name.StartsWith("'"))
                name = name.Substring(1);
            if (name.EndsWith("'"))
                name = name.Substring(0, name.Length - 1);
            return name;
        }

        /// <summary>
        /// Removes a three-character "On ", "El " or "Le " prefix. Only the first matching "wrote:"
        /// form is cut, with everything after it.
        /// </summary>
        internal static string LineWithLeadingOnAndTrailingWroteRemoved(string line)
        {
            line = line.Trim();
            if (line.StartsWith("On ") || line.StartsWith("El ") || line.StartsWith("Le "))
                line = line.Substring(3).Trim();
            if (line.Contains("wrote:"))                                       // English
                line = line.Substring(0, line.IndexOf("wrote:"));
            else if (line.Contains(" escribió:"))                              // Spanish
                line = line.Substring(0, line.IndexOf("escribió:"));
            else if (line.Contains("a écrit:"))                                // French
                line = line.Substring(0, line.IndexOf("a écrit:"));

            return line.Trim();
        }
        /// <summary>
        /// Entities are decoded or removed first, so an encoded "&lt;" still marks the start of an
        /// address. With showAll the cleaned names are joined as "Ann; Bob". Without it, only the
        /// first name is returned, followed by " ...". A list with no ';' is cleaned as one name.
        /// </summary>
        internal static string PersonOrPeople(string correspondents, bool showAll)
        {
            correspondents = correspondents.Replace("&lt;", "<");
            correspondents = correspondents.Replace("&gt;", ">");
            correspondents = correspondents.Replace("\"", "");
            // "&amp;" is removed rather than decoded to '&'.
            correspondents = correspondents.Replace("&amp;", "");
            correspondents = correspondents.Replace("quot;", "");
            if (correspondents.Contains(";"))
            {
                string[] names = correspondents.Split(new char[] { ';' });
                if (showAll)
                {
                    StringBuilder sb = new StringBuilder();
                    for (int i = 0; i < names.Length; i++)
                    {
                        sb.Append(" ");
                        sb.Append(NameWithoutEmailAddress(names[i]));
                        if (i < names.Length - 1)
                            sb.Append(";");
                    }
                    return sb.ToString().Trim();
                }
                return NameWithEllipsisAdded(names[0]);
            }
            return NameWithoutEmailAddress(correspondents);
        }

        /// <summary>
        /// If several words are month names, the last one wins. Every occurrence of it in the line
        /// is replaced, not just the word where it was found.
        /// </summary>
        internal static string TranslateMonth(string line)
        {
            string[] arrayLine = line.Split(new char[] { ' ' });
            string monthName = string.Empty;
            string translatedMonth = string.Empty;
            foreach (string word in arrayLine)
            {
                if (word.IsMonthName())
                {
                    monthName = word;
                    translatedMonth = word.Translate();
                }
            }
            if (monthName != string.Empty)
                line = line.Replace(monthName, translatedMonth);
            return line;
        }

        /// <summary>
        /// Marks that more recipients follow the one shown.
        /// </summary>
        internal static string NameWithEllipsisAdded(string name)
        {
            return NameWithoutEmailAddress(name) + " ...";
        }

        /// <summary>
        /// removes suffix from a number, if it is present to make it suitable for conversion to a number
        /// </summary>
        /// <param name="str">String</param>
        /// <returns>String with suffix removed or the original string</returns>
        internal static string NumberWithAlphaSuffixRemoved(string str)
        {
            string strNumber = String.Empty;
            // The German ordinal dot counts as a suffix too, so "9." in "9. September" is a day.
            if (str.EndsWith(".") && str.Substring(0, str.Length - 1).IsNumber())
                return str.Substring(0, str.Length - 1);
            // Example: "23rd" gives "23". A word like "north" is returned unchanged because "nor"
            // is not a number.
            if (str.EndsWith("st") || str.EndsWith("nd")
                || str.EndsWith("rd") || str.EndsWith("th"))
            {
                strNumber = str.Substring(0, str.Length - 2);
                if (str.Substring(0, str.Length - 2).IsNumber())
                    return strNumber;
            }
            return str;
        }

        /// <summary>
        /// determines whether string fits this patter e.g. 23rd
        /// </summary>
        /// <param name="str">String</param>
        /// <returns>Boolean</returns>
        internal static bool IsNumberWithAlphaSuffix(string str)
        {
            // Unlike the removal method, this does not accept the trailing-dot form.
            if (str.EndsWith("st") || str.EndsWith("nd")
                || str.EndsWith("rd") || str.EndsWith("th"))
            {
                if (str.Substring(0, str.Length - 2).IsNumber())
                    return true;
            }
            return false;
        }
    }
}
