// Stand-in for HLIB's EML reader (HLIB.MailFormats.EMLReader): reads an .eml message from a stream
// into its header fields and its body. Only the constructor is used by ACal's parts.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace HLIB.MailFormats
{
    public class EMLReader
    {
        private readonly Dictionary<string, string> headers = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        private readonly string body;

        /// <summary>
        /// Reads the header lines (folded lines joined) up to the first blank line, then the rest as
        /// the body. The stream is left open.
        /// </summary>
        public EMLReader(Stream stream)
        {
            StreamReader reader = new StreamReader(stream, Encoding.UTF8, true);
            string line;
            string lastName = null;
            while ((line = reader.ReadLine()) != null && line.Length > 0)
            {
                if ((line[0] == ' ' || line[0] == '\t') && lastName != null)
                {
                    headers[lastName] += " " + line.Trim();
                    continue;
                }
                int colon = line.IndexOf(':');
                if (colon <= 0) { continue; }
                lastName = line.Substring(0, colon).Trim();
                headers[lastName] = line.Substring(colon + 1).Trim();
            }
            body = reader.ReadToEnd();
        }
    }
}
