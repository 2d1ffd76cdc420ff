/*
 * Extension and helper methods for cleaning and classifying the text of message header lines. They
 * test words for integers, times, years, months and image file extensions, cut strings at a
 * marker, and strip newlines, quotes and date fragments. Several are thin wrappers that forward to
 * DateUtils, MessageUtils or Utils. The only shared state is the ImageFileExtensions array: Init
 * fills it, and the three extension-lookup methods call Init themselves when it is still null.
 * IsImageFileName keeps its own separate list.
 */
using System;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace CyviTia.AddinUtils
{
    public static class StringExtensions
    {
        #region variables
        private static string[] ImageFileExtensions;
        #endregion
        #region methods


        public static void Init()
        {
            // The array order decides which extension is found first by the lookup methods below.
            ImageFileExtensions = new string[5] { ".bmp", ".png", ".jpg", "jpeg", ".gif"};
        }
        public static bool IsInteger(this string s)
        {
            // The regex accepts digits only, with at most one leading minus sign. For example,
            // "42" and "-7" pass, while "+7", "4.2" and "" fail.
            Regex regex = new Regex(@"^-[0-9]+$|^[0-9]+$");
            if (regex.Match(s).Success)
                return true;
            else
                return false;
        }
        public static bool IsNumber(this string str)
        {
            if (str.All(char.IsDigit))
            {
                return true;
            }
            else
            {
                return false;
            }
        }

        public static bool IsNumberWithSlashSeparater(this string str)
        {
            // Slashes are removed before the digit test, so a date such as "23/08/17" becomes
            // "230817" and passes.
            if (IsNumber(str.Replace("/", "")))
            {
                return true;
            }
            else
            {
                return false;
            }
        }
        public static bool IsNumberWithColonSeparater(this string str)
        {

            if (str == ":")
            {
                // string : on its own isn't a number with colon separater.  e.g. 5:25.126 PM - second times with a dot separater made 5 into a number with colon separater
                // and :126 a number with colon.  Which resulted in em being truncted.
                return false;
            }
            else if (IsInteger(str.Replace(":", "").Trim()))
            {
                return true;
            }

            else
            {
                return false;
            }
        }

        public static bool ContainsmonthName(this string str)
        {
            string[] strs = str.Split(new char[] { ' ' });
            foreach (string chars in strs)
            {
                if (DateUtils.IsMonthName(chars))
                {
                    return true;
                }
            }
            return false;
        }
        public static bool ContainsYear(this string str)
        {
           
            

            // Text with no space returns false, even when it is itself a four-digit number such as
            // "2017".
            if(str.Contains(" "))
            {
                string[] chars1 = str.Split(new char[] { ' ' });
                foreach (string chars in chars1)
                {
                    if (chars.IsFourDigitNumber())
                    {
                        return true;
                    }
                }
                return false;
            }
            else
            {
                  return false;
            }
        }

        public static bool IsFourDigitNumber(this string word)
        {
            bool IsNumber = false;
            if (word.Length == 4)
            {
                IsNumber = true;
                foreach (char chr in word)
                {
                    if (!Char.IsDigit(chr))
                        IsNumber = false;
                }
            }
            return IsNumber;
        }
        public static bool IsThreeDigitNumber(this string word)
        {
            bool IsNumber = false;
            if (word.Length == 3)
            {
                IsNumber = true;
                foreach (char chr in word)
                {
                    if (!Char.IsDigit(chr))
                        IsNumber = false;
                }
            }
            return IsNumber;
        }
        public static bool ContainsMonthName(this string str)
        {
            string[] strs = str.Split(new char[] { ' ' });
            foreach (string chars in strs)
            {
                if (DateUtils.IsMonthName(chars))
                {
                    return true;
                }
            }
            return false;
        }
        public static bool IsAMorPM(this string str)
        {
            if (str == "AM")
            {
                return true;
            }
            else if (str == "PM")
            {
                return true;
            }
            return false;
        }
        public static bool ContainsTime(this string str)
        {
            // The pattern is not anchored, so a word only needs to contain a time. For example,
            // "(10:30)" and "10:30:15," both match.
            string pattern = @"([01]?[0-9]|2[0-3]):[0-5][0-9](:[0-5][0-9])?";

            string[] chars = str.Trim().Split(new char[] { ' ' });
            foreach (string c in chars)
            {
                if (Regex.Match(c, pattern).Success)
                {
                    return true;

                }

            }
            return false;
        }
        public static bool ContainsImageFileExtension(this string str)
        {
            if(ImageFileExtensions == null)
            {
                Init();
            }

            foreach (string c in ImageFileExtensions)
            {
                if (str.ToLower().Contains(c))
                {
                    return true;
                }
            }

            return false;
        }

        public static int IndexOfImageFileExtension(this string str)
        {
            if (ImageFileExtensions == null)
            {
                Init();
            }

            foreach (string c in ImageFileExtensions)
            {
                if (str.ToLower().Contains(c))
                {
                    // Both the test and the index use the lower-cased text, so ".JPG" is found.
                    // When nothing matches, the result is -1.
                    return str.ToLower().IndexOf(c);
                }
            }

            return -1;
        }

        public static int IndexOfEndOfImageFileName(this string str)
        {
            if (ImageFileExtensions == null)
            {
                Init();
            }
            foreach (string imgFile in ImageFileExtensions)
            {
                if (str.ToLower().Contains(imgFile))
                {
                    // The result is the index just past the extension. For example, "pic.png here"
                    // gives 3 + 4 = 7, and Substring(0, 7) is "pic.png". With no match the result
                    // is 0, not -1.
                    return str.ToLower().IndexOf(imgFile) + imgFile.Length;
                }
            }
            return 0;
        }
        public static string TrimmedToStartOfGivenCharacters(this string line, string chars)
        {
            if (line.Contains(chars))
            {
                // The result keeps the marker itself. For example, "abc:def" with ":" gives
                // ":def". The method below does the same thing.
                line = line.Substring(line.IndexOf(chars));
            }
            return line;
        }
         public static string TrimmedOfTextFromGivenCharacters(this string line, string chars)
        {
            if (line.Contains(chars))
            {
                // This cuts at the first occurrence and drops the marker. For example, "abc:def"
                // with ":" gives "abc".
                line = line.Substring(0, line.IndexOf(chars));
            }
            return line;
        }
        public static string TrimmedFromStartOfGivenCharacters(this string line, string chars)
        {
            if (line.Contains(chars))
            {
                line = line.Substring(line.IndexOf(chars));
            }
            return line;
        }
        public static string TrimmedFromEndOfGivenCharacters(this string line, string chars)
        {
            if (line.Contains(chars))
            {
                // This keeps the text up to and including the first marker. For example, "abc:def"
                // with ":" gives "abc:".
                line = line.Substring(0, line.IndexOf(chars)+chars.Length);
            }
            return line;
        }
        public static string CharctersAndSpacesOnly(this string str)
        {
            StringBuilder sb = new StringBuilder();

            foreach (Char c in str)
            {
                // Letters, digits and whitespace are kept; punctuation is dropped. For example,
                // "O'Neil, J." gives "ONeil J".
                if (Char.IsLetterOrDigit(c) || Char.IsWhiteSpace(c))
                {
                    sb.Append(c);
                }
            }

            return sb.ToString().Trim();
        }
        public static string RemoveNewLineCharacters(this string element)
        {
            if (element.Contains(Environment.NewLine))
            {
                element = element.Replace(Environment.NewLine, "");
                // The recursion handles pairs that a single Replace creates. For example,
                // "\r\r\n\n" becomes "\r\n" after one pass and "" after the next.
                element = element.RemoveNewLineCharacters();
            }
            return element;
        }

        public static string RemoveDoubleNewLineCharacters(this string element)
        {
            if (element.Contains(Environment.NewLine + Environment.NewLine))
            {
                element = element.Replace(Environment.NewLine + Environment.NewLine, Environment.NewLine);
                // Replace does not overlap matches, so three newlines become two, and the
                // recursive call then brings them down to one.
                element = element.RemoveDoubleNewLineCharacters();
            }
            return element;
        }
        public static string RemoveSlashes(this string element)
        {
            element = element.Replace(@"\", "");
            element = element.Replace(@"/", "");
            return element;
        }


        public static string TrimToAtOrSpace(this string name)
        {
            if (!string.IsNullOrEmpty(name) && name.Contains(" "))
            {
                // Only a space is used as a cut point. For example, "Ann Lee" gives "Ann". A null
                // or empty name is returned unchanged.
                name = name.Substring(0, name.IndexOf(" "));
            }

            return name;
        }

        /// <summary>
        /// Returns the first line of a multi-lien message, ensuring that the message is plain txt, which is a precoundition choek for the search for embedded new line characters.
        /// </summary>
        /// <param name="multiLineMessage"></param>
        /// <returns></returns>
        public static string FirstLine(this string multiLineMessage)
        {
            if (string.IsNullOrEmpty(multiLineMessage)) return string.Empty;

            multiLineMessage = Mail.PlainText(multiLineMessage);
            string firstLine = string.Empty;

            if (multiLineMessage.Contains(Environment.NewLine))
            {
                // Only this branch trims. Single-line text is returned exactly as Mail.PlainText
                // produced it.
                firstLine = multiLineMessage.Substring(0, multiLineMessage.IndexOf(Environment.NewLine)).Trim();
            }
            else
            {
                firstLine = multiLineMessage;
            }
            return firstLine;
        }

        public static string TrailingColonRemoved(this string str)
        {
            str = str.Trim();
            if (str.EndsWith(":"))
            {
                str = str.Substring(0, str.Length - 1);
            }
            return str;
        }
        /// <summary>
        /// "am" and "pm" are removed only as a word or after a number, so "Pamela" stays. Kept
        /// words are joined with a trailing space.
        /// </summary>
        public static string WithNumbersMonthsAndDayNamesRemoved(this string str)
        {
            str = str.Replace(",", "");
            // The \b boundaries keep letters in the middle of a word. For example, "10:30pm"
            // becomes "10:30" and "5PM" becomes "5", while "Pamela" stays as it is.
            str = Regex.Replace(str, @"\b(\d*)(AM|PM|am|pm)\b", "$1");
            str = str.Replace("a.m.", "");
            str = str.Replace("p.m.", "");
            string[] strs = str.Split(new char[] { ' ' });
            StringBuilder sb = new StringBuilder();
            for (int i = 0; i < strs.Length; i++)
            {
                strs[i] = strs[i].Trim();

                // A word is kept only when every test is false. Empty pieces, which come from
                // consecutive spaces, are always dropped, because IsNumberWithSlashSeparater is
                // true for "". For example, "Monday 5 March at 10:30 Ann Lee" gives "Ann Lee ".
                if ((strs[i].IsInteger() == false)
                        && (DateUtils.IsMonthName(strs[i]) == false)
                        && (MessageUtils.IsNumberWithAlphaSuffix(strs[i]) == false)
                        && (strs[i] != "at")
                        && (strs[i].IsNumberWithColonSeparater()==false)
                        && (strs[i].IsNumberWithSlashSeparater() == false)
                        && (DateUtils.IsDayName(strs[i])==false))
                {
                    sb.Append(strs[i]);
                    sb.Append(" ");
                }
            }
            return sb.ToString();
        }
        public static string WithLeadingAndTrainingQuotesRemoved(this string line)
        {
            char c = '"';
            string squote = c.ToString();
            line = line.Trim();
            if (line.StartsWith(squote))
            {
                line = line.Substring(1);
            }
            if (line.EndsWith(squote))
            {
                line = line.Substring(0, line.Length - 1); //to remove whatever character it is...
            }
            if (line.StartsWith(squote) || line.EndsWith(squote))
            {
                // Each pass removes at most one quote at each end after trimming, and the
                // recursion repeats this. For example, "\"\"Ann\"\"" comes out as "Ann".
                line = line.WithLeadingAndTrainingQuotesRemoved();
            }
            return line;
        }
        public static string WithNewLineReturnRemoved(this string line)
        {
            if (line.Contains("\r"))
            {
                line = line.Replace("\r", "");
            }
            if (line.Contains("\n"))
            {
                line = line.Replace("\n", "");
            }
            return line;
        }

        public static int CountOf(this string subject, char c)
        {
            // Splitting gives one more piece than there are separators. For example, "a[b[c"
            // splits into three pieces, so the count is 2.
            return subject.Split(c).Length - 1;
        }

        public static bool ContainsMultipleBackets(this string subject)
        {
            int quoteBrackets = subject.CountOf('[');
            int angleBrackets = subject.CountOf('<');
            int normalBrackets = subject.CountOf('(');
            // Only opening characters are counted, across all three kinds together. For example,
            // "(x) [y]" counts 2 and returns true, while a single "(x)" returns false.
            if (normalBrackets + quoteBrackets + angleBrackets > 1)
            {
                return true;
            }
            else
            {
                return false;
            }
        }
        public static string TextWithinFirstSetOfBrackets(this string line)
        {
            if (line.Contains("\""))
            {
                int indexOfFirstBracket = line.IndexOf('"');
                // Despite the name, the delimiters are double quotes. For example, 'Room "B12"
                // east' returns "B12". With fewer than two quotes the result is empty.
                int indexOfBracketAfterThat = line.Substring(indexOfFirstBracket + 1).IndexOf('"');
                if (indexOfBracketAfterThat >= 0)
                {
                    string roomCode = line.Substring(indexOfFirstBracket + 1, indexOfBracketAfterThat);
                    return roomCode;
                }
            }
            return string.Empty;
        }

        public static bool IsImageFileName(this string line)
        {
            if (line.ToLower().Contains(".gif"))
            {
                return true;
            }
            if (line.ToLower().Contains(".bmp"))
            {
                return true;
            }
            if (line.ToLower().Contains(".jpg"))
            {
                return true;
            }
            if (line.ToLower().Contains(".jpeg"))
            {
                return true;
            }
            if (line.ToLower().Contains(".png"))
            {
                return true;
            }
            return false;
        }

        public static bool IsMonthName(this string word)
        {
            return DateUtils.IsMonthName(word);
        }

        public static string Translate(this string word)
        {
            return DateUtils.Translate(word);
        }

        public static bool LineContainsFromOrEquivalent(this string line)
        {
            return MessageUtils.LineContainsFromOrEquivalent(line);
        }

        public static bool LineContainsItemInList(this string line, System.Collections.Generic.List<string> list)
        {
            return MessageUtils.LineContainsItemInList(line, list);
        }

        public static string IntListAsString(this System.Collections.Generic.List<int> intList)
        {
            return Utils.IntListAsString(intList);
        }
        #endregion
    }
}
