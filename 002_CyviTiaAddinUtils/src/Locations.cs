/*
 * Works out and creates the folders the add-in keeps its data in: a root data folder taken from a
 * registry value or built under the roaming application data folder, a Logs subfolder, a Temp
 * folder for correspondence that has no name yet, and one folder per named correspondence. Init
 * sets the shared static root, and most path methods append to it, so they give useful results
 * only after Init has run. A separate flow lets the user pick an output folder, either confirming
 * the saved option or using a folder dialog, and then offers to send the files already in it to
 * the Recycle Bin.
 */
namespace CyviTia.AddinUtils
{
  using System;
  using System.Collections.Generic;
  using System.IO;
  using System.Linq;
  using System.Text;
  using System.Windows.Forms;
  using Microsoft.VisualBasic.FileIO;

  public static class Locations
  {
    #region Declarations
    /// <summary>
    /// Set by UserHasSelectedOutputFolder; an empty string means the user cancelled the folder
    /// dialog.
    /// </summary>
    internal static string UserSelectedOutputFolderPath = string.Empty;
    internal static string UserSelectedOutputFolderPathAndName = string.Empty;

    /// <summary>
    /// Root folder for all correspondence data. GetWindowsAppDataFolderBase and
    /// GetWindowsAppDataFolder also write working values into it before Init stores the final
    /// result.
    /// </summary>
    private static string _appDataFolderPath;
    /// <summary>
    /// Cached by GetLogFolder on first use, so the Logs path is built only once.
    /// </summary>
    private static string _logFolderPath;

    /// <summary>
    /// Starts true and is set back to true by every DeleteTempFolder call.
    /// </summary>
    public static bool UseTempFolder;
    #endregion Declarations

    #region Constructor
    static Locations()
    {
      UseTempFolder = true;
    }
    #endregion Constructor

    /// <summary>
    /// The root is resolved first. GetLogFolder then resolves it again because _logFolderPath is
    /// still empty, so the registry read and folder creation run twice here.
    /// </summary>
    public static void Init()
    {
      _appDataFolderPath = GetWindowsAppDataFolder();
      _logFolderPath = GetLogFolder();
    }

    #region Public methods

    public static string GetWindowsMyDocumentsFolder()
    {
      string folderPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal);
      // If the system reports the folder in URI form, its LocalPath is used so that callers get an
      // ordinary file system path.
      if (Uri.IsWellFormedUriString(folderPath, UriKind.RelativeOrAbsolute))
      {
        Log.Record("GettingWindowsMyDocumentsFolder returned as URI: " + folderPath);
        Uri uri = new Uri(folderPath);
        folderPath = uri.LocalPath;
        Log.Record("URI converted to path: " + folderPath);
      }
      return folderPath;
    }


    public static string FileInMyDocumentsFolder(string fileName)
    {
      // Joins with a backslash without checking fileName, so a name that already starts with a
      // backslash produces a doubled separator.
      return GetWindowsMyDocumentsFolder() + @"\" + fileName;
    }

    /// <summary>
    /// A non-empty registry value DataFilePath takes priority and its folder is created if missing.
    /// A registry read failure is logged and treated as if no value were set.
    /// </summary>
    private static string GetWindowsAppDataFolder()
    {
      string folderPath = string.Empty;
      try
      {
        folderPath = RegManager.Read("DataFilePath");

      }
      catch (Exception error)
      {
        Log.Error(error, "Getting DatafilePath from Registry");
      }
      if (string.IsNullOrEmpty(folderPath))
      {
        StringBuilder folder = new StringBuilder();
        folder.Append(GetWindowsAppDataFolderBase());
        // Appends the company folder only when the base path does not already contain it, so an
        // existing "CyviTia" segment is never doubled.
        if (!folder.ToString().Contains("CyviTia"))
        {
          folder.Append("CyviTia\\");
        }
        folder.Append(Info.ProductCode);
        // Only this branch stores the path in the field. The registry branch just returns it, and
        // Init then assigns it.
        _appDataFolderPath = folder.ToString();
        Directory.CreateDirectory(_appDataFolderPath);
        return _appDataFolderPath;
      }
      else
      {
        if (!Directory.Exists(folderPath))
        {
          Directory.CreateDirectory(folderPath);
        }
        return folderPath;
      }
    }

    public static String AppDataFolderPath
    {
      get { return _appDataFolderPath; }
    }

