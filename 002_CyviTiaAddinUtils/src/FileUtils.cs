/*
 * Reads and writes whole text files, with wrappers that build the path under
 * Locations.AppDataFolderPath. Errors are shown in a message box instead of being thrown, so
 * callers never see an exception and a failed read simply returns an empty string.
 */
using System;
using System.Text;
using Outlook = Microsoft.Office.Interop.Outlook;

using System.IO;
using System.Windows.Forms;

namespace CyviTia.AddinUtils
{
    public static class FileUtils
    {
        static FileUtils() { }
        
        public static void SaveTextFileToAppData(string name, string text)
        {
 	        SaveTextFile(Locations.AppDataFolderPath + "\\" + name, text);
        }

       /// <summary>
       /// FileMode.Create creates the file or truncates an existing one, so the text replaces any
       /// earlier contents. The Seek to the end therefore lands at position 0.
       /// </summary>
       public static void SaveTextFile(string name, string text)
        {
            try
            {
                StreamWriter sw = new StreamWriter(new FileStream(name, FileMode.Create, FileAccess.Write));

                sw.BaseStream.Seek(0, SeekOrigin.End);

                sw.Write(text);

                sw.Flush();
                sw.Close();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());
            }
        }

        public static string ReadHTMLFromAppData(string fileName)
        {
            // Adds ".html" itself, so fileName must be passed without an extension.
            return ReadTextFile(Locations.AppDataFolderPath + "\\" + fileName + ".html");
        }

        public static string ReadTextFile(string path)
        {
            string text = string.Empty;

            try
            {
                using (StreamReader sr = new StreamReader(path, Encoding.UTF8))
                {
                    text = sr.ReadToEnd();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString(), "Error");
            }
            // Empty when the file could not be read as well as when it is empty; callers cannot
            // tell these apart.
            return text;
        }
    }
}
