/*
 * Stores settings as string values under Software\<company name>\<lower-cased product code> in the
 * registry. The hive is chosen per call by UseLocalMachine. Write creates the key path as needed,
 * while Read returns an empty string whenever a key or value is missing or an error occurs. The
 * typed helpers turn that empty string into per-type defaults. Export dumps every value under the
 * current-user key to a text file in the log folder as name:kind:value lines. Import reads that
 * same file and writes each value back through Write, always as a string.
 */
using Microsoft.Win32;
using System;
using System.IO;
using System.Text;

namespace CyviTia.AddinUtils
{
    public static class RegManager
    {
        /// <summary>
        /// These are value names stored under the application key, not separate registry keys.
        /// </summary>
        public const string RegKeyEmailAddress = "EmailAddress";    
        public const string RegKeyShowCreditsInFooter = "ShowCreditsInFooter";
        public const string RegKeyDisableVersionChecking = "ProhibitVersionChecking";

        public static string RegKeyProhibitEmailMonitoring;
        public static string RegKeyLastVersionNumberFromWeb;
        public static string RegKeyUserCompanyName;
        public static string RegKeyFormTop;
        public static string RegKeyFormLeft;
        public static string RegKeyFormHeight;
        public static string RegKeyFormWidth;
        public static string RegKeyFormWindowState;
        public static string RegKeyNag5HasBeenShown;
        public static string RegKeyNag10HasBeenShown;
        public static string RegKeyNag15HasBeenShown;
        public static string RegKeyShowWelcomeForm;
        public static string RegKeyVersion;
        public static string RegKeyVersionDetailsHaveBeenRecordedOnWeb;
        public static string RegKeyEvalsUsed;

        static RegManager()
        {
            RegKeyProhibitEmailMonitoring = "ProhibitEmailMonitoring";
            RegKeyLastVersionNumberFromWeb = "LastVersionNumberFromWeb";
            RegKeyUserCompanyName = "UserCompanyName";
            RegKeyFormTop = "KeyFormTop";
            RegKeyFormLeft = "FormLeft";
            RegKeyFormHeight = "FormHeight";
            RegKeyFormWidth = "FormWidth";
            RegKeyFormWindowState = "FormWindowState";
            RegKeyNag5HasBeenShown = "Nag5HasBeenShown";
            RegKeyNag10HasBeenShown = "Nag10HasBeenShown";
            RegKeyNag15HasBeenShown = "Nag15HasBeenShown";
            RegKeyShowWelcomeForm = "ShowWelcomeForm";
            RegKeyVersion = "Version";
            RegKeyVersionDetailsHaveBeenRecordedOnWeb = "VersionDetailsHaveBeenRecordedOnWeb";
            RegKeyEvalsUsed = "EvalsUsed";
           
        }


        /// <summary>
        /// The hive is chosen again on every Read and Write call. Only one specific user email
        /// domain switches to HKEY_LOCAL_MACHINE; every other domain uses HKEY_CURRENT_USER.
        /// </summary>
        private static bool UseLocalMachine()
        {
            // For testing so that folders and settings can be exported

            if (Info.UsersEmailDomain == "testpartnerfirm.example")
            {
                return true;
            }
            else
            {
                return false;
            }
        }
        public static void Write(string Key, string Value)
        {
            try
            {
                RegistryKey softwareKey;
                //create a registry key entry in Software folder of HKEY_LOCAL_MACHINE or HKEY_CURRENT_USER
                if (UseLocalMachine()) 
                {

                    // Writing under HKEY_LOCAL_MACHINE normally needs administrator rights. A
                    // denied open or write throws, and the exception is passed to the handler
                    // below instead of reaching the caller.
                    softwareKey = Registry.LocalMachine.OpenSubKey("Software", true);
                        
                    
                }
                else
                {
                    softwareKey = Registry.CurrentUser.OpenSubKey("Software", true);
                }

                // CreateSubKey opens the key if it exists and creates it if not. So the first
                // Write builds the company and product path, and later writes reuse it.
                using (RegistryKey companyKey = softwareKey.CreateSubKey(Info.CompanyName))
                {

                    // The product code is lower-cased here and in Read, so both methods reach the
                    // same key however Info.ProductCode is capitalised.
                    RegistryKey appKey = companyKey.CreateSubKey(Info.ProductCode.ToLower());
                    //set the keys value...
                    if (Value != null)
                    {
                        // SetValue with a string stores it as a registry string value. A null
                        // Value skips this, but the company and product keys are still created.
                        appKey.SetValue(Key, Value);
                    }
                    appKey.Close();
                    companyKey.Close();
                }
                softwareKey.Close();

            }
            catch (Exception exc)
            {
                ErrorHandler.Handle(exc, "", "Key: " + Key + " Value: " + Value);
            }
        }


