/*
 * Edits the current user's Internet Explorer PageSetup registry key so printed pages get this
 * add-in's header, footer and font, and later puts them back.
 * SetInternetExplorerHeaderAndFooterForPrinting saves the existing header, footer and font into
 * static fields before overwriting them. UndoInternetExplorerHeaderAndFooterChanges writes those
 * saved values back, so it depends on the set method having run earlier in the same process.
 * ResetInternetExplorerHeaderAndFooter writes fixed values instead of saved ones, and
 * SetInternetExplorerMarginsIfNecessary seeds margins only when none exist. Exceptions are passed
 * to ErrorHandler.Handle rather than thrown to the caller.
 */
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.Win32;
using System;
using System.Linq;

namespace CyviTia.AddinUtils
{
  public static class InternetExplorerUtils
  {

    public static void SetInternetExplorerHeaderAndFooterForPrinting(bool PageNumberingOn)
    {
      // Declared outside the try so the finally block can close the Software key even when a later
      // step throws.
      RegistryKey yo = null;
      try
      {
        string CreditsFooter;
        // The single | evaluates both registry flags every time, and either one being true turns
        // the credits text on.
        if (RegManager.BooleanFromRegValue(RegKeyShowCreditsInFooter)
          | RegManager.BooleanFromRegValue(RegKeyPrintFooter))
        {
          CreditsFooter = "Email chain printed with " + Info.ProductName + " from " + Info.CompanyName;
        }
        else
        {
          // A single space rather than an empty string keeps a non-empty section between the
          // footer's & markers.
          CreditsFooter = " ";
        }


        yo = Registry.CurrentUser.OpenSubKey("Software", true);
        // CreateSubKey opens the key when it exists and creates it otherwise, so the path is built
        // even where it was never present.
        RegistryKey k_Microsoft = yo.CreateSubKey("Microsoft");

        if (k_Microsoft != null)
        {
          RegistryKey k_IE = k_Microsoft.CreateSubKey("Internet Explorer");
          RegistryKey k_PageSetup = k_IE.CreateSubKey("PageSetup", RegistryKeyPermissionCheck.ReadWriteSubTree);

          if (k_PageSetup != null)
          {
            //-------------------------------
            //Save the existing format first
            try
            {
              // If header or footer is missing, ToString on null throws and the catch logs it, and
              // fields not yet reached keep their earlier values; an empty saved header later
              // stops the undo from restoring anything.
              strInternetExplorerPreviousHeader = k_PageSetup.GetValue("header").ToString();
              strInternetExplorerPreviousFooter = k_PageSetup.GetValue("footer").ToString();
              strInternetExplorerPreviousFont = Conversions.ToString(k_PageSetup.GetValue("font"));
            }
            catch (Exception ex)
            {
              Log.Error(ex, "", "", false);
            }
            //-------------------------------
            //Set the new tormat for Printing

            string footer;

            // The &b codes split the footer into aligned sections, and with numbering on "Page &p
            // of &P" fills in the current and total page counts.
            if (PageNumberingOn)
            {
              footer = "&" + CreditsFooter + "&bPage &p of &P";
            }
            else
            {
              footer = "&b &" + CreditsFooter + " &b";
            }


            k_PageSetup.SetValue("header", "&b &b &b ");
            k_PageSetup.SetValue("footer", footer);
            k_PageSetup.SetValue("font", "font-family: Tahoma; font-size: 8pt; color: rgb(0,0,0);");
            //-------------------------------

            k_PageSetup.Close();
          }

          k_IE.Close();
          k_Microsoft.Close();
        }

      }
      catch (Exception ex)
      {
        ErrorHandler.Handle(ex, "", "");
      }
      finally
      {
        if ((yo != null))
          yo.Close();
      }
    }



