/*
 * Recognises and normalises date words in free text written in several languages. Init fills the
 * static month, day and time-zone tables and the am/pm marker list, and must run before any other
 * member, because every lookup reads those fields directly. IsMonthName, IsDayName and IsTimeZone
 * test one word against a table. Translate maps a month or day word to its English name, and
 * TrimmedAfterAMorPM cuts a line at the first am/pm marker it contains. SortableDateString works
 * the other way, formatting a DateTime as a year-first string whose hour/minute separator comes
 * from PfTOptions.
 */
using System;
using System.Collections.Generic;
using System.Text;

namespace CyviTia.AddinUtils
{
    public static class DateUtils
    {
        /// <summary>
        /// Maps month names and abbreviations in English, French, Spanish and German to an English
        /// month name. Keys are exact and case-sensitive, so 'Jan.' and 'Jan' are separate entries
        /// and 'jan.' is not found.
        /// </summary>
        private static IDictionary<string, string> monthNames;
        /// <summary>
        /// Maps day names and their short forms to an English day name. IsDayName reads it, and
        /// Translate falls back to it when the month lookup finds nothing.
        /// </summary>
        private static IDictionary<string, string> dayNames;
        /// <summary>
        /// Keyed by time-zone abbreviation; IsTimeZone tests only the keys.
        /// </summary>
        private static IDictionary<string, string> timeZones;
        /// <summary>
        /// Time markers with surrounding spaces or a trailing comma, scanned in insertion order by
        /// TrimmedAfterAMorPM.
        /// </summary>
        private static List<string> amORpm;
        public enum Lanuages { NotKnown, English, French, German, Spanish };
        public static Lanuages EmailLanguages;
        /// <summary>
        /// Creates every table anew, so calling it again does not trip duplicate-key errors. Until
        /// it has run, the lookup methods meet null fields and throw; Translate catches and logs
        /// that case.
        /// </summary>
        public static void Init()
        {
            // Dictionary.Add throws on an existing key, so each new month key must differ,
            // case-sensitively, from every key the four language helpers add. German 'Mai' and
            // French 'mai' coexist only because they differ in case.
            monthNames = new Dictionary<string, string>();
            AddEnglishMonthNames();
            AddFrenchMonthNames();
            AddSpenishMonthNames();
            AdGermanMonthNames();

            // Day keys from all four languages share one table, so a repeated key such as a second
            // 'Sa' would make Init throw partway through filling the tables.
            dayNames = new Dictionary<string, string>();
            AddEnglishDayNames();
            AddFrenchDayNames();
            AddGermanDayNames();
            AddSpanishDayNames();

            amORpm = new List<string>();
            // Each marker has a leading space and a trailing space or comma. A time written as
            // '10am', or a line ending in ' pm' with nothing after it, matches none of them.
            amORpm.Add(" am ");
            amORpm.Add(" AM ");
            amORpm.Add(" am, ");
            amORpm.Add(" AM, ");
            amORpm.Add(" pm ");
            amORpm.Add(" PM ");
            amORpm.Add(" pm, ");
            amORpm.Add(" PM, ");

            timeZones = new Dictionary<string, string>();
            AddTimeZones();
        }

        private static void AddTimeZones()
        {
            timeZones.Add("EST", "Eastern Standard Time");
            timeZones.Add("PST", "Pacifc Standard Time");
            timeZones.Add("HST", "Hawaii Standard Time");
            timeZones.Add("AKST", "Alaska Standard Time");
            timeZones.Add("MST", "Mountain Standard Time");
            timeZones.Add("CST", "Central Standard Time");
        }

        private static void AddSpanishDayNames()
        {
            dayNames.Add("domingo", "Sunday");     //domingo - Sunday
            dayNames.Add("lunes", "Monday");       //lunes - Monday
            dayNames.Add("martes", "Tuesday");    //martes - Tuesday
            dayNames.Add("miércoles", "Wednesday");  //miércoles - Wednesday
            dayNames.Add("jueves", "Thursday");     //jueves - Thursday
            dayNames.Add("viernes", "Friday");     //viernes - Friday
            dayNames.Add("sábado", "Saturday");     //sábado - Saturday

            dayNames.Add("Lu", "Monday");     //Lu - Monday
            dayNames.Add("Ma", "Tuesday");   //Ma - Tuesday
            dayNames.Add("Ju", "Thursday");    //Ju - Thursday
            dayNames.Add("Vi", "Friday");    //Vi - Friday

        }

