/*
 * Manages appointment templates kept in a subfolder of the user's default Outlook calendar. The
 * folder is looked up once by name and cached in olTemplateFolder, and FillTemplateList,
 * SetCurrentTemplateFromDataset and GetBodyFromSubject search it by walking its items. One
 * template at a time is held in CurrentTemplate, chosen by subject from the saved task settings.
 * Its content is then copied into new appointments, either as plain text or through the Word
 * editors of both items, or rendered once to HTML and cached. CurrentTemplate must be set before
 * copying or reading its HTML.
 */
namespace CyviTia.ACalWinFormLib.Logic
{
    using System;
    using System.Collections.Generic;
    using System.Windows.Forms;
    using System.Runtime.InteropServices;
    using Outlook = Microsoft.Office.Interop.Outlook;
    using Word = Microsoft.Office.Interop.Word;
    using CyviTia.AddinUtils;
    using static CyviTia.ACalWinFormLib.Data.ACalData;

    public static class ACalTemplates
    {

        private static List<string> templateList;
        /// <summary>
        /// Cached for the rest of the session once found. It stays null while no calendar subfolder
        /// carries the template folder name, so each caller retries the lookup.
        /// </summary>
        private static Outlook.MAPIFolder olTemplateFolder;

        /// <summary>
        /// Created empty on first read; assigning null is allowed, and the next read makes a fresh
        /// empty list.
        /// </summary>
        public static List<string> TemplateList
        {
            get
            {
                if (templateList == null) { templateList = new List<string>(); }
                return templateList;
            }
            set
            {
                templateList = value;
            }
        }

        public static bool blnGettingWordTextFromInspector = false;
       
        private static Outlook.AppointmentItem currentTemplate;
        private static string currentTemplateHtmlBody;

        public static Outlook.AppointmentItem CurrentTemplate
        {
            get
            {
                return currentTemplate;
            }
            set
            {
                currentTemplate = value;
                // Clears the cached HTML so the next CurrentTemplateHtmlBody read converts the new
                // template instead of returning the previous one's.
                currentTemplateHtmlBody = null;
            }
        }

        /// <summary>
        /// Cached after the first read until a new CurrentTemplate is set; a failed conversion
        /// returns empty so the next read tries again.
        /// </summary>
        public static string CurrentTemplateHtmlBody
        {
            get
            {
                if (String.IsNullOrEmpty(currentTemplateHtmlBody))
                {
                    currentTemplateHtmlBody = GetTextOfCurrentTemplateAsHtml();
                }
                return currentTemplateHtmlBody;
            }
        }

        /// <summary>
        /// Copy the names of the appointments in the Template folder to the TemplateList
        /// </summary>
        public static void FillTemplateList()
        {
            Outlook.AppointmentItem oTemplate = null;
            try
            {
                if (TemplateList == null)
                {
                    TemplateList = new List<string>();
                }
                //Ensure the template folder exists
                if (olTemplateFolder == null)
                {
                    GetUsersTemplateFolder();
                }
                //And go through the appointments in the template folder, adding their names to the list
                if (olTemplateFolder != null)
                {
                    // The list is rebuilt from scratch on each call; if the folder was not found,
                    // the previous contents are left untouched.
                    TemplateList.Clear();
                    TemplateList.Add(""); // add an empty entry (so that user can select nothing)
                    if (olTemplateFolder.Items.Count > 0)
                    {
                        // Outlook item collections are 1-based, hence 1 to Count inclusive.
                        // Example: two templates named A and B give the list "", A, B, so list
                        // index n matches folder item n.
                        for (int i = 1; i < olTemplateFolder.Items.Count + 1; i++)
                        {
                            // An item that is not an appointment makes this cast null and the
                            // Subject read throw. The handler then gets the error, and the list
                            // holds only the entries read so far.
                            oTemplate = olTemplateFolder.Items[i] as Outlook.AppointmentItem;
                            TemplateList.Add(oTemplate.Subject);
                        }
                    }
                }
            }
            catch (Exception error)
            {
                ErrorHandler.Handle(error); 
            }
            finally
            {
                if (oTemplate != null) ComObjects.ReleaseComObject(oTemplate);
            }
        }