    /// <summary>
    /// Removes only the files directly in the root. Correspondence folders, Logs and Temp are left
    /// untouched. The first failure ends the loop and goes to ErrorHandler.
    /// </summary>
    public static void DeleteFilesInAppDataFolder()
    {
      try
      {
        if (Directory.Exists(_appDataFolderPath))
        {
          DirectoryInfo di = new DirectoryInfo(_appDataFolderPath);
          foreach (FileInfo file in di.GetFiles())
          {
            file.Delete();
          }
        }
      }
      catch (Exception error)
      {
        ErrorHandler.Handle(error, "Deleting files in " + _appDataFolderPath);
      }
    }

    private static string GetWindowsAppDataFolderBase()
    {
      // This overwrites the shared root field with the raw system folder, so this method must run
      // before the root is finally assigned.
      _appDataFolderPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData);
      if (Uri.IsWellFormedUriString(_appDataFolderPath, UriKind.RelativeOrAbsolute))
      {
        Log.Record("GettingWindowsAppFolderBase returned as URI: " + _appDataFolderPath);
        Uri uri = new Uri(_appDataFolderPath);
        _appDataFolderPath = uri.LocalPath;
        Log.Record("URI converted to path: " + _appDataFolderPath);
      }

      StringBuilder path = new StringBuilder();
      string[] splitPath = _appDataFolderPath.Split(new char[] { '\\' }, StringSplitOptions.RemoveEmptyEntries);
      for (int j = 0; j < splitPath.Length; j++)
      {
        if (splitPath[j] == "Microsoft Corporation")
        {
          return path.ToString();
        }
        path.Append(splitPath[j] + "\\");
      }

      string returnString = path.ToString();
      // A second character other than ':' means the path has no drive letter. It is treated as a
      // network path and given a leading "//" or "/", which is then turned into backslashes;
      // a path rooted at "/" on a system whose folders are separated by "/" is kept as it is.
      // Substring throws if the rebuilt path is shorter than two characters.
      if (returnString.ToString().Substring(1, 1) != ":" && !(returnString.StartsWith("/") && Path.DirectorySeparatorChar == '/'))
      {
        // For example, "\\server\share\data" is rebuilt as "server\share\data\". Its second
        // character is not ':', so "//" is prepended and then replaced, giving
        // "\\server\share\data\".
        if (returnString.StartsWith(@"//"))
        {
          returnString = path.ToString();
        }
        else if (returnString.StartsWith(@"/"))
        {
          returnString = @"/" + path.ToString();
        }
        else
        {
          returnString = @"//" + path.ToString();
        }
      }
      // Replaces every "//" in the string, not only a leading one.
      if (returnString.Contains(@"//"))
      {
        returnString = returnString.Replace(@"//", @"\\");
      }

