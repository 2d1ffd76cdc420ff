using System;
using System.Collections.Generic;
using System.Drawing;
using CyviTia.ACalWinFormLib.Data;
using CyviTia.ACalWinFormLib.Logic.Exchange;
using CyviTia.AddinUtils;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace CyviTia.ACalWinFormLib.Logic
{
    /// <summary>
    /// Names and colours of the categories ACal gives its appointments. A category name is the
    /// label followed by the selected year's name, e.g. "My Timetable 2023-2024", so each year has
    /// its own categories. Colours are kept as names, one for each of Outlook's category colours;
    /// "\"None\"" is the entry for no colour.
    /// </summary>
    public static class ACalCategories
    {
        /// <summary>
        /// The colour names, in the order of Outlook's category colours; each value is the number
        /// of the Outlook colour.
        /// </summary>
        public enum ColourName
        {
            None,
            Red,
            Orange,
            Peach,
            Yellow,
            Green,
            Teal,
            Olive,
            Blue,
            Purple,
            Maroon,
            Steel,
            DarkSteel,
            Gray,
            DarkGray,
            Black,
            DarkRed,
            DarkOrange,
            DarkPeach,
            DarkYellow,
            DarkGreen,
            DarkTeal,
            DarkOlive,
            DarkBlue,
            DarkPurple,
            DarkMaroon
        }

        /// <summary>
        /// The colour shown for each colour name, indexed by its value.
        /// </summary>
        private static readonly Color[] colours =
        {
            Color.Transparent,
            Color.FromArgb(231, 76, 76),
            Color.FromArgb(245, 150, 70),
            Color.FromArgb(250, 200, 150),
            Color.FromArgb(252, 235, 100),
            Color.FromArgb(90, 190, 90),
            Color.FromArgb(80, 190, 180),
            Color.FromArgb(165, 180, 100),
            Color.FromArgb(90, 140, 230),
            Color.FromArgb(160, 110, 210),
            Color.FromArgb(200, 90, 130),
            Color.FromArgb(150, 170, 190),
            Color.FromArgb(90, 110, 130),
            Color.FromArgb(170, 170, 170),
            Color.FromArgb(100, 100, 100),
            Color.FromArgb(40, 40, 40),
            Color.FromArgb(160, 30, 30),
            Color.FromArgb(190, 90, 20),
            Color.FromArgb(170, 110, 60),
            Color.FromArgb(175, 150, 20),
            Color.FromArgb(30, 110, 40),
            Color.FromArgb(20, 110, 100),
            Color.FromArgb(90, 100, 40),
            Color.FromArgb(30, 60, 150),
            Color.FromArgb(90, 40, 140),
            Color.FromArgb(120, 30, 70)
        };

        public const string NoColour = "\"None\"";

        /// <summary>
        /// Position in the rotation of colours handed out to new categories; shared by every
        /// caller for the life of the add-in.
        /// </summary>
        private static int lastColourGiven = (int)ColourName.None;

        #region colours

        /// <summary>
        /// The next colour in the rotation; None is never given.
        /// </summary>
        public static ColourName NextColor()
        {
            lastColourGiven++;
            if (lastColourGiven >= colours.Length)
            {
                lastColourGiven = (int)ColourName.Red;
            }
            return (ColourName)lastColourGiven;
        }

        public static string NextColourName()
        {
            return NextColor().ToString();
        }

        /// <summary>
        /// The choices of a colour column: "None" in quotes, then every colour name.
        /// </summary>
        public static List<string> OutlookCategoriesColoursList()
        {
            List<string> list = new List<string> { NoColour };
            for (int i = (int)ColourName.Red; i < colours.Length; i++)
            {
                list.Add(((ColourName)i).ToString());
            }
            return list;
        }

        /// <summary>
        /// The colour of a colour name. A name outside the list is read as a .Net colour name;
        /// "None", an empty or an unknown name give Transparent.
        /// </summary>
        public static Color ColorFromName(string name)
        {
            ColourName colourName = ColourNameFromName(name);
            if (colourName != ColourName.None)
            {
                return colours[(int)colourName];
            }
            if (!string.IsNullOrEmpty(name))
            {
                Color netColour = Color.FromName(name.Trim());
                if (netColour.IsKnownColor)
                {
                    return netColour;
                }
            }
            return Color.Transparent;
        }

        public static Outlook.OlCategoryColor OlCategoryColorFromName(string name)
        {
            return (Outlook.OlCategoryColor)(int)ColourNameFromName(name);
        }

        /// <summary>
        /// Exchange numbers its category colours from 0 for Outlook's first colour, and -1 is no
        /// colour.
        /// </summary>
        public static CategoryColor ExchangeCategoryColorFromName(string name)
        {
            return (CategoryColor)((int)ColourNameFromName(name) - 1);
        }

        private static ColourName ColourNameFromName(string name)
        {
            if (string.IsNullOrEmpty(name))
            {
                return ColourName.None;
            }
            string trimmed = name.Trim().Trim('"').Replace(" ", string.Empty);
            ColourName colourName;
            if (!int.TryParse(trimmed, out _) && Enum.TryParse(trimmed, true, out colourName))
            {
                return colourName;
            }
            return ColourName.None;
        }

        #endregion

        #region names

        /// <summary>
        /// The name of the year the data is set up for, as it ends each category name.
        /// </summary>
        private static string YearName()
        {
            if (ACalData.BasicData.Settings.Count > 0)
            {
                return ACalData.BasicData.Settings[0]["LastSelectedYearName"] as string ?? string.Empty;
            }
            return string.Empty;
        }

        public static string TermDatesCategoryName()
        {
            // The term word is read afresh each time; ACalStrings.TermDates keeps the word of
            // the data first loaded.
            return ACalStrings.GetTermDatesString() + YearName();
        }

        public static string EventsCategoryName()
        {
            return ACalStrings.Events + YearName();
        }

        public static string MyTimetableCategoryName()
        {
            return ACalStrings.MyTimetable + YearName();
        }

        public static string DaysCategoryName()
        {
            return ACalStrings.Days + YearName();
        }

        /// <summary>
        /// The category name ending with the year's name: "Maths" becomes "Maths 2023-2024",
        /// and a name that already ends with it is kept as it is.
        /// </summary>
        public static string CategoryCheckedWithYearAdded(string category)
        {
            string yearName = YearName();
            if (string.IsNullOrEmpty(category) || string.IsNullOrEmpty(yearName))
            {
                return category;
            }
            string trimmed = category.Trim();
            if (trimmed.EndsWith(yearName))
            {
                return trimmed;
            }
            return trimmed + " " + yearName;
        }

        /// <summary>
        /// The category an appointment was made under: of its categories, the ACal one it was
        /// made with (My Timetable, Events, term dates or Days), otherwise the first.
        /// </summary>
        public static string MainCategory(Outlook.AppointmentItem appointment)
        {
            string categories = appointment.Categories;
            if (string.IsNullOrEmpty(categories))
            {
                return string.Empty;
            }
            string[] parts = categories.Split(',');
            string[] basicNames = { MyTimetableCategoryName(), EventsCategoryName(), TermDatesCategoryName(), DaysCategoryName() };
            foreach (string part in parts)
            {
                foreach (string basicName in basicNames)
                {
                    if (part.Trim() == basicName.Trim())
                    {
                        return part.Trim();
                    }
                }
            }
            return parts[0].Trim();
        }

        /// <summary>
        /// Removes from Outlook's category list every category of the year, i.e. those whose
        /// names end with the year's display name.
        /// </summary>
        public static void DeleteCategoriesForYear(string yearDisplayName)
        {
            if (string.IsNullOrEmpty(yearDisplayName))
            {
                return;
            }
            Outlook.Categories categories = null;
            try
            {
                categories = Info.OutlookApplication.Session.Categories;
                for (int i = categories.Count; i >= 1; i--)
                {
                    Outlook.Category category = categories[i];
                    string name = category.Name;
                    ComObjects.ReleaseComObject(category);
                    if (name.EndsWith(" " + yearDisplayName))
                    {
                        categories.Remove(name);
                    }
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex, string.Empty, yearDisplayName);
            }
            finally
            {
                if (categories != null)
                {
                    ComObjects.ReleaseComObject(categories);
                }
            }
        }

        #endregion
    }
}
