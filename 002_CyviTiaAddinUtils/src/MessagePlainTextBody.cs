using System;
using System.Text;

namespace CyviTia.AddinUtils
{
    public static class MessagePlainTextBody
    {
        public static string WithoutHeadings(string htmlBody)
        {

            // This method needs to recreate the plain text body of the message without the headings
            // and turning invalid subsequent header lines into text lines
            // and taking away text that indicates that that the line is the start of a new subtext

            // start by tidying it - taking out things that 
            // confuse the text reader
            htmlBody = Mail.TidyBody(htmlBody, isHtml: true);

            // and then get the plaintext version
            // because it is easier to deal with a plain text format

            string plainTextBody = Mail.PlainText(htmlBody);


            // next, split the plain text body into lines
            var lines = plainTextBody.Split(new[] { "\n", "\r\n" }, StringSplitOptions.RemoveEmptyEntries);

            System.Text.StringBuilder messageText = new StringBuilder();

            bool blankCount = false;

            for (int index = 0; index < lines.Length; index++)
            {
                if (LineIsHeadingLine(lines[index]) == false)
                {
                    // check if blank line is at end of message
                    if (!string.IsNullOrEmpty(lines[index].Trim()) && !TextLineStartsNewSubMessage(lines[index]))
                    {
                        // add the lines to a new text string
                        messageText.AppendLine(lines[index]);
                        blankCount = true;
                    }

                    //and because we're not also getting the blank lines before the header lines
                    //all the blank lines are being appended

                    if (string.IsNullOrEmpty(lines[index].Trim()) & blankCount)
                    {
                        // if this line isn't a heading line but it is blank
                        // and we've previously detected something other than a heading line
                        // worth having - add the blank line to the message text

                        // otherwise it's our line, but there are more lines from
                        // a reply that are making their way into this group of blank lines

                        //so reset blankCount
                        messageText.AppendLine();
                        blankCount = false;
                    }

                    
                }
            }


            return messageText.ToString();

        }

        private static bool LineIsHeadingLine(string line)
        {
            if (line.ToLower().StartsWith("from:"))
            {
                return true;
            }

            if (line.ToLower().StartsWith("sent:"))
            {
                return true;
            }
            if (line.ToLower().StartsWith("date:"))
            {
                return true;
            }
            if (line.ToLower().StartsWith("to:"))
            {
                return true;
            }
            if (line.ToLower().StartsWith("cc:"))
            {
                return true;
            }
            if (line.ToLower().StartsWith("bcc:"))
            {
                return true;
            }
            if (line.ToLower().StartsWith("subject:"))
            {
                return true;
            }

            //French
            if (line.ToLower().StartsWith("de:"))
            {
                return true;
            }
            if (line.ToLower().StartsWith("envoyé:"))
            {
                return true;
            }
            if (line.StartsWith("À:"))
            {
                return true;
            }
            if (line.ToLower().StartsWith("objet:"))
            {
                return true;
            }
            return false;
        }

        private static bool TextLineStartsNewSubMessage(string line)
        {
            // The 'On ....wrote:' should be removed by the TidyBody  method 


            if (line.Contains("From:"))
            {
                return true;
            }

            if (line.Contains("On") && line.Contains("wrote:"))
            {
                return true;
            }
            return false;
        }
    }
}