        private static void AddGermanDayNames()
        {
            dayNames.Add("Sonntag", "Sunday");   //Sonntag - Sunday
            dayNames.Add("Montag", "Monday");    //Montag - Monday
            dayNames.Add("Dienstag", "Tuesday");  //Dienstag - Tuesday
            dayNames.Add("Mittwoch", "Wednesday");//Mittwoch - Wednesday
            dayNames.Add("Donnerstag", "Thursday"); //Donnerstag - Thursday
            dayNames.Add("Freitag", "Friday");   //Freitag - Friday
            dayNames.Add("Samstag", "Saturday");   //Samstag - Saturday

            dayNames.Add("Son", "Sunday");   //Son - Sunday
            dayNames.Add("Mo", "Monday");   // Mo - Monday
            dayNames.Add("Di", "Tuesday");   // Di - Tuesday
            dayNames.Add("Mi", "Wednesday"); // Mi - Wednesday 
            dayNames.Add("Do", "Thursday");   //Do - Thursday
            dayNames.Add("Fr", "Friday");   //Fr - Friday
            dayNames.Add("Sa", "Saturday");   //Sa - Samstag, Saturday
       }

        private static void AddFrenchDayNames()
        {
            dayNames.Add("dimanche", "Sunday");   //dimanche - Sunday
            dayNames.Add("lundi", "Monday");    //lundi - Monday
            dayNames.Add("mardi", "Tuesday");    //mardi - Tuesday
            dayNames.Add("mercredi", "Wednesday");//mercredi - Wednesday
            dayNames.Add("jeudi", "Thursday");    //jeudi - Thursday
            dayNames.Add("vendredi", "Friday");   //vendredi - Friday
            dayNames.Add("samedi", "Saturday");   //samedi - Saturday

            // Abbreviated French days keep their trailing dot. 'mar.' is also in monthNames as
            // March, and Translate consults months first, so Translate("mar.") returns "March"
            // while IsDayName("mar.") is still true.
            dayNames.Add("dim.", "Sunday");   //dim. - Sunday
            dayNames.Add("lun.", "Monday");    //lun. - Monday
            dayNames.Add("mar.", "Tuesday");    //mar. - Tuesday
            dayNames.Add("mer.", "Wednesday");//mer. - Wednesday
            dayNames.Add("jeu.", "Thursday");    //jeu. - Thursday
            dayNames.Add("ven.", "Friday");   //ven. - Friday
            dayNames.Add("sam.", "Saturday");   //sam. - Saturday
       }
        
        private static void AddEnglishDayNames()
        {
            dayNames.Add("Sunday", "Sunday");   //Sunday - Sunday
            dayNames.Add("Sun", "Sunday");
            dayNames.Add("Monday", "Monday");    //Monday - Monday
            dayNames.Add("Mon", "Monday");
            dayNames.Add("Tuesday", "Tuesday");    //Tuesday - Tuesday
            dayNames.Add("Tues", "Tuesday");
            dayNames.Add("Tue", "Tuesday");
            dayNames.Add("Wednesday", "Wednesday");//Wednesday - Wednesday
            dayNames.Add("Wed", "Wednesday");
            dayNames.Add("Thursday", "Thursday");    //Thursday - Thursday
            dayNames.Add("Thurs", "Thursday");
            dayNames.Add("Thur", "Thursday");
            dayNames.Add("Thu", "Thursday");
            dayNames.Add("Friday", "Friday");   //Friday - Friday
            dayNames.Add("Fri", "Friday");
            dayNames.Add("Saturday", "Saturday");   //Saturday - Saturday
            dayNames.Add("Sat", "Saturday");
        }

        private static void AdGermanMonthNames()
        {
            monthNames.Add("Januar", "January");
            monthNames.Add("Jän.", "January");
            monthNames.Add("Februar", "February");
            monthNames.Add("März", "March");
            monthNames.Add("Mai", "May");
            monthNames.Add("Juni", "June");
            monthNames.Add("Juli", "July");
            monthNames.Add("Juil.", "July");
            monthNames.Add("Sept.", "September");
            monthNames.Add("Oktober", "October");
            monthNames.Add("Okt.", "October");
            monthNames.Add("Dez.", "December");
        }

