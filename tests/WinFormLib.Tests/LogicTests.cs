/*
 * Checks the naming, colour, text and date rules of ACalCategories and ACalUtils. The constructor
 * installs a fresh dataset with one Settings row as ACalData.BasicData, which the category-name
 * expectations depend on: the year comes from LastSelectedYearName and the term word from
 * TermTerm. Only the last test uses Outlook: it builds a new Application after pointing its store
 * at a temporary folder through ACAL_OUTLOOK_STORE, adds categories to that session, and reads
 * back what remains.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using CyviTia.AddinUtils;
using CyviTia.ACalWinFormLib.Data;
using CyviTia.ACalWinFormLib.Logic;
using CyviTia.ACalWinFormLib.Logic.Exchange;
using Xunit;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace WinFormLib.Tests
{
    /// <summary>The rules of ACalCategories and ACalUtils: year names, category names, colours, text.</summary>
    public class LogicTests
    {
        /// <summary>The data is set up for the year "2025-2026", with "Semester" as the word for term.</summary>
        public LogicTests()
        {
            var ds = new ACalDataset();
            var s = ds.Settings.NewSettingsRow();
            s.DayTerm = "Day"; s.WeekTerm = "Week"; s.TermTerm = "Semester"; s.LastSelectedYearName = "2025-2026";
            ds.Settings.AddSettingsRow(s);
            // A new dataset per test keeps settings changed in one test from reaching another.
            ACalData.BasicData = ds;
        }

        [Fact]
        public void YearNameComesFromTheStartDate()
        {
            Assert.Equal("2023-2024", ACalUtils.AcYearLongNameFromDate(new DateTime(2023, 9, 4)));
            // One date early and one late in the calendar year are both expected to name the year
            // that starts in their own calendar year.
            Assert.Equal("2026-2027", ACalUtils.AcYearLongNameFromDate(new DateTime(2026, 1, 20)));
        }

        [Fact]
        public void CategoryNamesEndWithTheSelectedYear()
        {
            // A name ending in a space gets the year appended.
            Assert.Equal("Maths 2025-2026", ACalCategories.CategoryCheckedWithYearAdded("Maths "));
            // A name already ending in the year is left as it is, so the year is not doubled.
            Assert.Equal("Maths 2025-2026", ACalCategories.CategoryCheckedWithYearAdded("Maths 2025-2026"));
            // 004 names the timetable category as ACalStrings.MyTimetable followed by the year name.
            Assert.Equal(ACalStrings.MyTimetable + "2025-2026", ACalCategories.MyTimetableCategoryName());
            Assert.Equal("Events 2025-2026", ACalCategories.EventsCategoryName());
            Assert.Equal("Days 2025-2026", ACalCategories.DaysCategoryName());
            // The term-dates category takes its first word from TermTerm, here Semester, rather
            // than a fixed word.
            Assert.Equal("Semester dates 2025-2026", ACalCategories.TermDatesCategoryName());
        }

        /// <summary>
        /// A quoted None and an empty string both map to no colour, in both the Outlook and the
        /// Exchange enum.
        /// </summary>
        [Theory]
        [InlineData("Red", Outlook.OlCategoryColor.olCategoryColorRed, CategoryColor.Red)]
        [InlineData("DarkBlue", Outlook.OlCategoryColor.olCategoryColorDarkBlue, CategoryColor.DarkBlue)]
        [InlineData("\"None\"", Outlook.OlCategoryColor.olCategoryColorNone, CategoryColor.None)]
        [InlineData("", Outlook.OlCategoryColor.olCategoryColorNone, CategoryColor.None)]
        public void ColourNameGivesTheOutlookAndExchangeColour(string name, Outlook.OlCategoryColor outlook, CategoryColor exchange)
        {
            Assert.Equal(outlook, ACalCategories.OlCategoryColorFromName(name));
            Assert.Equal(exchange, ACalCategories.ExchangeCategoryColorFromName(name));
        }

        [Fact]
        public void EveryListedColourHasAColourAndTheRotationNeverGivesNone()
        {
            var list = ACalCategories.OutlookCategoriesColoursList();
            Assert.Equal("\"None\"", list[0]);
            // The list holds the quoted None first and then 25 colour names, each of which must
            // map to a real .NET colour rather than Transparent.
            Assert.Equal(26, list.Count);
            Assert.All(list.Skip(1), n => Assert.NotEqual(Color.Transparent, ACalCategories.ColorFromName(n)));
            // Thirty calls exceed the 25 real colours, so the rotation must wrap around and still
            // skip None.
            for (int i = 0; i < 30; i++)
            {
                Assert.Contains(ACalCategories.NextColourName(), list.Skip(1));
            }
            // A .Net colour name is read as that colour; "None" and unknown names give no colour.
            Assert.Equal(Color.Coral, ACalCategories.ColorFromName("Coral"));
            Assert.Equal(Color.Transparent, ACalCategories.ColorFromName("\"None\""));
            Assert.Equal(Color.Transparent, ACalCategories.ColorFromName("NoSuchColour"));
        }

        [Fact]
        public void ContrastingColourIsBlackOnLightAndWhiteOnDark()
        {
            // Yellow is light and gets black text; DarkBlue is dark and gets white.
            Assert.Equal(Color.Black, ACalUtils.ContrastingColor(ACalCategories.ColorFromName("Yellow")));
            Assert.Equal(Color.White, ACalUtils.ContrastingColor(ACalCategories.ColorFromName("DarkBlue")));
        }

        [Fact]
        public void TypedAndImportedTextIsCleaned()
        {
            // Commas, semicolons, the apostrophe and the trailing tab are removed, while the
            // spaces between words stay.
            Assert.Equal("Maths Set 1 Year 7s", ACalUtils.RemoveSpecialCharacters("Maths, Set 1; Year 7's\t"));
            // CleanString works both as an extension and as a static call; here it drops a
            // byte-order mark and a trailing line break.
            Assert.Equal("Email", "\uFEFFEmail\r\n".CleanString());
            Assert.Equal("a b", ACalUtils.CleanString("  a b "));
        }

        /// <summary>
        /// Three or four digits split into hours and the last two digits as minutes, a dot also
        /// works as the split, and two digits alone are whole hours: 1415 gives 14:15 and 14 gives
        /// 14:00.
        /// </summary>
        [Theory]
        [InlineData("930", 9, 30)]
        [InlineData("9.30", 9, 30)]
        [InlineData("14", 14, 0)]
        [InlineData("1415", 14, 15)]
        public void ShortTimesAreReadAsTimes(string typed, int hours, int minutes)
        {
            // FormatStringAsDate returns text, so it is parsed back to compare only the time of
            // day.
            DateTime dt = DateTime.Parse(ACalUtils.FormatStringAsDate(typed));
            Assert.Equal(new TimeSpan(hours, minutes, 0), dt.TimeOfDay);
        }

        [Fact]
        public void TextThatIsNoTimeIsLeftAsItIs()
        {
            Assert.Equal("soon", ACalUtils.FormatStringAsDate("soon"));
            // 2599 would be 25 hours and 99 minutes, which is no time, so it comes back unchanged.
            Assert.Equal("2599", ACalUtils.FormatStringAsDate("2599"));
        }

        [Fact]
        public void DateRangeIncludesBothEndDaysWhateverTheTime()
        {
            var from = new DateTime(2025, 9, 1, 12, 0, 0);
            var to = new DateTime(2025, 9, 30);
            // The range starts at noon, yet 8:00 on that first day counts as inside.
            Assert.True(ACalUtils.DateIsWithinDateRange(new DateTime(2025, 9, 1, 8, 0, 0), from, to));
            // The end value is midnight, yet the afternoon of that last day still counts as
            // inside.
            Assert.True(ACalUtils.DateIsWithinDateRange(new DateTime(2025, 9, 30, 15, 0, 0), from, to));
            Assert.False(ACalUtils.DateIsWithinDateRange(new DateTime(2025, 10, 1), from, to));
        }

        [Fact]
        public void MainCategoryAndDeletingAYearsCategoriesInOutlook()
        {
            string store = Path.Combine(Path.GetTempPath(), "acal-logic-" + Guid.NewGuid().ToString("N"));
            Environment.SetEnvironmentVariable("ACAL_OUTLOOK_STORE", store);
            var app = new Outlook.Application();
            Info.OutlookApplication = app;

            Outlook.AppointmentItem appt = app.CreateItem(Outlook.OlItemType.olAppointmentItem);
            appt.Categories = "Maths 2025-2026, My Timetable 2025-2026";
            // When the timetable category is present, it is chosen over a subject category listed
            // before it.
            Assert.Equal("My Timetable 2025-2026", ACalCategories.MainCategory(appt));
            appt.Categories = "Trip 2025-2026, Exams";
            // Without a timetable category, the year-tagged category listed first is expected, not
            // the one without a year.
            Assert.Equal("Trip 2025-2026", ACalCategories.MainCategory(appt));

            foreach (string name in new[] { "Maths 2024-2025", "Events 2024-2025", "Maths 2025-2026", "Holiday" })
            {
                app.Session.Categories.Add(name, Outlook.OlCategoryColor.olCategoryColorRed);
            }
            // Only categories whose names end in the given year go; the other year's category and
            // one without a year stay.
            ACalCategories.DeleteCategoriesForYear("2024-2025");
            var left = app.Session.Categories.Cast<Outlook.Category>().Select(c => c.Name).ToList();
            Assert.DoesNotContain("Maths 2024-2025", left);
            Assert.DoesNotContain("Events 2024-2025", left);
            Assert.Contains("Maths 2025-2026", left);
            Assert.Contains("Holiday", left);
        }
    }
}
