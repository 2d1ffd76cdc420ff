/*
 * Maps each Page value to a fixed web address and asks the shell to open it, so the system's
 * default handler for the address launches it. Any failure goes to ErrorHandler.Handle rather than
 * back to the caller.
 */
using System;
using System.Diagnostics;

namespace CyviTia.AddinUtils
{
    public static class WebPage
    {
        /// <summary>
        /// These are the pages Open can launch; Open does nothing for None.
        /// </summary>
        public enum Page
        {
            ACalBuy,
            ACalDownloadPage,
            ACalVersionHistory,
            PJ1Buy,
            PJ1DownloadPage,
            PJ1VersionHistory,
            P4TBuy,
            P4TDownloadPage,
            P4TVersionHistory,
            None
        };

        /// <summary>
        /// Open page on web
        /// </summary>
        public static void Open(Page page)
        {
            string url = string.Empty;
            // Each case only picks the address, and the launch happens once after the switch so
            // all pages share the same error handling.
            switch (page)
            {
                case Page.ACalBuy:
                    url = @"http://www.product-one.example/acal-buy/";
                    break;
                case Page.ACalDownloadPage:
                    url = @"http://www.product-one.example/free-download/";
                    break;
                case Page.ACalVersionHistory:
                    url = @"http://www.product-one.example/acal-version-history/";
                    break;
                case Page.PJ1Buy:
                    url = @"https://www.product-two.example/buy-a-licence/";
                    break;
                case Page.PJ1DownloadPage:
                    url = @"https://www.product-two.example/free-download/";
                    break;
                case Page.P4TBuy:
                    url = @"https://product-three.example/buy/";
                    break;
                case Page.P4TDownloadPage:
                    url = @"https://product-three.example/free-download/";
                    break;
                case Page.P4TVersionHistory:
                    url = @"https://product-three.example/version-history/";
                    break;
            }

            if (page != Page.None)
            {
                try
                {
                    // Process.Start with an address string hands it to the shell, which normally
                    // shows it in the default browser.
                    Process.Start(url);
                }
                catch (Exception ex)
                {
                    ErrorHandler.Handle(ex);
                }
            }
        }
    }
}