        public static string Read(string Key)
        {
            RegistryKey retKey;
            string returnValue = string.Empty;
            string FullValueName = string.Empty;
            try
            {
                if (UseLocalMachine()) 
                {

                    retKey = Registry.LocalMachine.OpenSubKey("Software", true);
                }
                else
                {
                    retKey = Registry.CurrentUser.OpenSubKey("Software", true);
                }
               

                // FullValueName is extended as each level opens. The error message therefore shows
                // the deepest key reached before the failure.
                FullValueName = retKey.Name;
                // The hive chosen above is used to name the key in logs and for the lookup itself.
                using (retKey)
                {



                    RegistryKey companyKey = null;
                    RegistryKey appKey = null;

                    //Fine Company of Software installed...
                    companyKey = retKey.OpenSubKey(Info.CompanyName);

                    // A missing company or product key is not an error. The method simply returns
                    // the initial empty string.
                    if (companyKey != null)
                    {
                        FullValueName = companyKey.Name;
                        appKey = companyKey.OpenSubKey(Info.ProductCode.ToLower());

                        if (appKey != null)
                        {
                            // Concatenating the RegistryKey calls its ToString, which gives the
                            // key's full path. An example result is
                            // HKEY_CURRENT_USER\Software\<company>\<product>\EmailAddress.
                            FullValueName = appKey + @"\" + Key;
                            //read value....
                            if (appKey.GetValue(Key) == null)
                            {
                                returnValue = string.Empty;
                            }
                            else
                            {
                                // Values that are not strings are converted with ToString. For
                                // example, a DWORD 5 is returned as "5".
                                returnValue = appKey.GetValue(Key).ToString();
                            }
                            appKey.Close();
                        }
                        companyKey.Close();
                    }

                    retKey.Close();
                }

                return returnValue;





            }
            catch (Exception exc)
            {
                ErrorHandler.Handle(exc, "", "Key: " + FullValueName + "  Value: " + returnValue);
                // A failure returns the same empty string as a missing value, so callers cannot
                // tell the two apart.
                return string.Empty;
            }
        }

        public static void ExportUsersSoftwareSettings()
        {
            RegistryKey softwareKey;

            // Export always reads HKEY_CURRENT_USER, whichever hive UseLocalMachine would pick.
            softwareKey = Registry.CurrentUser.OpenSubKey("Software", true);


            using (RegistryKey companyKey = softwareKey.CreateSubKey(Info.CompanyName))
            {

                RegistryKey appKey = companyKey.CreateSubKey(Info.ProductCode.ToLower());

                StringBuilder sb = new StringBuilder();
                // Import reads from this same path, so the two methods form a round trip.
                string fileName = Locations.LogFolderPath + @"\" + Info.ProductCode + "RegSettings.txt";
                foreach (string valueName in appKey.GetValueNames())
                {
                    string valueKind = appKey.GetValueKind(valueName).ToString();
                    string value = appKey.GetValue(valueName).ToString();

                    // Each line has the form name:kind:value, for example "FormWidth:String:800".
                    // A colon inside the value is kept, because import splits each line into at
                    // most three parts.
                    sb.AppendLine(valueName + ":" + valueKind + ":" + value);
                }

                try
                {
                    Log.Record("Exporting Settings to " + fileName);
                    File.WriteAllText(fileName, sb.ToString());
                }
                catch(Exception exc)
                {
                    Log.Error(exc, "ExportingUserSoftwareSettings", "", false);
                }

                appKey.Close();
                companyKey.Close();
            }
            softwareKey.Close();

        }

