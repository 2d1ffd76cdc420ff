using System.Text.RegularExpressions;

namespace CyviTia.AddinUtils
{
    /// <summary>
    /// Tidies e-mail HTML before it is split on '>' and read as text: conditional comments meant
    /// only for Office are taken out whole, the markers around content shown to every reader are
    /// taken out leaving the content, and so are Office namespace tags (o:p and the like), XML
    /// processing instructions and null characters. Everything else is left as it is.
    /// </summary>
    public static class HTMLCleaner
    {
        private static readonly Regex hiddenConditionalComments = new Regex(@"<!--\[if [^\]]*\]>.*?<!\[endif\]-->", RegexOptions.IgnoreCase | RegexOptions.Singleline);
        private static readonly Regex conditionalMarkers = new Regex(@"<!--\[if [^\]]*\]-->|<!--\[endif\]-->|<!\[if [^\]]*\]>|<!\[endif\]>", RegexOptions.IgnoreCase);
        private static readonly Regex officeTags = new Regex(@"</?[a-z]+:[a-z0-9]+(\s[^>]*)?>", RegexOptions.IgnoreCase);
        private static readonly Regex processingInstructions = new Regex(@"<\?[^>]*\?>");

        public static string CleanHTML(string html)
        {
            if (string.IsNullOrEmpty(html)) { return html; }

            html = html.Replace("\0", string.Empty);
            html = hiddenConditionalComments.Replace(html, string.Empty);
            html = conditionalMarkers.Replace(html, string.Empty);
            html = officeTags.Replace(html, string.Empty);
            html = processingInstructions.Replace(html, string.Empty);
            return html;
        }
    }
}
