using System.Text.RegularExpressions;

namespace CyviTia.AddinUtils
{
    /// <summary>
    /// Tidies e-mail HTML before it is split on '>' and read as text: conditional comments meant
    /// only for Office are taken out whole, the markers around content shown to every reader are
    /// taken out leaving the content, and so are XML processing instructions and null characters.
    /// Everything else is left as it is: Office tags such as the empty o:p pairs stay, since the
    /// text reader and the splitter take the closing tags after them as paragraph ends.
    /// </summary>
    public static class HTMLCleaner
    {
        private static readonly Regex hiddenConditionalComments = new Regex(@"<!--\[if [^\]]*\]>.*?<!\[endif\]-->", RegexOptions.IgnoreCase | RegexOptions.Singleline);
        private static readonly Regex conditionalMarkers = new Regex(@"<!--\[if [^\]]*\]-->|<!--\[endif\]-->|<!\[if [^\]]*\]>|<!\[endif\]>", RegexOptions.IgnoreCase);
        private static readonly Regex processingInstructions = new Regex(@"<\?[^>]*\?>");

        public static string CleanHTML(string html)
        {
            if (string.IsNullOrEmpty(html)) { return html; }

            html = html.Replace("\0", string.Empty);
            html = hiddenConditionalComments.Replace(html, string.Empty);
            html = conditionalMarkers.Replace(html, string.Empty);
            html = processingInstructions.Replace(html, string.Empty);
            return html;
        }
    }
}