        private static void AddSpenishMonthNames()
        {
            monthNames.Add("enero", "January");     //enero - January
            monthNames.Add("ene.", "January");
            monthNames.Add("ene", "January");
            monthNames.Add("febrero", "February");    //febrero - February
            monthNames.Add("feb.", "February");
            monthNames.Add("feb", "February");
            monthNames.Add("marzo", "March");       //marzo - March
            monthNames.Add("abril", "April");       //abril - April
            monthNames.Add("abr.", "April");
            monthNames.Add("abr", "April");
            monthNames.Add("mayo", "May");         //mayo - May
            monthNames.Add("junio", "June");        //junio - June
            monthNames.Add("jun.", "June");
            monthNames.Add("jun", "June");
            monthNames.Add("julio", "July");        //julio - July
            monthNames.Add("jul.", "July");
            monthNames.Add("jul", "July");
            monthNames.Add("agosto", "August");      //agosto - August
            monthNames.Add("septiembre", "September"); //septiembre - September
            monthNames.Add("set.", "September");
            monthNames.Add("set", "September");
            monthNames.Add("octubre", "October");     //octubre - October
            monthNames.Add("oct", "October");
            monthNames.Add("noviembre", "November");  //noviembre - November
            monthNames.Add("nov", "November");
            monthNames.Add("diciembre", "December");  //diciembre - December
            monthNames.Add("dic.", "December");
            monthNames.Add("dic", "December");
        }

        private static void AddFrenchMonthNames()
        {
            monthNames.Add("janvier", "January");     //janvier - January
            monthNames.Add("janv.", "January"); 
            monthNames.Add("février", "February");     //février - February
            monthNames.Add("févr.", "February");
            monthNames.Add("mars", "March");         //mars - March
            monthNames.Add("mar.", "March");
            monthNames.Add("avril", "April");        //avril - April
            monthNames.Add("avr.", "April");
            monthNames.Add("mai", "May");          //mai - May
            monthNames.Add("juin", "June");        //juin - June
            monthNames.Add("juillet", "July");       //juillet - July
            monthNames.Add("juil.", "July");
            monthNames.Add("août", "August");        //août - August
            monthNames.Add("septembre", "September"); //septembre - September
            monthNames.Add("sept.", "September"); 
            monthNames.Add("octobre", "October");     //octobre - October
            monthNames.Add("oct.", "October"); 
            monthNames.Add("novembre", "November");  //novembre - November
            monthNames.Add("nov.", "November"); 
            monthNames.Add("décembre", "December");  //décembre - December
            monthNames.Add("déc.", "December");
        }

        private static void AddEnglishMonthNames()
        {
            monthNames.Add("January", "January");
            monthNames.Add("Jan.", "January");         
            monthNames.Add("Jan", "January");
            monthNames.Add("February", "February");
            monthNames.Add("Feb.", "February");
            monthNames.Add("Feb", "February");
            monthNames.Add("March", "March");
            monthNames.Add("Mar.", "Mar");
            monthNames.Add("Mar", "Mar");
            monthNames.Add("April", "April");
            monthNames.Add("Apr.", "April");
            monthNames.Add("Apr", "April");
            monthNames.Add("May", "May");
            monthNames.Add("June", "June");
            monthNames.Add("Jun.", "June");
            monthNames.Add("Jun", "June");
            monthNames.Add("July", "July");
            monthNames.Add("Jul.", "July");
            monthNames.Add("Jul", "July");
            monthNames.Add("August", "August");
            monthNames.Add("Aug.", "August");
            monthNames.Add("Aug", "August");
            monthNames.Add("September", "September");
            // 'Sept' without a dot is a separate key from German 'Sept.' and French 'sept.'; the
            // dot and the case keep all three distinct.
            monthNames.Add("Sept", "September");
            monthNames.Add("Sep.", "September");
            monthNames.Add("Sep", "September");
            monthNames.Add("October", "October");
            monthNames.Add("Oct.", "October");
            monthNames.Add("Oct", "October");
            monthNames.Add("November", "November");
            monthNames.Add("Nov.", "November");
            monthNames.Add("Nov", "November");
            monthNames.Add("December", "December");
            monthNames.Add("Dec.", "December");
            monthNames.Add("Dec", "December");
        }

