/*
 * Raises errors through the error handler and the logger, then reads today's log file to check
 * that each call form wrote its context, parameter and message lines. The constructor prepares the
 * test environment before each test.
 */
using System;
using System.IO;
using CyviTia.AddinUtils;
using Xunit;

namespace AddinUtils.Tests
{
    public class ErrorHandlingTests
    {
        public ErrorHandlingTests() { TestEnvironment.Ensure(); }

        [Fact]
        public void HandleAndErrorTakeOneToThreeArgumentsAsTheOtherPartsCallThem()
        {
            // A printing error is logged without a dialog, so every form reaches the log.
            var ex = new InvalidOperationException("There was an error when printing started. " + Guid.NewGuid());

            ErrorHandler.Handle(ex);
            ErrorHandler.Handle(ex, "Printing the day view");
            ErrorHandler.Handle(ex, parameters: "Folder: Calendar");   // VB: Handle(ex, , "Folder: Calendar")
            Log.Error(new ApplicationException("Settings unreadable " + Guid.NewGuid()), "Reading settings");

            string log = File.ReadAllText(Log.TodaysLogPath());
            Assert.Contains("Context: Printing the day view", log);
            Assert.Contains("Parameters: Folder: Calendar", log);
            Assert.Contains("Context: Reading settings", log);
            // The message ends in a fresh GUID, so only this run's entries match. The test expects
            // each of the three Handle calls to write it once followed by a space. The Log.Error
            // message is different and so is not counted.
            Assert.Equal(3, CountOf(log, ex.Message + " "));
        }

        private static int CountOf(string text, string part)
        {
            int count = 0;
            // Each search restarts one character past the last hit, so overlapping copies are also
            // counted. No match gives zero.
            for (int i = text.IndexOf(part); i >= 0; i = text.IndexOf(part, i + 1)) { count++; }
            return count;
        }
    }
}
