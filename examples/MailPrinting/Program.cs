// Example: the host add-in's part of PfT (Print for Trial) and PJ1 (Print Just 1), whose engines are in
// CyviTiaAddinUtils. It puts a short correspondence into the Outlook stand-in's Inbox, selects it, lets PfT
// split it into its messages, builds the document and writes it as HTML, Word and PDF (one file, and one file
// per message), then lets PJ1 trim one mail to its newest message, add the footer, print it and restore it.
// Run (from the repository root):
//   dotnet build examples/MailPrinting/MailPrinting.csproj
//   ACAL_OUTLOOK_STORE=/tmp/MailPrintingStore MONO_IOMAP=all xvfb-run -a mono examples/MailPrinting/bin/Debug/MailPrinting.exe [output folder]
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using CyviTia.AddinUtils;
using Microsoft.VisualBasic.ApplicationServices;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace MailPrinting
{
    internal static class Program
    {
        [STAThread]
        private static int Main(string[] args)
        {
            string outputRoot = Path.GetFullPath(args.Length > 0 ? args[0] : Path.Combine(Path.GetTempPath(), "MailPrintingOutput"));
            User.AnswerDialogs();
            // What Windows writes at each boot: the processor's description, as the host writes it.
            ACalHost.Processor.Describe();

            // What the add-in does at start-up.
            var outlook = new Outlook.Application();
            AddinUtils.Init(outlook, new AssemblyInfo(typeof(Program).Assembly));
            Licence.CheckforLocalRecordOfLicence();
            PfTOptions.ReadFromRegistry();
            PfTOptions.SetProcessOptionsToDefaultFirstTimePerSession();
            PfTOptions.SetOutputAllowedByLicenceAndOutputType = Licence.IsLicenced ? PfTOptions.OutputAllowed.Unlimited
                : Licence.P4tPrintingAllowed ? PfTOptions.OutputAllowed.Limited : PfTOptions.OutputAllowed.None;
            Console.WriteLine("Licensed: " + Licence.IsLicenced + "; output allowed: " + PfTOptions.SetOutputAllowedByLicenceAndOutputType);

            // The correspondence arrives in the Inbox; the user selects its two newest mails.
            Outlook.MailItem trip = Mails.Deliver(outlook, "RE: Museum trip on Friday", Mails.TripThread, Mails.Files(Path.Combine(outputRoot, "attachments")));
            Outlook.MailItem evening = Mails.Deliver(outlook, "AW: Elternabend", Mails.ParentsEvening);
            Outlook.Explorer explorer = outlook.ActiveExplorer();
            explorer.ClearSelection();
            explorer.AddToSelection(trip);
            explorer.AddToSelection(evening);
            explorer.Activate();

            // PfT: load and split the selected mails.
            var feedback = new Label();
            SelectedCorrespondence.LoadSelectedEmails = true;
            if (!SelectedCorrespondence.Process(feedback, PfTOptions.SelectedSplitMethod)) { Console.WriteLine("PfT: processing cancelled"); return 1; }
            SelectedCorrespondence.ShowSummary();
            ListMessages("PfT");

            // The same with the option "process appended messages" off: each mail is kept whole as one message.
            PfTOptions.ProcessAppendedMessages = false;
            SelectedCorrespondence.Process(feedback, PfTOptions.SelectedSplitMethod);
            ListMessages("PfT, appended messages not processed");
            PfTOptions.ProcessAppendedMessages = true;
            SelectedCorrespondence.Process(feedback, PfTOptions.SelectedSplitMethod);

            // PfT: the options the user chose, then the document written as each kind of file.
            PfTOptions.SelectedTitleOption = PfTOptions.TitleOption.UserDefined;
            PfTOptions.SelectedTitleText = PfTOptions.UserDefinedTitle = "Class 4B - trip and parents' evening";
            PfTOptions.SelectedIntroText = "Messages between class 4B's teacher and parents.";
            PfTOptions.IncludeCoverPageInOutput = true;
            PfTOptions.IncludeMessagesInOutput = true;
            PfTOptions.AddHyperlinks = true;
            PfTOptions.UsePagebreaks = true;
            PfTOptions.WriteToRegistry();
            WriteOutput(outputRoot, "html", PfTOptions.OutputType.HTML, PfTOptions.FileOrganisation.AllSelectedMessageInSingleFile, feedback);
            WriteOutput(outputRoot, "word", PfTOptions.OutputType.Word, PfTOptions.FileOrganisation.AllSelectedMessageInSingleFile, feedback);
            WriteOutput(outputRoot, "pdf", PfTOptions.OutputType.PDF, PfTOptions.FileOrganisation.AllSelectedMessageInSingleFile, feedback);
            WriteOutput(outputRoot, "html-per-message", PfTOptions.OutputType.HTML, PfTOptions.FileOrganisation.EachSelectedMessageInSeparateFile, feedback);

            // PJ1: print only the newest message of one mail, with the footer, and put the mail back.
            Info.ProductCode = "PJ1";
            Info.ProductName = "Print Just 1";
            string before = trip.HTMLBody;
            var pj1 = new clsMailMessage(trip, true, null, false, clsMailMessage.Mode.PrintJust1);
            pj1.TrimMessageForPrintJust1();
            pj1.PrintJust1(false, 1);
            pj1.CleanUp();
            Console.WriteLine("PJ1: printed the newest message of \"" + trip.Subject + "\" (" + (pj1.HasBeenTrimmed ? "trimmed" : "whole") + "):");
            Console.WriteLine(Indent(pj1.JustOneMessagePlainText));
            Console.WriteLine("PJ1: mail restored afterwards: " + (trip.HTMLBody == before));
            Console.WriteLine("Printed by the Outlook stand-in to " + Path.Combine(Environment.GetEnvironmentVariable("ACAL_OUTLOOK_STORE") ?? Path.Combine(Path.GetTempPath(), "ACalOutlookStore"), "printout.txt"));
            // PfT's own printing (Output.Print) prints the previewed document through a WebBrowser control, i.e. Internet
            // Explorer; Mono's WebBrowser has neither a document nor printing, so it is not run here.

            outlook.Quit();
            return 0;
        }

        private static void WriteOutput(string outputRoot, string folder, PfTOptions.OutputType type, PfTOptions.FileOrganisation organisation, Label feedback)
        {
            string path = Path.Combine(outputRoot, folder);
            if (Directory.Exists(path)) { Directory.Delete(path, true); }
            Directory.CreateDirectory(path);
            PfTOptions.OutputFolderPath = path;
            PfTOptions.SelectedOutputType = type;
            PfTOptions.SelectedFileOrganisation = organisation;
            try
            {
                Output.AsFile(HTMLBuilder.HTMLCustomisedDoc(), feedback);
            }
            catch (System.ComponentModel.Win32Exception ex)
            {
                // Opening the folder in Windows Explorer: there is no Explorer here.
                Console.WriteLine("  (" + ex.Message + ")");
            }
            Console.WriteLine("PfT " + type + ", " + organisation + ": " + path);
            foreach (string file in Directory.GetFiles(path).OrderBy(f => f))
            {
                Console.WriteLine("  " + Path.GetFileName(file) + " (" + new FileInfo(file).Length + " bytes)");
            }
        }

        private static void ListMessages(string heading)
        {
            Console.WriteLine(heading + ": " + SelectedCorrespondence.dsCorrespondence.MessageCount() + " messages in the correspondence");
            foreach (System.Data.DataRowView row in SelectedCorrespondence.dsCorrespondence.SortedMessagesDataView())
            {
                string text = row["PlainTextBody"].ToString().Trim().Replace("\r", "").Replace("\n", " / ");
                Console.WriteLine("  {0} | {1:yyyy-MM-dd HH:mm} | {2} | to {3} | {4} | {5}", row["Number"], row["SentOn"], row["From"], row["To"], row["Subject"],
                    text.Length > 70 ? text.Substring(0, 70) + "..." : text);
            }
        }

        private static string Indent(string text)
        {
            return "  | " + text.Trim().Replace("\r\n", "\n").Replace("\n", "\n  | ");
        }
    }

    /// <summary>The user at the screen: reads each dialog aloud and answers it.</summary>
    internal static class User
    {
        private static readonly Timer timer = new Timer { Interval = 300 };

        internal static void AnswerDialogs()
        {
            timer.Tick += (s, e) =>
            {
                foreach (Form dialog in Application.OpenForms.Cast<Form>().Where(f => f.Modal).ToList())
                {
                    var buttons = Controls(dialog).OfType<Button>().ToList();
                    string text = dialog.GetType().GetField("msgbox_text", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)?.GetValue(dialog) as string
                        ?? string.Join(" ", Controls(dialog).OfType<TextBoxBase>().Select(t => t.Text));
                    string answer = dialog.Text == "Save output to this folder?" ? "Yes" : new[] { "OK", "No", "Cancel" }.FirstOrDefault(a => buttons.Any(b => b.Text.Replace("&", "") == a));
                    Console.WriteLine("  [dialog \"" + dialog.Text + "\"] " + text.Trim().Replace(Environment.NewLine, " ") + " -> " + answer);
                    Button button = buttons.FirstOrDefault(b => b.Text.Replace("&", "") == answer);
                    if (button != null) { button.PerformClick(); } else { dialog.Close(); }
                }
            };
            timer.Start();
        }

        private static System.Collections.Generic.IEnumerable<Control> Controls(Control parent)
        {
            foreach (Control c in parent.Controls)
            {
                yield return c;
                foreach (Control child in Controls(c)) { yield return child; }
            }
        }
    }
}