        /// <summary>
        /// Exact, case-sensitive key test. A null word makes ContainsKey throw
        /// ArgumentNullException, and nothing here catches it.
        /// </summary>
        public static bool IsMonthName(string word)
        {
            if(monthNames.ContainsKey(word))
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Matches only the exact upper-case abbreviations in timeZones, e.g. 'EST' but not 'est'
        /// or 'EDT'.
        /// </summary>
        public static bool IsTimeZone(string word)
        {
            if (timeZones.ContainsKey(word))
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Short forms such as 'Mo' or 'dim.' also return true, so any key in dayNames counts as a
        /// day name.
        /// </summary>
        public static bool IsDayName(string word)
        {
            if (dayNames.ContainsKey(word))
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Returns the English month or day name for a word. Months are tried first and days only
        /// when the month lookup yields nothing. A word in neither table comes back as null or
        /// empty, not as the input.
        /// </summary>
        public static string Translate(string word)
        {
            string translatedWord = string.Empty;
            try
            {
                // TryGetValue overwrites translatedWord and sets it to null on a miss. Any
                // exception, such as a null word or a table Init has not built, is logged and
                // swallowed so the method still returns.
                monthNames.TryGetValue(word, out translatedWord);
            }
            catch (Exception ex)
            {
                Log.Error(ex, "Key:" + word, "", false);
            }
            // Tests for null as well as empty because a month miss leaves null rather than the
            // initial empty string.
            if (string.IsNullOrEmpty(translatedWord))
            {
                try
                {
                    dayNames.TryGetValue(word, out translatedWord);
                }
                catch (Exception ex)
                {
                    Log.Error(ex, "Key:" + word, "", false);
                }
            }
            return translatedWord;
        }

        /// <summary>
        /// Acts only on the first marker, in list order, that the line contains; the remaining
        /// markers are not checked. A null line throws.
        /// </summary>
        public static string TrimmedAfterAMorPM(string line)
        {
            foreach (string marker in amORpm)
            {
                if (line.Contains(marker))
                {
                    line = line.TrimmedFromEndOfGivenCharacters(marker);
                    // After the marker-based cut, the result is trimmed of whitespace and loses at
                    // most one trailing comma, so a remainder such as '10:30,' becomes '10:30'.
                    line = line.Trim();
                    if (line.EndsWith(","))
                    {
                        line = line.Substring(0, line.Length - 1);
                    }  
                    return line;
                }
            }
            // When no marker is found, the line is returned exactly as given, with no trimming.
            return line;
        }

        /// <summary>
        /// Builds the date, a space, the 24-hour hour, an optional separator and the minutes, with
        /// no seconds. For 1 Jan 2011 14:05 with the colon option, useDateSeparator true gives
        /// '2011-01-01 14:05' and false gives '20110101 14:05'.
        /// </summary>
        public static string SortableDateString(DateTime dt, bool useDateSeparator)
        {
            StringBuilder sb = new StringBuilder();
            if(useDateSeparator)
            {
                // with hyphens  2011-01-01
                sb.Append(dt.ToString("yyyy-MM-dd"));
            }else
            {
                // without hypen   20110101
                sb.Append(dt.ToString("yyyyMMdd"));
            }
            sb.Append(" ");
            sb.Append(dt.ToString("HH"));
            // The four checks are independent ifs. When SelectedTimeFormat equals none of the four
            // constants, no separator is written and 14:05 comes out as '1405'.
            if (PfTOptions.SelectedTimeFormat == PfTOptions.TimeFormatSeparatorColon)
            {
                sb.Append(":");
            }
            if (PfTOptions.SelectedTimeFormat == PfTOptions.TimeFormatSeparatorHyphen)
            {
                sb.Append("-");
            }
            if (PfTOptions.SelectedTimeFormat == PfTOptions.TimeFormatSeparatorPoint)
            {
                sb.Append(".");
            }
            if (PfTOptions.SelectedTimeFormat == PfTOptions.TimeFormatSeparatorSpace)
            {
                sb.Append(" ");
            }
            // Lower-case 'mm' is minutes in .NET custom formats; upper-case 'MM', used in the date
            // part, is the month.
            sb.Append(dt.ToString("mm"));
            return sb.ToString();
       }

    }
}
