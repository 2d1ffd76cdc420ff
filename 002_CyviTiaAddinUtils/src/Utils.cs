using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Security.Principal;
using System.Text;
using System.Windows.Forms;

namespace CyviTia.AddinUtils
{
    /// <summary>
    /// General utility functions
    /// </summary>
    public static class Utils
    {
        /// <summary>
        /// Eight bytes per read so each chunk of both files can be compared as a single Int64
        /// instead of byte by byte.
        /// </summary>
        private const int BYTES_TO_READ = sizeof(Int64);

        /// <summary>
        /// Remove single quotes from beginning and end of string
        /// </summary>
        public static string StringWithsingleQuotesRemoved(string str)
        {
            // A one-character string "'" both starts and ends with a quote, so Substring(1, -1)
            // would throw; strings of two or more characters are safe.
            if (str.StartsWith("'") && str.EndsWith("'"))
            {
                return str.Substring(1, str.Length - 2);
            }
            return str;
        }

        /// <summary>
        /// Remove control characters from string
        /// </summary>
        public static string StringWithControlCharsRemoved(string str)
        {
            StringBuilder sb = new StringBuilder();
            foreach (char c in str)
            {
                // U+FFFD is the replacement character left by failed decoding; it is dropped along
                // with control characters.
                if (!char.IsControl(c) && c != '\uFFFD')
                {
                    sb.Append(c);
                }
            }
            return sb.ToString();
        }

        /// <summary>
        /// Check if an apostrophe exists in a search string
        /// If so, replace with two apostrophes as needed for SQL
        /// </summary>
        public static string CheckSearchStringForApostrophes(string str)
        {
            // Every single quote is doubled, so "O'Neil" becomes "O''Neil"; an already doubled
            // quote is doubled again.
            if (str.IndexOf("'") >= 0)
            {
                str = str.Replace("'", "''");
            }
            return str;
        }

        /// <summary>
        /// Get path from dialog box
        /// </summary>
        public static string GetPathFromDialogBox(string defaultExtension)
        {
            OpenFileDialog OFD = new OpenFileDialog()
            { DefaultExt = defaultExtension };
            // When the dialog is cancelled FileName stays empty, so callers get an empty string
            // rather than null.
            OFD.ShowDialog();

            return OFD.FileName;
        }

