// Stands in for Crystal Reports' shared types (CrystalDecisions.Shared): the export formats, and the plain
// files this stand-in writes for them (a one-font PDF and a rich-text file that Word opens).
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace CrystalDecisions.Shared
{
    /// <summary>
    /// This stub defines only NoFormat, WordForWindows and PortableDocFormat, with the same numbers
    /// as Crystal Reports' own ExportFormatType; the library's enum also has other formats, such as
    /// RichText and Excel, that are not present here.
    /// </summary>
    public enum ExportFormatType
    {
        NoFormat = 0,
        WordForWindows = 3,
        PortableDocFormat = 5,
    }

    internal static class ReportFile
    {
        private const int LinesPerPage = 54;

        /// <summary>A PDF of the lines, 54 to an A4 page, in Helvetica 10 pt.</summary>
        internal static byte[] Pdf(IList<string> lines)
        {
            var pages = new List<string>();
            for (int i = 0; i == 0 || i < lines.Count; i += LinesPerPage)
            {
                var content = new StringBuilder("BT /F1 10 Tf 14 TL 50 800 Td\n");
                for (int j = i; j < i + LinesPerPage && j < lines.Count; j++)
                    content.Append('(').Append(PdfText(lines[j])).Append(") Tj T*\n");
                content.Append("ET");
                pages.Add(content.ToString());
            }
            // Objects: 1 catalog, 2 page tree, 3 font, then a page and its content for each page.
            var objects = new List<string>
            {
                "<< /Type /Catalog /Pages 2 0 R >>",
                null,
                "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>",
            };
            var kids = new StringBuilder();
            for (int p = 0; p < pages.Count; p++)
            {
                int pageObj = objects.Count + 1;
                kids.Append(pageObj).Append(" 0 R ");
                objects.Add($"<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 3 0 R >> >> /Contents {pageObj + 1} 0 R >>");
                objects.Add($"<< /Length {Latin1.GetByteCount(pages[p])} >>\nstream\n{pages[p]}\nendstream");
            }
            objects[1] = $"<< /Type /Pages /Kids [{kids.ToString().TrimEnd()}] /Count {pages.Count} >>";

            using (var ms = new MemoryStream())
            {
                var offsets = new List<long>();
                Write(ms, "%PDF-1.4\n");
                for (int o = 0; o < objects.Count; o++)
                {
                    offsets.Add(ms.Position);
                    Write(ms, $"{o + 1} 0 obj\n{objects[o]}\nendobj\n");
                }
                long xref = ms.Position;
                var sb = new StringBuilder($"xref\n0 {objects.Count + 1}\n0000000000 65535 f \n");
                foreach (var off in offsets) sb.Append(off.ToString("D10")).Append(" 00000 n \n");
                sb.Append($"trailer\n<< /Size {objects.Count + 1} /Root 1 0 R >>\nstartxref\n{xref}\n%%EOF\n");
                Write(ms, sb.ToString());
                return ms.ToArray();
            }
        }

        /// <summary>A rich-text document of the lines, one paragraph each.</summary>
        internal static string Rtf(IList<string> lines)
        {
            var sb = new StringBuilder(@"{\rtf1\ansi\deff0{\fonttbl{\f0 Arial;}}\f0\fs20" + "\n");
            foreach (var line in lines)
            {
                foreach (char c in line ?? "")
                {
                    if (c == '\\' || c == '{' || c == '}') sb.Append('\\').Append(c);
                    else if (c > 127) sb.Append(@"\u").Append((int)(short)c).Append('?');
                    else sb.Append(c);
                }
                sb.Append(@"\par" + "\n");
            }
            return sb.Append('}').ToString();
        }

        private static readonly Encoding Latin1 = Encoding.GetEncoding(28591);

        private static string PdfText(string s)
        {
            var sb = new StringBuilder();
            foreach (char c in s ?? "")
            {
                if (c == '(' || c == ')' || c == '\\') sb.Append('\\').Append(c);
                else if (c < 32 || c > 255) sb.Append(' ');
                else sb.Append(c);
            }
            return sb.ToString();
        }

        private static void Write(Stream s, string text)
        {
            var b = Latin1.GetBytes(text);
            s.Write(b, 0, b.Length);
        }
    }
}