        public static void SetCurrentTemplateFromDataset()
        {
            // Reloads the saved task settings from XML first. TaskSettings must have at least one
            // row, and with no try in this method, a failure reaches the caller.
            MMCDataset.ReadACalManagerDatatFromXML();
            string strTemplate = MMCDataset.TaskSettings[0].SelectedTemplate;

            if (olTemplateFolder == null) 
            {
                GetUsersTemplateFolder();
            }

            if (olTemplateFolder == null)
            {
                return;
            }

            Outlook.AppointmentItem oTemplate = null;
             // There is no break, so if several items share the subject the last one becomes
             // current; if none match, CurrentTemplate keeps its previous value.
             for (int i = 1; i < olTemplateFolder.Items.Count + 1; i++)
            {
                oTemplate = olTemplateFolder.Items[i] as Outlook.AppointmentItem;
                 if (oTemplate.Subject == strTemplate)
                {
                    CurrentTemplate = oTemplate;
                }
            }
        }

        public static string GetBodyFromSubject(string subject)
        {
            string emptyResult = string.Empty;
            Outlook.AppointmentItem oTemplate = null;
            try
            {
                if (olTemplateFolder == null)
                {
                    GetUsersTemplateFolder();
                }

                // If the lookup still found no folder, this line throws and the catch returns the
                // empty string; an unmatched subject also returns empty. The first match's plain
                // Body is returned, without formatting.
                for (int i = 1; i < olTemplateFolder.Items.Count + 1; i++)
                {
                    oTemplate = olTemplateFolder.Items[i] as Outlook.AppointmentItem;
                    if (oTemplate.Subject == subject)
                    {
                        return oTemplate.Body;
                    }
                }
                return emptyResult;
            }
            catch (Exception error)
            {
                ErrorHandler.Handle(error);
                return emptyResult;
            }
            finally
            {
                if (oTemplate != null) ComObjects.ReleaseComObject(oTemplate);
            }

        }

            /// <summary>
            /// Requires CurrentTemplate to be set. Outlook major version 11 or lower gets the plain
            /// body; later versions go through the Word editors to keep formatting.
            /// </summary>
            public static void CopyCurrentTemplateToAppointment(Outlook.AppointmentItem oAppointment)
        {
            if (Info.OutlookMajorVersion <= 11)
            {
                oAppointment.Body = currentTemplate.Body;
            }
            else
            {
                // Attempt to copy the formatted text by this method, 
                // because directly setting the body of an appointment
                // from that of the template will not pick up formatting.
                GetFormattedTextOfCurrentTemplateAndCopyItToAppointment(oAppointment);
            }
        }

        /// <summary>
        /// Needs to locate the Calendar subfolder called Templates.
        /// This fills the variable olTemplateFolder
        /// </summary>
        private static void GetUsersTemplateFolder()
        {
            // Outside the try, so a failure getting the default calendar reaches the caller.
            Outlook.MAPIFolder oCalendarFolder = Info.OutlookApplication.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar);
            if (oCalendarFolder != null)
            {
                Outlook.Folders oSubFolders = null;             
                try
                {
                    oSubFolders = oCalendarFolder.Folders;
                    // Every match is assigned, so if several subfolders had the same name the last
                    // would be kept; a failure leaves olTemplateFolder as it was.
                    for (int i = 1; i < oCalendarFolder.Folders.Count + 1; i++)
                    {
                        if (oSubFolders[i].Name == ACalStrings.TemplateFolderName)
                        {
                            olTemplateFolder = oSubFolders[i];
                        }
                    }
                }
                catch (Exception error)
                {
                   ErrorHandler.Handle(error); 
                }
                finally
                {
                    // Only the collection and calendar handles are released; the matched folder
                    // stays referenced in olTemplateFolder for later calls.
                    if (oSubFolders != null) ComObjects.ReleaseComObject(oSubFolders);
                    if (oCalendarFolder != null) ComObjects.ReleaseComObject(oCalendarFolder);
                }
            }        
        }