        /// <summary>
        /// Delete temporary folders and files in the AppData folder created before today
        /// </summary>
        public static void DeleteTempFoldersAndFilesOlderThanToday()
        {
            try
            {
                string dirPath = Locations.AppDataFolderPath;

                //Proceed if any folders exist and will not being currently used
                if (Directory.Exists(dirPath))
                {
                    DirectoryInfo dirInfo = new DirectoryInfo(dirPath);
                    foreach (DirectoryInfo diritem in dirInfo.GetDirectories())
                    {
                        // Some folders are used long term, and so not matching on creation date deleted properly - exclude
                        if (diritem.CreationTime.Date < DateTime.Today & diritem.Name != "Correspondence Data Files")
                        {
                            // Recursive delete removes the folder and everything inside it; one
                            // failure ends the whole sweep through the catch below.
                            diritem.Delete(true);
                        }
                    }

                    //Delete any files created before today
                    foreach (FileInfo file in dirInfo.GetFiles())
                    {
                        // Files directly in the AppData folder follow the same date rule as the
                        // folders, with no name exclusion.
                        if (file.CreationTime.Date < DateTime.Today)
                        {
                            file.Delete();
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Log.Error(ex, "");
            }
        }

        /// <summary>
        /// Remove illegal characters from filename
        /// </summary>
        public static string GetFilenameWithoutIllegalCharacters(string filename)
        {
            // A colon is swapped for a look-alike character before the split so the text keeps its
            // appearance instead of becoming an underscore.
            filename = filename.Replace(":", "꞉");
            // Each run of separators between invalid characters joins with "_", so "a?b" becomes
            // "a_b" and "a??b" becomes "a__b".
            return string.Join("_", filename.Split(Path.GetInvalidFileNameChars()));
        }

        /// <summary>
        /// Trim filename if too long 
        /// </summary>
        public static string GetAttachmentFilePathTrimmedIfTooLong(string path)
        {
            try
            {
                // Trimming applies only above 255 characters, and the result is the original path
                // cut down, not a cleaned one.
                if (path.Length > 255)
                {
                    Log.Record("AttachmentPath: " + path);
                    string legalPath = GetFilenameWithoutIllegalCharacters(path);
                    string ext = Path.GetExtension(path);
                    // For a ".pdf" path of 300 characters, i is 251, so 251 leading characters
                    // plus ".pdf" give exactly 255.
                    int i = 255 - ext.Length;        //0 based, preserve ext length
                    path = path.Substring(0, i) + ext;
                }
            }
            catch (Exception)
            {
                Log.Record("Exception. Path: " + path);
            }
            return path;
        }

        /// <summary>
        /// Compare files
        /// https://stackoverflow.com/questions/968935/compare-binary-files-in-c-sharp
        /// </summary>
        public static bool FilesAreEqual(FileInfo first, FileInfo second)
        {
            // Different lengths can never be equal, so the byte comparison is skipped.
            if (first.Length != second.Length)
            {
                return false;
            }

            // The same path compared with itself is equal without opening either file.
            if (string.Equals(first.FullName, second.FullName, StringComparison.OrdinalIgnoreCase))
            {
                return true;
            }

            // A 20-byte file needs Ceiling(20 / 8) = 3 reads; the last read fills only 4 bytes and
            // leaves the rest of each buffer from the previous read.
            int iterations = (int)Math.Ceiling((double)first.Length / BYTES_TO_READ);

            using (FileStream fs1 = first.OpenRead())
            using (FileStream fs2 = second.OpenRead())
            {
                byte[] one = new byte[BYTES_TO_READ];
                byte[] two = new byte[BYTES_TO_READ];

                for (int i = 0; i < iterations; i++)
                {
                    fs1.Read(one, 0, BYTES_TO_READ);
                    fs2.Read(two, 0, BYTES_TO_READ);

                    // Both buffers hold leftover bytes in the same positions on a short last read,
                    // so equal-length files still compare only the bytes actually read.
                    if (BitConverter.ToInt64(one, 0) != BitConverter.ToInt64(two, 0))
                    {
                        return false;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Check if user is administrator
        /// </summary>
        public static bool IsUserAdministrator()
        {
            try
            {
                //get the currently logged-in user
                WindowsIdentity user = WindowsIdentity.GetCurrent();
                WindowsPrincipal principal = new WindowsPrincipal(user);
                // Without elevation under UAC the administrator role usually reports false even
                // for members of the Administrators group.
                return principal.IsInRole(WindowsBuiltInRole.Administrator);
            }
            catch (UnauthorizedAccessException ex)
            {
                Log.Error(ex, "");
                return false;
            }
            catch (Exception ex)
            {
                Log.Error(ex, "");
                return false;
            }
        }

        /// <summary>
        /// Return date in regional format
        /// </summary>
        public static string DateTimeAsStringInLocalFormat(DateTime dt)
        {
            // "f" is the full date with short time pattern of the current culture, so output
            // changes with regional settings.
            return dt.ToString("f");
        }

        /// <summary>
        /// Convert list of int to string (of just the ints)
        /// </summary>
        public static string IntListAsString(List<int> intList)
        {
            StringBuilder idString = new StringBuilder();
            string result = string.Empty;

            // An empty list makes Substring get a length of -2, which throws; the catch logs it
            // and an empty string is returned.
            try
            {
                //Construct a string of all the student ids
                foreach (int item in intList)
                {
                    idString.Append(item.ToString());
                    idString.Append(", ");
                }

                result = idString.ToString();
                // For 1, 2, 3 the builder holds "1, 2, 3, " and cutting the last two characters
                // leaves "1, 2, 3".
                result = result.Substring(0, result.Length - 2);         //Remove " ,"
            }
            catch (Exception ex)
            {
                Log.Error(ex, "");
            }
            return result;
        }

        /// <summary>
        /// Supported image formats http://msdn.microsoft.com/en-gb/library/office/ff835832.aspx 
        /// </summary>
        public static bool FileIsAnImage(string fileName)
        {
            List<string> imageExtensions = new List<string> { ".JPG", ".JPE", ".BMP", ".GIF", ".PNG" };
            bool isAnImage = false;

            // The extension is compared in upper case, so ".png" and ".PNG" both match; ".jpeg" is
            // not in the list.
            if (imageExtensions.Contains(Path.GetExtension(fileName).ToUpperInvariant()))
            {
                isAnImage = true;
            }

            return isAnImage;
        }

        /// <summary>
        /// Remove the supplied security protocol
        /// Security Protocols for Office Add-ins https://docs.microsoft.com/en-us/office/dev/add-ins/testing/troubleshoot-development-errors#xhr-call-fails-when-using-tls-12-in-ie
        /// </summary>
        public static void RemoveSecurityProtocols()
        {
            // The setting is a comma separated list of SecurityProtocolType names, for example
            // "Ssl3, Tls"; a missing key gives null and does nothing.
            string[] list = System.Configuration.ConfigurationManager.AppSettings["SecurityProtocols.Remove"]?.Split(',').Select(o => o.Trim()).ToArray();

            if (list is null || list.Length == 0)
                return;

            foreach (var str in list)
            {
                // Names that fail to parse are skipped silently; parsing is case sensitive here.
                if (Enum.TryParse(str, out SecurityProtocolType proto))
                {
                    // Clearing the flag bits removes just those protocols from the process-wide
                    // setting and leaves the others as they were.
                    ServicePointManager.SecurityProtocol &= ~proto;
                }
            }
        }

        /// <summary>
        /// Add the supplied security protocol
        /// Security Protocols for Office Add-ins https://docs.microsoft.com/en-us/office/dev/add-ins/testing/troubleshoot-development-errors#xhr-call-fails-when-using-tls-12-in-ie
        /// </summary>
        public static void AddSecurityProtocols()
        {
            string[] list = System.Configuration.ConfigurationManager.AppSettings["SecurityProtocols.Add"]?.Split(',').Select(o => o.Trim()).ToArray();

            if (list is null || list.Length == 0)
                return;

            foreach (var str in list)
            {
                if (Enum.TryParse(str, out SecurityProtocolType proto))
                {
                    // Setting the flag bits adds protocols to the process-wide setting; it affects
                    // every later connection in the process.
                    ServicePointManager.SecurityProtocol |= proto;
                }
            }
        }

        /// <summary>
        /// If folder does not exist create it
        /// </summary>
        public static void CreateFolderIfItDoesNotExist(string pathname)
        {
            // CreateDirectory also builds any missing parent folders.
            if (!Directory.Exists(pathname))
            {
                Directory.CreateDirectory(pathname);
            }
        }
    }
}
