/*
 * Opens the help page that matches a screen of the application. ShowWebPage maps each WebPage
 * value to a fixed address and passes it to Process.Start. Any exception from starting the process
 * goes to ErrorHandler.Handle instead of reaching the caller. currentWebPage is a public field
 * that no code here reads or writes.
 */
using System;
using System.Diagnostics;

namespace CyviTia.AddinUtils
{
    public static class PfTHelp
    {
        /// <summary>
        /// Numbers follow declaration order from WizardLoad = 0, so inserting a member renumbers
        /// every member after it.
        /// </summary>
        public enum WebPage { WizardLoad = 0, Welcome, SplittingMessages, Register, Senders, MessageTabs,
            MessageGrid, Layout, Cover, Preview, Output, Feedback, Registered, About, Menu3, SearchAssistant3, Process3 };
        public static WebPage currentWebPage;

        static PfTHelp()
        {
        }

        public static void ShowWebPage(WebPage page)
        {
            string url = String.Empty;
            switch (page)
            {
                case WebPage.Welcome:
                    url = "http://producthelp.example/how-it-works/#Welcome";
                    break;
                case WebPage.SplittingMessages:
                    url = "http://producthelp.example/how-pft-splits-messages/";
                    break;
                case WebPage.Register:
                    url = "http://producthelp.example/how-it-works/#Register";
                    break;
                case WebPage.Senders:
                    url = "http://producthelp.example/how-it-works/#Senders";
                    break;
                case WebPage.MessageTabs:
                    url = "http://producthelp.example/how-it-works/#MessageTabs";
                    break;
                case WebPage.MessageGrid:
                    url = "http://producthelp.example/how-it-works/#MessagesGrid";
                    break;
                case WebPage.Layout:
                    url = "http://producthelp.example/how-it-works/#LayoutOptions";
                    break;
                case WebPage.Cover:
                    url = "http://producthelp.example/how-it-works/#Cover";
                    break;
                case WebPage.Preview:
                    url = "http://producthelp.example/how-it-works/#Preview";
                    break;
                case WebPage.Output:
                    url = "http://producthelp.example/how-it-works/#Output";
                    break;
                case WebPage.Feedback:
                    url = "http://producthelp.example/how-it-works/#Feedback";
                    break;
                case WebPage.Registered:
                    url = "http://producthelp.example/how-it-works/#RegistrationDetails";
                    break;
                case WebPage.About:
                    url = "http://producthelp.example/how-it-works/#About";
                    break;
                case WebPage.Menu3:
                    url = "http://producthelp.example/menu/";
                    break;
                case WebPage.SearchAssistant3:
                    url = "http://producthelp.example/search-assistant/";
                    break;
                // WizardLoad and Process3 have no case and fall here, leaving url empty.
                default:
                    break;
            }
            try
            {
                // The address string is handed to Process.Start, which opens it with whatever
                // handler the system uses for it.
                Process.Start(url);
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex, "", "");
            }
        }
    }
}