        public static void ImportUserSoftwareSettings()
        {
            Log.Record("Importing registry backup settings");
            string regKeysAndValuesSplit = string.Empty;

            try
            {
                string filePath = Locations.LogFolderPath + @"\" + Info.ProductCode + "RegSettings.txt";
                if (File.Exists(filePath))
                {
                    string[] regKeysAndValues = File.ReadAllLines(filePath);

                    if (regKeysAndValues.Length > 0)
                    {
                        regKeysAndValuesSplit = regKeysAndValues.ToString();
                        Log.Record(regKeysAndValuesSplit);
                        foreach (string keyVal in regKeysAndValues)
                        {
                            // With a limit of three, the split keeps colons inside the value. For
                            // example, "FormTop:String:12:30" gives "FormTop", "String" and
                            // "12:30".
                            string[] keyNameValue = keyVal.Split(new char[] { ':' }, 3);
                            if (keyNameValue.Length > 1)
                            {
                                Log.Record("About to write " + keyNameValue[0] + ": " + keyNameValue[2]);
                            }
                            else
                            {
                                Log.Record("About to write " + keyNameValue.ToString());
                            }
                            // The middle part, the value kind, is only logged. Every value is
                            // written back through Write as a string, whatever kind it was
                            // exported as.
                            RegManager.Write(keyNameValue[0], keyNameValue[2]);
                        }
                    }
                }
                else
                {
                    Log.Record("Reg file not found at " + filePath);
                }
            }
            catch (Exception exc)
            {
                Log.Error(exc, "", "Entries: " + regKeysAndValuesSplit, false);
            }
        }

        

        public static bool CheckingForNewVersionIsEnabled()
        {
            
            // Only a stored "true", ignoring case and surrounding spaces, disables checking. A
            // missing or unreadable value leaves checking on.
            if (RegManager.Read(RegKeyDisableVersionChecking).Trim().ToLower() == true.ToString().ToLower())
            {
                return false;
            }
            else
            {
                return true;
            }
        }
        public static bool BooleanFromRegValue(string regKey)
        {
            bool returnValue = false;
            string value = Read(regKey);

            // An empty result means the value is missing or unreadable. The listed PfTOptions keys
            // then default to true, and every other key defaults to false.
            if (string.IsNullOrEmpty(value))
            {
                if (regKey == PfTOptions.RegKeyShowPageHeader ||
                    regKey == PfTOptions.RegKeyShowEmbeddedImages ||
                    regKey == PfTOptions.RegKeyProcessAppendedMessages ||
                    regKey == PfTOptions.RegKeyAddUTFCodingToHead ||
                    regKey == PfTOptions.RegKeyShowHeaderNumber ||
                    regKey == PfTOptions.RegKeyShowHeaderWord ||
                    regKey == PfTOptions.RegKeyCheckForDuplicatesBeforeAddingMessage ||
                    regKey == PfTOptions.RegKeyRemoveDivs)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
            else
            {
                // A stored value counts as true only if it equals "true", ignoring case. Any other
                // non-empty text, such as "yes" or "1", gives false.
                if (value.ToLower() == true.ToString().ToLower())
                {
                    returnValue = true;
                }
            }

            return returnValue;

        }

        public static string StringFromRegValue(string regKey)
        {
            string value = Read(regKey);

            if (string.IsNullOrEmpty(value))
            {
                return string.Empty;
            }
            else
            {
                return value;
            }
        }

        public static int IntFromRegValue(string regKey)
        {
            string value = Read(regKey);

            try
            {
                if (string.IsNullOrEmpty(value))
                {
                    return 0;
                }
                else
                {
                    // Convert.ToInt32 accepts only whole numbers. For example, "12" gives 12,
                    // while "12.5" or "abc" throws, is reported, and gives 0, the same result as a
                    // missing value.
                    return Convert.ToInt32(value);
                }
            }
            catch (Exception exc)
            {
                ErrorHandler.Handle(exc, "regkey: " + regKey, "value: " + value);
                return 0;
            }
        }

    }
}