    /// <summary>
    /// Restores only when a header was saved earlier in this process; otherwise the saved fields
    /// are still empty and the registry is left as it is.
    /// </summary>
    public static void UndoInternetExplorerHeaderAndFooterChanges()
    {
      RegistryKey yo = Registry.CurrentUser.OpenSubKey("Software", true);

      try
      {


        RegistryKey k_Microsoft = yo.CreateSubKey("Microsoft");

        if (k_Microsoft != null)
        {
          RegistryKey k_IE = k_Microsoft.CreateSubKey("Internet Explorer");

          if (k_IE != null)
          {
            RegistryKey k_PageSetup = k_IE.CreateSubKey("PageSetup", RegistryKeyPermissionCheck.ReadWriteSubTree);

            // The non-short-circuit & evaluates both sides, and the string check is what blocks a
            // restore before any save.
            if (k_PageSetup != null & !string.IsNullOrEmpty(strInternetExplorerPreviousHeader))
            {
              k_PageSetup.SetValue("header", strInternetExplorerPreviousHeader);
              k_PageSetup.SetValue("footer", strInternetExplorerPreviousFooter);

              // An empty saved font means no font value existed before, so the one written for
              // printing is deleted rather than replaced, letting the default apply.
              if (string.IsNullOrEmpty(strInternetExplorerPreviousFont))
              {
                if (!string.IsNullOrEmpty(Conversions.ToString(k_PageSetup.GetValue("font"))))
                {
                  k_PageSetup.DeleteValue("font");
                }

              }
              else
              {
                k_PageSetup.SetValue("font", strInternetExplorerPreviousFont);
              }

              k_PageSetup.Close();
            }

            k_IE.Close();
          }

          k_Microsoft.Close();
        }

        yo.Close();

      }
      catch (Exception ex)
      {
        ErrorHandler.Handle(ex, "", "");
      }
    }


    /// <summary>
    /// Writes a fixed header and footer and removes any font value regardless of what was saved;
    /// the static fields are left unchanged.
    /// </summary>
    public static void ResetInternetExplorerHeaderAndFooter()
    {
      RegistryKey yo = Registry.CurrentUser.OpenSubKey("Software", true);
      try
      {
        //Internet Explorer\PageSetup

        RegistryKey k_Microsoft = yo.CreateSubKey("Microsoft");


        if (k_Microsoft != null)
        {
          RegistryKey k_IE = k_Microsoft.CreateSubKey("Internet Explorer");

          if (k_IE != null)
          {
            RegistryKey k_PageSetup = k_IE.CreateSubKey("PageSetup", RegistryKeyPermissionCheck.ReadWriteSubTree);

            if (k_PageSetup != null)
            {
              k_PageSetup.SetValue("header", "&w&bPage &p of &P");
              k_PageSetup.SetValue("footer", "&u&b&d");

              if (!string.IsNullOrEmpty(Conversions.ToString(k_PageSetup.GetValue("font"))))
              {
                k_PageSetup.DeleteValue("font");
              }

              k_PageSetup.Close();
            }
            k_IE.Close();
          }
          k_Microsoft.Close();
        }

        yo.Close();


      }
      catch (Exception ex)
      {
        ErrorHandler.Handle(ex, "", "");
      }
    }


    /// <summary>
    /// Filled by the set method and read by the undo method; empty means nothing has been saved
    /// yet.
    /// </summary>
    private static string strInternetExplorerPreviousHeader = string.Empty;

    private static string strInternetExplorerPreviousFooter = string.Empty;

    private static string strInternetExplorerPreviousFont = string.Empty;

    /// <summary>
    /// Value names passed to RegManager.BooleanFromRegValue to decide whether the credits text goes
    /// into the footer.
    /// </summary>
    private static string RegKeyShowCreditsInFooter = "ShowCreditsInFooter";
    private static string RegKeyPrintFooter = "PrintFooter";



    /// <summary>
    /// Writes 0.75 to all four margins only when margin_bottom reads as null, so margins that
    /// already exist are kept.
    /// </summary>
    public static void SetInternetExplorerMarginsIfNecessary()
    {
      RegistryKey k_Microsoft;
      RegistryKey k_IE;
      var KeyPath = @"HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\PageSetup";
      try
      {
        k_Microsoft = Registry.CurrentUser.OpenSubKey("Software", true).CreateSubKey("Microsoft");
        if (k_Microsoft != null)
        {
          k_IE = k_Microsoft.CreateSubKey("Internet Explorer");
          // CreateSubKey here makes sure the PageSetup key exists before Registry.SetValue writes
          // to it by full path.
          if (k_IE != null && k_IE.CreateSubKey("PageSetup", RegistryKeyPermissionCheck.ReadWriteSubTree) != null)
          {
            if (RegManager.Read(KeyPath + @"\margin_bottom") == null)
            {

              Registry.SetValue(KeyPath, "margin_bottom", 0.75);
              Registry.SetValue(KeyPath, "margin_left", 0.75);
              Registry.SetValue(KeyPath, "margin_right", 0.75);
              Registry.SetValue(KeyPath, "margin_top", 0.75);
            }
          }

        }

      }
      catch (Exception ex)
      {
        ErrorHandler.Handle(ex, "", "");
      }
    }



  }
}
