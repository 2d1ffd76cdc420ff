/*
 * Collects log text in one shared static StringBuilder and appends it to a per-day text file when
 * WriteToFile runs, after which the buffer is emptied. Callers bracket work with NewMethod and
 * EndMethod, which push and pop a name stack and move a shared indent so nested entries line up
 * under their caller. Record, List and similar methods add lines at the current indent.
 * InitialWriteToLog is the startup step: it either buffers a restart banner for the existing day's
 * log or prunes old files and starts a fresh header. Error writes a detailed block and flushes
 * immediately, skipping an exception identical to the previous one.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using static System.Math;

namespace CyviTia.AddinUtils
{
  public static class Log
  {

    /// <summary>
    /// Public and shared by every method here; it reaches disk only through WriteToFile, which
    /// clears it afterwards.
    /// </summary>
    public static readonly StringBuilder sb = new StringBuilder();

    private static readonly int incrementUnit = 3;
    private static int indentCount = 0;

    private static Stack<string> methodNameStack = new Stack<string>();
    private static bool initialized = false;

    /// <summary>
    /// Holds the signature of the last error written so Error can skip an immediate repeat; a
    /// different error in between resets it.
    /// </summary>
    private static string lastErrorSignature = string.Empty;

    public static string TodaysLogPath()
    {
      return Locations.LogFolderPath + @"\" + TodaysLogName();
    }

    /// <summary>
    /// Builds a name like "PfT dd-MMM-yyyy Log.txt" from the product code, matched
    /// case-insensitively; an unknown code gives an empty name, so the path is just the log folder
    /// followed by a backslash.
    /// </summary>
    public static string TodaysLogName()
    {
      //The file name depends on the product

      switch ((Info.ProductCode).ToLower())
      {
        case "p4t":
          return "PfT " + DateTime.Today.ToString("dd-MMM-yyyy") + " Log.txt";
        case "pj1":
          return "PJ1 " + DateTime.Today.ToString("dd-MMM-yyyy") + " Log.txt";
        case "acal":
          return "ACal " + DateTime.Today.ToString("dd-MMM-yyyy") + " Log.txt";

        default:
          return string.Empty;
      }
    }

    private static string YesterdaysLogPath()
    {
      DateTime yesterday = DateTime.Today.AddDays(-1);
      // The prefix is always PfT here, whatever the product, so this matches the daily naming only
      // for the p4t product code.
      string YesterdaysFilename = "PfT " + yesterday.ToString("dd-MMM-yyyy") + " Log.txt";
      return Locations.LogFolderPath + @"\" + YesterdaysFilename;
    }

    public static void InitialWriteToLog()
    {
      // An existing file for today means an earlier start already wrote the header, so only a
      // banner is buffered; otherwise old logs are pruned before a new header.
      if (File.Exists(TodaysLogPath()))
      {
        sb.AppendLine();
        sb.AppendLine("========== Outlook restarted at " + DateTime.Now.ToShortTimeString() + " with " + Info.ProductNameAndVersion + " ==========");
        sb.AppendLine();
      }
      else
      {
        DeleteLogsOlderThenYesterday();
        BeginNewLogForToday();
      }
    }

    public static void BeginNewLogForToday()
    {
      // AddLogHeader empties the buffer first, so anything buffered before this call is discarded.
      AddLogHeader();
      sb.Append(Info.EnvironmentSummary);
      sb.AppendLine(Info.StartupLog);
      IncrementIndent();
    }


    /// <summary>
    /// Lists loaded assemblies sorted by full name, using a local builder that leaves the shared
    /// buffer untouched.
    /// </summary>
    private static string AssemblyList()
    {
      StringBuilder sb = new StringBuilder();
      var assemblies = AppDomain.CurrentDomain.GetAssemblies();
      sb.AppendLine();
      sb.AppendLine("*** Installed assemblies ***");
      List<string> strAssemblies = new List<string>();
      foreach (var item in assemblies)
      {
        strAssemblies.Add(item.ToString());
      }
      strAssemblies.Sort();
      foreach (var item in strAssemblies)
      {
        sb.AppendLine(item);
      }

      sb.AppendLine();

      return sb.ToString();
    }

    private static void AddLogHeader()
    {
      sb.Length = 0;
      sb.AppendLine("-----------------------------------------------------------");
      sb.AppendLine(Info.ProductName + " Log file: " + Info.ProductVersion + " " + DateTime.Now.ToLongDateString() + " " + DateTime.Now.ToShortTimeString());
      sb.AppendLine("-----------------------------------------------------------");
    }

    public static string ToString
    {
      get
      {
        return sb.ToString();
      }
    }


    /// <summary>
    /// Names starting with *** act as section markers, getting a blank line before them and no "In
    /// " prefix; the indent grows by three after the line is written.
    /// </summary>
    public static void NewMethod(string methodName)
    {
      methodNameStack.Push(methodName);
      if (methodName.StartsWith("***"))
      {
        sb.AppendLine();
      }
      sb.Append(DateTime.Now.ToLongTimeString());
      sb.Append(IndentString());
      if (!methodName.StartsWith("***"))
      {
        sb.Append("In ");
      }
      sb.AppendLine(methodName);
      IncrementIndent();
    }


    /// <summary>
    /// Records only when today's file already exists, which is true once the day's first flush has
    /// happened.
    /// </summary>
    public static void RecordOnceADay(string action)
    {
      if (File.Exists(TodaysLogPath()))
      {
        Record(action);
      }
    }

    public static bool AlreadyLoggedToday()
    {
      if (File.Exists(TodaysLogPath()))
      {
        return true;
      }
      else
      {
        return false;
      }
    }

    public static void Record(string action)
    {
      if (string.IsNullOrEmpty(action))
      {
        sb.AppendLine();
      }
      else
      {
        sb.Append(DateTime.Now.ToLongTimeString());
        sb.Append(IndentString());
        sb.AppendLine(action);
      }
    }

    public static void ListOnceADay(string action)
    {
      if (File.Exists(TodaysLogPath()))
      {
        List(action);
      }
    }

    public static void List(string item)
    {
      if (!string.IsNullOrEmpty(item))
      {
        sb.AppendLine(item);
      }
    }

    public static void BlankLine()
    {
      sb.AppendLine();
    }

    /// <summary>
    /// The indent drops before the closing line, so "Leaving" lines up with the matching "In"; with
    /// an empty stack only the indent changes.
    /// </summary>
    public static void EndMethod()
    {
      DecrementIndent();
      if (methodNameStack.Count > 0)
      {
        string methodName = methodNameStack.Pop();
        sb.Append(DateTime.Now.ToLongTimeString());
        sb.Append(IndentString());
        if (!methodName.StartsWith("***"))
        {
          sb.Append("Leaving ");
        }
        sb.AppendLine(methodName);
      }

    }

    public static void RecordAsSeparateParagraph(string action)
    {
      if (string.IsNullOrEmpty(action))
      {
        sb.AppendLine();
      }
      else
      {
        sb.AppendLine();
        sb.Append(DateTime.Now.ToLongTimeString());
        sb.Append(IndentString());
        sb.AppendLine(action);
      }
    }

    public static void Clear()
    {
      sb.Length = 0;
    }


    /// <summary>
    /// The signature combines target method, exception type, message, context and version, so the
    /// same failure from another context is still logged; parameters are not part of it.
    /// </summary>
    public static void Error(Exception ex, string context = "", string parameters = "", bool messageShownToUser = false)
    {
      string strTargetSite = string.Empty;
      if (!(ex.TargetSite == null))
        strTargetSite = ex.TargetSite.Name;

      string strErrorSignature = string.Format("Error in {0} at {1} : {2}.{3} {4} {5} (v.{6})", Info.ProductName, strTargetSite, ex.GetType().Namespace, ex.GetType().Name, ex.Message, context, Info.ProductVersion);
      if (strErrorSignature == lastErrorSignature)
      {
        return;
      }
      lastErrorSignature = strErrorSignature;
      sb.AppendLine();
      if (messageShownToUser)
      {
        sb.AppendLine("     !!!!! Error details (displayed to user) !!!!!");
      }
      else
      {
        sb.AppendLine("     !!!!! Error details (logged but not displayed) !!!!!");
      }
      sb.AppendLine("     Error Signature: " + strErrorSignature);
      sb.Append("     Message: ");
      sb.AppendLine(ex.Message);
      sb.Append("     Site: ");
      sb.AppendLine(strTargetSite);
      sb.Append("     Context: ");
      sb.AppendLine(context);
      sb.Append("     Parameters: ");
      sb.AppendLine(parameters);
      if (!(ex.StackTrace == null))
      {
        sb.Append("     Stack Trace: ");
        sb.AppendLine(ex.StackTrace);
      }

      if (!(ex.InnerException == null))
      {
        sb.AppendLine(InnerExceptionDetails(ex.InnerException));
      }

      sb.AppendLine("     !!!!! Error report end !!!!!");
      sb.AppendLine();
      // Flushes at once, so an error reaches disk even if nothing else calls WriteToFile.
      WriteToFile();

    }

    public static void ErrorRepeating()
    {
      sb.AppendLine("     Error repeating");
      sb.AppendLine();  // Blank line
    }

    /// <summary>
    /// An empty buffer causes no file write; if the append fails, the buffer is kept and the
    /// message is shown in a message box.
    /// </summary>
    public static void WriteToFile()
    {

      try
      {
        if (sb.Length > 0)
        {

          File.AppendAllText(Log.TodaysLogPath(), sb.ToString());
          sb.Length = 0;
        }
      }
      catch (Exception ex)
      {
        MessageBox.Show(ex.Message);
      }


    }

    public static void ShowLog()
    {
      WriteToFile();
      try
      {
        // Opens the file through its shell association, after the flush above so the latest lines
        // are in it.
        System.Diagnostics.Process.Start(Log.TodaysLogPath());
      }
      catch (Exception ex)
      {
        MessageBox.Show(ex.Message);

      }
    }

    /// <summary>
    /// Recurses down the whole InnerException chain, one block per level, with the innermost last.
    /// </summary>
    private static string InnerExceptionDetails(Exception ex)
    {
      string methodName = string.Empty;
      if (!(ex.TargetSite == null))
      {
        methodName = ex.TargetSite.Name;
      }
      var sb = new StringBuilder();


      sb.AppendLine("Inner exception message: ");
      sb.AppendLine(ex.Message);
      sb.AppendLine("Inner exception target site: ");
      sb.AppendLine(methodName);
      sb.AppendLine("Inner exception source: ");
      sb.AppendLine(ex.Source);
      if (!(ex.StackTrace == null))
      {
        sb.AppendLine("Inner exception stack trace: ");
        sb.AppendLine(ex.StackTrace);
      }

      if (!(ex.InnerException == null))
      {
        sb.AppendLine(InnerExceptionDetails(ex.InnerException));
      }
      return sb.ToString();
    }

    private static void IncrementIndent()
    {
      indentCount = indentCount + incrementUnit;
    }

    /// <summary>
    /// Clamped at zero so extra EndMethod calls can't make the indent negative.
    /// </summary>
    private static void DecrementIndent()
    {
      indentCount = indentCount - incrementUnit;
      if (indentCount < 0)
        indentCount = 0;
    }

    /// <summary>
    /// PadRight never shortens, so a count of 0 still yields one space, while 3 yields three spaces
    /// and 6 yields six.
    /// </summary>
    private static string IndentString()
    {
      return " ".PadRight(indentCount);
    }

    /// <summary>
    /// Deletes only .txt files whose names start with PfT and end in Log.txt, keeping today's and
    /// yesterday's by exact name.
    /// </summary>
    private static void DeleteLogsOlderThenYesterday()
    {
      var dir = new DirectoryInfo(Locations.LogFolderPath);
      foreach (FileInfo file in dir.GetFiles("*.txt"))
      {
        if (file.Name.StartsWith("PfT") && file.Name.EndsWith("Log.txt")
          && (file.Name != TodaysLogName()) && (file.Name != Path.GetFileName(YesterdaysLogPath())))
        {
          file.Delete();
        }
      }
    }


  }
}
