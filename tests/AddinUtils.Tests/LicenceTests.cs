/*
 * Checks how the licence code treats a user without a licence. An empty permission value in the
 * registry leaves the user unlicensed, and a licence file holding plain text is rejected with a
 * format error without granting a licence.
 */
using System;
using System.IO;
using CyviTia.AddinUtils;
using Xunit;

namespace AddinUtils.Tests
{
    /// <summary>The licence as this unlicensed user meets it (the refused service is tried in ACal4.Tests).</summary>
    public class LicenceTests
    {
        public LicenceTests() { TestEnvironment.Ensure(); }

        [Fact]
        public void WithNoLicenceInTheRegistryOrAFileTheUserIsUnlicensed()
        {
            RegManager.Write("Permission", "");
            // IsLicenced is reset first so the assertion depends only on what the check itself
            // sets.
            Licence.IsLicenced = false;

            Licence.CheckforLocalRecordOfLicence();

            Assert.False(Licence.IsLicenced);
        }

        [Fact]
        public void AFileThatIsNotALicenceIsRefusedAndLeavesTheUserUnlicensed()
        {
            string file = Locations.AppDataFolderPath + @"\OAC.lic";
            File.WriteAllText(file, "Licensed to Test School until 2099");
            Licence.IsLicenced = false;
            try
            {
                Assert.ThrowsAny<FormatException>(() => Licence.GetLicenceDetailsFromFile());
                Assert.False(Licence.IsLicenced);
            }
            finally
            {
                // Deleting the file in finally keeps it away from later licence checks, even when
                // an assertion fails.
                File.Delete(file);
            }
        }
    }
}