      return returnString;
    }

    /// <summary>
    /// Produces the root followed by "\Logs". Every call checks the folder exists and recreates it
    /// if it was deleted.
    /// </summary>
    public static string GetLogFolder()
    {
      if (string.IsNullOrEmpty(_logFolderPath))
      {
        _logFolderPath = GetWindowsAppDataFolder() + @"\Logs";
      }
      // Check to see if it exists and create it if not.
      if (!Directory.Exists(_logFolderPath))
      {
        Directory.CreateDirectory(_logFolderPath);
      }

      return _logFolderPath;
    }

    public static String LogFolderPath
    {
      // Because this goes through GetLogFolder, each read may create the folder.
      get { return GetLogFolder(); }
    }

    /// <summary>
    /// Holds data for a correspondence that has no name yet. RenameTempFolder turns it into a named
    /// folder beside it.
    /// </summary>
    public static string CorrespondenceDataTempFolderPath()
    {
      return (_appDataFolderPath + @"\Temp");
    }
    public static void CreateTempFolderForCorrespondenceData()
    {
      Utils.CreateFolderIfItDoesNotExist(CorrespondenceDataTempFolderPath());
    }

    public static Boolean TempFolderExists()
    {
      if (Directory.Exists(CorrespondenceDataTempFolderPath()))
      {
        return true;
      }
      else
      {
        return false;
      }
    }

    public static void RenameTempFolder(string correspondenceName)
    {
      string tempFolderPath = CorrespondenceDataTempFolderPath();
      // Illegal characters are removed before the name is used as a folder under the root.
      correspondenceName = Utils.GetFilenameWithoutIllegalCharacters(correspondenceName);
      string correspondenceFolderPath = _appDataFolderPath + @"\" + correspondenceName;

      if (Directory.Exists(tempFolderPath))
      {
        try
        {
          // Directory.Move throws if the destination already exists; that error and any other go
          // to ErrorHandler, and Temp then stays where it is.
          Directory.Move(tempFolderPath, correspondenceFolderPath);
        }
        catch (Exception error)
        {
          ErrorHandler.Handle(error, "Renaming Temp folder", correspondenceFolderPath);
        }
      }
    }

    public static void DeleteTempFolder()
    {
      try
      {
        // The flag is reset before the delete, so it is true even if the deletion fails.
        UseTempFolder = true;
        if (Directory.Exists(CorrespondenceDataTempFolderPath()))
        {
          // The recursive delete removes Temp together with everything inside it.
          Directory.Delete(CorrespondenceDataTempFolderPath(), true);
        }

      }
      catch (Exception error)
      {
        ErrorHandler.Handle(error, "Deleting Temp folder");
      }
    }
    public static string CorrespondenceDataFolderPath()
    {
      // With no correspondence selected, data goes to the Temp folder.
      if (string.IsNullOrEmpty(SelectedCorrespondence.SelectedCorrespondenceName))
      {
        return CorrespondenceDataTempFolderPath();
      }

      return _appDataFolderPath + @"\" + SelectedCorrespondence.SelectedCorrespondenceName;

    }

    /// <summary>
    /// Returns the app data folder path with the named folder appended.
    /// </summary>
    /// <param name="folderName"></param>
    /// <returns></returns>
    public static string AppDataPathWithNamedCorrespondenceFolder(string folderName)
    {
      return _appDataFolderPath + @"\" + folderName;
    }

    public static string CorrespondencePathWith_FileSubFolder(string subfolder)
    {
      // This returns, also ensuring that a folder exists at that location:
      // AppDataFolderPath\FolderName\subfolder_files
      string correspondenceDataFolderPath = CorrespondenceDataFolderPath() + @"\" + subfolder + "_files";
      if (!Directory.Exists(correspondenceDataFolderPath)) { Directory.CreateDirectory(correspondenceDataFolderPath); }
      return correspondenceDataFolderPath;
    }

    public static List<string> CorrespondenceFolderNames()
    {
      // Directory.GetDirectories throws if the root does not exist. Only immediate subfolders are
      // listed, and the Logs and Temp names are excluded with a case-sensitive match.
      string[] folders = Directory.GetDirectories(_appDataFolderPath);
      List<string> folderList = new List<string>();
      foreach (string folderPath in folders)
      {
        var folder = new DirectoryInfo(folderPath);
        if ((folder.Name != "Logs") && (folder.Name != "Temp"))
        {
          folderList.Add(folder.Name);
        }
      }
      return folderList;
    }

    public static bool CorrespondenceFolderExists(string folderName)
    {
      // List.Contains compares names exactly, so a difference only in letter case counts as not
      // found.
      if (CorrespondenceFolderNames().Contains(folderName)) { return true; } else { return false; }
    }

    public static string PathToDataset()
    {
      // Uses '/' separators here, unlike the other methods; Windows file APIs accept either
      // separator.
      return _appDataFolderPath + @"/" + SelectedCorrespondence.SelectedCorrespondenceName + @"/Messages.pft";
    }

    public static string NameAndPathForUsageRecord()
    {
      const string fileName = "PfTUsage.csv";
      // Going through LogFolderPath ensures the Logs folder exists before the file path is used.
      return LogFolderPath + @"\" + fileName;
    }

    public static string EmailSignatureFile()
    {
      // Unlike the other paths, this ignores the registry value and the product folder and always
      // sits directly under the roaming CyviTia folder.
      return Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) +
             @"\CyviTia\GS-MVE-Signature.html";
    }
    #endregion Public methods


    #region Private methods
    private static void CreateFolderIfItDoesNotExist(string pathname)
    {
      if (!Directory.Exists(pathname))
      {
        Directory.CreateDirectory(pathname);
      }
    }
    #endregion Private methods
    /// <summary>
    /// If this returns true, the result is stored in this class as
    /// <para> Locations.UserSelectedOutputFolderPath </para>
    /// and is logged
    /// </summary>
    internal static bool UserHasSelectedOutputFolder()
    {
      // The choice is logged even when it is empty. The non-empty check decides whether the user
      // is asked about existing files.
      UserSelectedOutputFolderPath = OutputPathSelectedByUser();
      Log.Record("UserSelectedOutputFolderPath: " + UserSelectedOutputFolderPath);
      if (string.IsNullOrEmpty(UserSelectedOutputFolderPath))
      {
        return false;
      }
      else
      {
        CheckFolderForFilesAndOfferUserChanceToDeleteThem();
        return true;
      }
    }

    private static string OutputPathSelectedByUser()
    {
      // The saved option is offered for confirmation only if that folder still exists. A blank
      // value, a missing folder or a "No" answer all lead to the folder dialog.
      string folderPath = PfTOptions.OutputFolderPath;

      if (string.IsNullOrEmpty(folderPath))
      {
        return CreateFolderforCorrespondence();
      }
      else
      {
        if (Directory.Exists(folderPath))
        {
          if (MessageBox.Show(folderPath, @"Save output to this folder?", MessageBoxButtons.YesNo) == DialogResult.Yes)
          {
            return folderPath;
          }
          else
          {
            return CreateFolderforCorrespondence();
          }
        }
        else // The folder is invalid for some reason, so present the fileDialog.
        {
          return CreateFolderforCorrespondence();
        }
      }

    }

    private static string CreateFolderforCorrespondence()
    {
      string folderPath = string.Empty;
      FolderBrowserDialog dialog = new FolderBrowserDialog
      {
        Description = @"Select a folder or create a new one in a suitable location to contain the files in this correspondence.",
        ShowNewFolderButton = true
      };
      // Cancelling leaves the empty string as the result. A confirmed choice is saved to the
      // options so that the next call offers it for confirmation.
      if (dialog.ShowDialog() == DialogResult.OK)
      {
        folderPath = dialog.SelectedPath;
        Log.Record("folderPath: " + folderPath);
        PfTOptions.OutputFolderPath = folderPath;
      }

      return folderPath;
    }


    private static void CheckFolderForFilesAndOfferUserChanceToDeleteThem()
    {
      // Now we have the folder path.
      int fileCount = Directory.GetFiles(UserSelectedOutputFolderPath, @"*", System.IO.SearchOption.TopDirectoryOnly).Length;
      int filesDeleted = 0;
      if (fileCount > 0)
      {
        StringBuilder msg = new StringBuilder();
        if (fileCount == 1)
        {
          msg.AppendLine("There is one file in this folder.");
          msg.AppendLine();
          msg.AppendLine("Do you want to delete it?");
        }
        else
        {
          msg.AppendLine("There are " + fileCount.ToString() + " files in this folder.");
          msg.AppendLine();
          msg.AppendLine("Do you want to delete them?");
        }

        // Button2 makes "No" the default, so pressing Enter does not delete anything.
        if (MessageBox.Show(
          msg.ToString(),
          "Chosen folder is not empty.",
          MessageBoxButtons.YesNo,
          MessageBoxIcon.Question,
          MessageBoxDefaultButton.Button2)
          == System.Windows.Forms.DialogResult.Yes)
        {
          DirectoryInfo di = new DirectoryInfo(UserSelectedOutputFolderPath);

          foreach (FileInfo file in di.GetFiles())
          {
            try
            {
              // Each file goes to the Recycle Bin with the system dialogs shown. A failure or a
              // cancelled dialog throws, which is logged, and the file is not counted.
              FileSystem.DeleteFile(file.FullName, UIOption.AllDialogs, RecycleOption.SendToRecycleBin);
              filesDeleted++;
            }
            catch (Exception error)
            {
              Log.Error(error, "File: " + file.FullName);
            }
          }
          ShowDeletionCompleteMessage(fileCount, filesDeleted);
        }
      }
    }

    /// <summary>
    /// Picks the message from the two counts. For example, with 3 files and 2 deleted, the message
    /// reports 2 moved and a problem with 1. With a single file and none deleted, it says the file
    /// was not deleted.
    /// </summary>
    private static void ShowDeletionCompleteMessage(int fileCount, int filesDeleted)
    {
      if (filesDeleted == fileCount)
      {
        if (fileCount == 1)
        {
          MessageBox.Show("The file has been moved to the Recycle Bin", "Done", MessageBoxButtons.OK);
        }
        else
        {
          MessageBox.Show(filesDeleted.ToString() + " files have moved to the Recycle Bin", "Done", MessageBoxButtons.OK);
        }
      }
      else
      {
        if ((fileCount == 1) && (filesDeleted == 0))
        {
          MessageBox.Show("The file has not been deleted", "Problem", MessageBoxButtons.OK);
        }
        else
        {
          MessageBox.Show(filesDeleted.ToString() + " files have been moved to the Recycle Bin but there was a problem with " + (fileCount - filesDeleted).ToString());
        }
      }
    }
  }
}