        /// <summary>
        /// Appointments in Office 2007 and above have HTML bodies.
        /// This sub copies formatted text from the Word document within the Template into
        /// the appointment that is to be deployed to a teacher's calendar.        
        /// </summary>
        private static void GetFormattedTextOfCurrentTemplateAndCopyItToAppointment(Outlook.AppointmentItem oAppointment)
        {
            
            // An empty template body ends the copy with the appointment left as it was, without
            // touching Word or the clipboard.
            if (String.IsNullOrEmpty(currentTemplate.Body))
            {
                Log.Record("Template body is null or empty: exiting sub");
                return;
            }
            try
            {
                blnGettingWordTextFromInspector = true;
                Log.Record("Getting appointment Word text");
                Word._Document oDocTarget = oAppointment.GetInspector.WordEditor as Word.Document;

                Log.Record("Getting the formatted text of the Template and copy it to the clipboard");
                
                Word._Document oDocSource = currentTemplate.GetInspector.WordEditor as Word.Document;

                object opar_Start = System.Type.Missing;
                object opar_End = System.Type.Missing;

                // A Range with both bounds Missing spans the whole document. Copy puts it on the
                // Windows clipboard, replacing whatever the user had there.
                oDocSource.Range(ref opar_Start, ref opar_End).Select();                
                opar_Start = System.Type.Missing;
                opar_End = System.Type.Missing;
                oDocSource.Range(ref opar_Start, ref opar_End).Copy();

                Log.Record("Pasting it to the Appointment");

                opar_Start = System.Type.Missing;
                opar_End = System.Type.Missing;
                oDocTarget.Range(ref opar_Start, ref opar_End).Select();
                opar_Start = System.Type.Missing;
                opar_End = System.Type.Missing;
                // Pasting over the whole target range replaces any text already in the
                // appointment.
                oDocTarget.Range(ref opar_Start, ref opar_End).Paste();
                Log.Record("Done");

            }
            catch (System.Exception)
            {
                // The exception itself is not recorded, only this fallback note.
                Log.Record("Copying formatted text failed: copying body instead");
                //if there is a problem copy the body at least
                oAppointment.Body = currentTemplate.Body;
            }

        }

        /// <summary>
        /// HTML body for Template
        /// </summary>
        private static string GetTextOfCurrentTemplateAsHtml()
        {
               object iFrom = null;
            Word.Document oDoc = null;
            try
            {
                blnGettingWordTextFromInspector = true;
                // Requires CurrentTemplate; if it is null, the resulting NullReferenceException is
                // caught below and an empty string is returned.
                iFrom = currentTemplate.GetInspector.WordEditor;
                oDoc = (Word.Document)iFrom;
               
                // Written to a fixed file name in the app data folder, overwritten on each
                // conversion, and read straight back as the result.
                string templateHtmlPath = Locations.AppDataFolderPath + "\\CurrentTemplate.html";
                oDoc.SaveAs(templateHtmlPath, Word.WdSaveFormat.wdFormatHTML, System.Type.Missing, System.Type.Missing, System.Type.Missing,
                    System.Type.Missing, System.Type.Missing, System.Type.Missing, System.Type.Missing, System.Type.Missing, System.Type.Missing,
                    System.Type.Missing, System.Type.Missing, System.Type.Missing, System.Type.Missing, System.Type.Missing);
                return System.IO.File.ReadAllText(templateHtmlPath);
            }
            catch (Exception error)
            {
                ErrorHandler.Handle(error);
                return string.Empty;
            }
            finally
            {
                if (oDoc != null) ComObjects.ReleaseComObject(oDoc);
                if (iFrom != null) ComObjects.ReleaseComObject(iFrom);
            }
        }     
    }
}
