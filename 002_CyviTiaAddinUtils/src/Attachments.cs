/*
 * Turns an Outlook attachment collection into one comma-separated string of HTML links, one for
 * each attachment.
 */
using System.Net;
using System.Text;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace CyviTia.AddinUtils {
    public static class Attachments {
        public static string AttachmentsAsHtmlLinks(Outlook.Attachments olAttachments) {
            StringBuilder sb = new StringBuilder();
            // Outlook collections start at 1, so i runs from 1 to Count, and the comma goes only
            // between items: three attachments give "a, b, c".
            for (int i = 1; i < olAttachments.Count + 1; i++) {
                Outlook.Attachment olAttachment = olAttachments[i];
                sb.Append(AttachmentInHtmlLink(olAttachment));
                if (olAttachments.Count > 1 && i < olAttachments.Count) {
                    sb.Append(", ");
                }
            }
            return sb.ToString();
        }

        private static string AttachmentInHtmlLink(Outlook.Attachment olAttachment) {
            // File name becomes the link target and display name the link text, both HTML-encoded.
            return "<a href=\"" + WebUtility.HtmlEncode(olAttachment.FileName) + "\">" + WebUtility.HtmlEncode(olAttachment.DisplayName) + "</a>";
        }
    }
}
