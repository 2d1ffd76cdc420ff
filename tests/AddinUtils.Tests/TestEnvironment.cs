using System;
using System.IO;
using CyviTia.AddinUtils;
using Microsoft.Win32;

namespace AddinUtils.Tests
{
    /// <summary>
    /// Sets up, once, what AddinUtils.Init would: the product identity, and a new user's application data
    /// folder of its own (on this machine $XDG_CONFIG_HOME), where the default data folder is made, so the
    /// tests neither read nor write the user's real ACal data.
    /// </summary>
    internal static class TestEnvironment
    {
        internal static readonly string DataFolder = Path.Combine(Path.GetTempPath(), "AddinUtilsTests-" + Guid.NewGuid().ToString("N"));

        static TestEnvironment()
        {
            Environment.SetEnvironmentVariable("ACAL_OUTLOOK_STORE", Path.Combine(DataFolder, "OutlookStore"));
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(DataFolder, "AppData"));
            Info.ProductCode = "ACal";
            Info.ProductName = "ACal";
            Info.CompanyName = "CyviTiaTests";
            Info.ProductVersion = new Version(4, 0);
            Info.UsersSMTPAddress = "teacher@school.example";
            Registry.CurrentUser.CreateSubKey("Software").Close();
            Locations.Init();
        }

        internal static void Ensure() { }
    }
}
