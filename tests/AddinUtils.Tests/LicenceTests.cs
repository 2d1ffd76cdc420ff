using System;
using System.IO;
using CyviTia.AddinUtils;
using CyviTia.AddinUtils.Encryption;
using Xunit;

namespace AddinUtils.Tests
{
    public class LicenceTests
    {
        public LicenceTests() { TestEnvironment.Ensure(); }

        // A licence as the licence service words it: state:?:expiry:ACal message:PJ1 message:customer:user,
        // encrypted as Licence stores it (the pass phrase is this copy's placeholder).
        private static void WriteLicenceFile(string licence)
        {
            string encrypted = new clsEncryption(clsEncryption.Provider.Rijndael, true)
                .Encrypt(new Data(licence), new Data("<ENCRYPTION-PASSPHRASE>")).Base64;
            File.WriteAllText(Locations.AppDataFolderPath + @"\OAC.lic", encrypted);
        }

        [Fact]
        public void LicenceFileIsReadParsedStoredAndFoundAgainInTheRegistry()
        {
            WriteLicenceFile("T:1:2099-12-31:Licensed to Test School:PJ1 text:12:34");
            Licence.IsLicenced = false;

            Licence.GetLicenceDetailsFromFile();

            Assert.True(Licence.IsLicenced);
            Assert.Equal(new DateTime(2099, 12, 31), Licence.ExpiryDate);
            Assert.Equal("Licensed to Test School", Licence.LicenceMessage);
            Assert.Equal(12, Licence.CustomerID);
            Assert.False(File.Exists(Locations.AppDataFolderPath + @"\OAC.lic"));
            Assert.NotEqual("", RegManager.Read("Permission"));

            // Next start-up: the licence comes back from the encrypted registry value.
            Licence.IsLicenced = false;
            Licence.ExpiryDate = DateTime.MinValue;
            Licence.CheckforLocalRecordOfLicence();

            Assert.True(Licence.IsLicenced);
            Assert.Equal(new DateTime(2099, 12, 31), Licence.ExpiryDate);
        }

        [Theory]
        [InlineData("T:1:2000-01-31:Licensed to Test School:x:1:2")]   // expired
        [InlineData("F:1:2099-12-31:Not licensed:x:1:2")]              // refused
        [InlineData("T:1:")]                                           // no expiry date
        public void ExpiredOrRefusedLicenceLeavesTheUserUnlicensed(string licence)
        {
            WriteLicenceFile(licence);
            Licence.IsLicenced = true;

            Licence.GetLicenceDetailsFromFile();

            Assert.False(Licence.IsLicenced);
        }
    }
}
