/*
 * Drives Word through COM interop to build and edit documents. One routine builds demonstration
 * documents in two Word instances, using the clipboard, headings, a header, a footer and a table.
 * The other routines are helpers that take an open document and append paragraphs, hyperlinks,
 * pictures or page-number footer text, adjust paragraph spacing, or clean up a bookmark name. The
 * helpers that return a document return the same object they were given, so calls can be chained.
 * Several helpers work through the document's active window and selection, so the document must
 * have a window.
 */
using System;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Word = Microsoft.Office.Interop.Word;

namespace CyviTia.AddinUtils
{
    public static class WordUtils
    {
        /// <summary>
        /// Builds two documents. The first is visible and left open, with two headings and the
        /// pasted clipboard HTML. The second is hidden; it gets a header with a PAGE field, a
        /// footer, headings and a 5 by 5 table, is saved to a fixed path, and then its Word
        /// instance quits.
        /// </summary>
        public static void BuildDoc()
        {
            // This instance is never quit here, so it and its document stay open after the method
            // returns.
            Word.Application winword = new Word.Application();
            winword.Visible = true;
            Word.Documents docs = winword.Documents;
            Word.Document doc = docs.Add();

            // The clipboard is filled first because the paste after the two headings reads from
            // it.
            Clipboard.SetText(HTMLBuilder.HTMLOpeningBlock, TextDataFormat.Html);

            //Insert paragraph after
            Word.Paragraph oPara1;
            oPara1 = doc.Content.Paragraphs.Add();
            oPara1.Range.Text = "Heading 1";
            object style = "Heading 1";
            oPara1.Range.set_Style(ref style);

            //Insert paragraph after
            Word.Paragraph oPara2;
            oPara2 = doc.Content.Paragraphs.Add();
            oPara2.Range.Text = "Heading 2";
            object style2 = "Heading 2";
            oPara2.Range.set_Style(ref style2);

            // Pasting at the end of the document keeps the two headings added above.
            doc.Range(doc.Content.End - 1, doc.Content.End - 1).Paste();

            //Arrange headers and footers with page numbers
            Word.Application wordApp2 = null;
            try
            {
                // A second, hidden Word instance is started; it is quit on success or on an
                // exception.
                wordApp2 = new Word.Application();
                wordApp2.Visible = false;
                object missing = System.Reflection.Missing.Value;
                Word.Document aDoc = wordApp2.Documents.Add(ref missing, ref missing, ref missing, ref missing);

                foreach (Word.Section section in aDoc.Sections)
                {
                    Word.Range headerRange =
                    section.Headers[Word.WdHeaderFooterIndex.wdHeaderFooterPrimary].Range;

                    headerRange.Fields.Add(headerRange, Word.WdFieldType.wdFieldPage);
                    headerRange.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphCenter;
                    headerRange.Font.ColorIndex = Word.WdColorIndex.wdBlue;
                    headerRange.Font.Size = 10;
                    // Inserting the text before the PAGE field keeps the field in the header.
                    headerRange.InsertBefore("Header text goes here");
                }
                foreach (Word.Section wordSection in aDoc.Sections)
                {
                    Word.Range footerRange;
                    footerRange = wordSection.Footers[Word.WdHeaderFooterIndex.wdHeaderFooterPrimary].Range;
                    footerRange.Font.ColorIndex = Word.WdColorIndex.wdDarkRed;
                    footerRange.Font.Size = 10;
                    footerRange.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphCenter;
                    footerRange.Text = "Footer text goes here";

                }

                // The HTML clipboard format needs its header of byte offsets before the markup.
                string htmlHeader = "Version:0.9\r\nStartHTML:{0:D10}\r\nEndHTML:{1:D10}\r\nStartFragment:{0:D10}\r\nEndFragment:{1:D10}\r\n";
                // Every offset is padded to ten digits, so the header has the same length whatever
                // numbers fill it. Formatting it with zeros gives that length, 105 characters,
                // which is where the HTML starts. For example, a 2,000-byte block gives htmlStart
                // 105 and htmlEnd 2,105. The header is ASCII, so its character count equals its
                // byte count.
                int htmlStart = string.Format(htmlHeader, 0, 0).Length;
                int htmlEnd = htmlStart + Encoding.UTF8.GetByteCount(HTMLBuilder.HTMLOpeningBlock);
                Clipboard.SetText(string.Format(htmlHeader, htmlStart, htmlEnd) + HTMLBuilder.HTMLOpeningBlock, TextDataFormat.Html);

                //Header / footer with pages - Paste Content at the beginning of the document
                aDoc.Content.SetRange(0, 0);
                aDoc.Content.Paste();

                //Insert paragraph after
                Word.Paragraph aPara1;
                aPara1 = aDoc.Content.Paragraphs.Add(ref missing);
                style = "Heading 1";
                aPara1.Range.set_Style(ref style);
                aPara1.Range.Text = "Para 1 text";
                // Ends the heading with a paragraph mark, so the next content starts in a new
                // paragraph.
                aPara1.Range.InsertParagraphAfter();

                //Insert paragraph after
                Word.Paragraph aPara2;
                aPara2 = aDoc.Content.Paragraphs.Add(ref missing);
                object style3 = "Heading 2";
                aPara2.Range.set_Style(ref style3);
                aPara2.Range.Text = "Para 2 text";
                aPara2.Range.InsertParagraphAfter();

                //Create a 5 X 5 table and insert some dummy record data   
                Word.Table firstTable = aDoc.Tables.Add(aPara1.Range, 5, 5, ref missing, ref missing);

                firstTable.Borders.Enable = 1;
                foreach (Word.Row row in firstTable.Rows)
                {
                    foreach (Word.Cell cell in row.Cells)
                    {
                        //Header Row
                        if (cell.RowIndex == 1)
                        {
                            cell.Range.Text = "Column " + cell.ColumnIndex;
                            cell.Range.Font.Bold = 1;
                            cell.Range.Font.Name = "verdana";
                            cell.Range.Font.Size = 10;
                            cell.Shading.BackgroundPatternColor = Word.WdColor.wdColorGray25;
                            //Center alignment for the Header cells
                            cell.VerticalAlignment = Word.WdCellVerticalAlignment.wdCellAlignVerticalCenter;
                            cell.Range.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphCenter;
                        }
                        //Data Row
                        else
                        {
                            // Data cells get RowIndex minus 2 plus ColumnIndex, so row 2, column 1
                            // shows 1 and row 5, column 5 shows 8.
                            cell.Range.Text = (cell.RowIndex - 2 + cell.ColumnIndex).ToString();
                        }
                    }
                }

                //Save the document
                object filename = "c:\\temp1.docx";
                // Saves to a fixed path on the C drive; if that location cannot be written, SaveAs
                // throws and the catch below quits the hidden instance.
                aDoc.SaveAs(ref filename);

                // Closing the document, then quitting and clearing wordApp2, means the catch has
                // nothing left to quit if the message box throws.
                aDoc.Close(ref missing, ref missing, ref missing);
                aDoc = null;
                wordApp2.Quit(ref missing, ref missing, ref missing);
                wordApp2 = null;
                MessageBox.Show("Document created successfully !");
            }
            catch (Exception ex)
            {
                if (wordApp2 != null)
                {
                    // wdDoNotSaveChanges lets the invisible instance close without raising a save
                    // prompt that no one could see.
                    wordApp2.Quit(Word.WdSaveOptions.wdDoNotSaveChanges);
                    wordApp2 = null;
                }
                // Errors are shown to the user, not rethrown, and the visible first instance is
                // left as it is.
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Return a valid bookmark name
        /// </summary>
        public static string ValidatedBookmarkName(string draftName)
        {
            // Spaces, dots and colons become underscores first, so they survive the character
            // filter below instead of being dropped: "Q1 Report.v2" becomes "Q1_Report_v2".
            draftName = draftName.Replace(" ", "_");
            draftName = draftName.Replace(".", "_");
            draftName = draftName.Replace(":", "_");

            // When the pattern matches, the name is returned unchanged, skipping both the filter
            // and the length cut below.
            if (Regex.IsMatch(draftName, @"^(?!\d)\w{ 1,40}$"))        //1-40 characters, beginning with a alpha
            {
                return draftName;
            }
            else //Remove disallowed characters
            {
                StringBuilder sb = new StringBuilder();

                // Keeps only letters, digits and underscores and drops everything else with no
                // replacement, so "a-b#c" becomes "abc". An input made only of other characters
                // yields an empty string.
                foreach (char c in draftName)
                {
                    if (char.IsLetterOrDigit(c) || c.ToString() == "_")
                    {
                        sb.Append(c);
                    }
                }
                draftName = sb.ToString();
            }

            //truncate to maximum 40 characters
            if (draftName.Length > 39) //0 base
            {
                // Names longer than 39 characters are cut to their first 39.
                draftName = draftName.Substring(0, 39);
            }

            return draftName;
        }

        /// <summary>
        /// https://social.msdn.microsoft.com/Forums/office/en-US/1c89ff60-4313-4cbb-a0ea-135e044edb06/page-numbers-in-footer-on-word-2010?forum=worddev
        /// </summary>
        public static Word.Document AddPageNumbersToDoc(Word.Document doc, string footerText)
        {
            // Reset selection (START)
            doc.ActiveWindow.ActivePane.View.SeekView = Word.WdSeekView.wdSeekCurrentPageFooter;
            object missing = System.Reflection.Missing.Value;

            // The view shows the current page's footer, so text typed at the selection lands in
            // that footer; the tab separates the caller's text from the page count.
            doc.ActiveWindow.Selection.TypeText(footerText + " \t Page ");
            object start1 = Word.WdFieldType.wdFieldNumPages;
            object end1 = Word.WdFieldType.wdFieldPage;

            // end1 holds the PAGE field type and start1 holds NUMPAGES, so the footer reads, for
            // example, "Draft, Page 3 of 10": the current page, then " of ", then the total.
            doc.ActiveWindow.Selection.Fields.Add(doc.ActiveWindow.Selection.Range, ref end1, ref missing, ref missing);
            doc.ActiveWindow.Selection.TypeText(" of ");
            doc.ActiveWindow.Selection.Fields.Add(doc.ActiveWindow.Selection.Range, ref start1, ref missing, ref missing);
            // Reset selection (END)
            doc.ActiveWindow.ActivePane.View.SeekView = Word.WdSeekView.wdSeekMainDocument;
            // By this point the view is back on the main document, so later typing at the
            // selection goes into the body.
            return doc;
        }

        /// <summary>
        /// Sets single line spacing and no space before or after on every paragraph of the document
        /// </summary>
        public static Word.Document DocumentWithSinglespacingAndSpaceBeforeAndAfterParagraphaRemoved(Word.Document oDoc)
        {
            // Setting the format on Content applies it to every paragraph at once, so no loop over
            // paragraphs is needed; the spacing values are in points.
            Word.ParagraphFormat format = oDoc.Content.ParagraphFormat;
            format.LineSpacingRule = Word.WdLineSpacing.wdLineSpaceSingle;
            format.SpaceBefore = 0f;
            format.SpaceAfter = 0f;
            return oDoc;
        }

        /// <summary>
        /// Add final paragraph to message
        /// </summary>
        public static Word.Paragraph AddFinalParagraph(Word.Document oDoc, string text, bool centre, bool bold)
        {
            Word.Paragraph oPara;
            object missing = System.Reflection.Missing.Value;
            // Paragraphs.Add appends the new paragraph at the end of the document; the 2f below is
            // a 2-point gap after it.
            oPara = oDoc.Content.Paragraphs.Add(ref missing);
            oPara.Format.SpaceAfter = 2f;
            oPara.Range.Text = text;
            if (centre)
            {
                oPara.Range.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphCenter;
            }
            if (bold)
            {
                oPara.Range.Font.Bold = 3;
            }

            // Adds a paragraph mark after the text, so later content goes into a new paragraph
            // after this one.
            oPara.Range.InsertParagraphAfter();
            return oPara;
        }

        /// <summary>
        /// Add link to end of message
        /// </summary>
        public static void AddFinalParagraphAsHyperlink(Word.Document oDoc, string text, string addressForJump, bool centre)
        {
            try
            {
                Word.Paragraphs oParagraphs;
                oParagraphs = oDoc.Content.Paragraphs;

                Word.Range objRange;
                object missing = System.Reflection.Missing.Value;
                // The paragraph is appended empty with 6 points after it and given a following
                // paragraph mark; its range then becomes the hyperlink's anchor.
                Word.Paragraph oPara = oParagraphs.Add(ref missing);
                oPara.Range.Text = "";
                oPara.Format.SpaceAfter = 6;
                oPara.Range.InsertParagraphAfter();
                objRange = oPara.Range;

                Word.Hyperlink objHyperink;

                //address within doc
                object address = addressForJump;
                object oMissing = System.Reflection.Missing.Value;
                object target = text;
                object addressItem = target;
                Word.Hyperlinks objHyperlinks;

                objHyperlinks = objRange.Hyperlinks;
                // Arguments are positional: addressForJump is the Address and text is the
                // displayed text, while SubAddress, ScreenTip and Target are left out.
                objHyperink = objHyperlinks.Add(objRange, ref address, ref oMissing, ref oMissing, ref addressItem, ref oMissing);
            }
            catch (Exception ex)
            {
                // Any failure is logged and swallowed, so callers get no sign that the link was
                // not added.
                Log.Error(ex);
            }
        }

        /// <summary>
        /// Scroll to end of document
        /// </summary>
        public static void MoveToEndOfDocument(Word.Document oDoc)
        {
            // A document's last character is its final paragraph mark, so the selection ends up at
            // the very end.
            oDoc.Characters.Last.Select();
        }

        /// <summary>
        /// Add picture at end of document
        /// </summary>
        public static Word.Document AddPictureToEndOfDoc(Word.Document oDoc, string pictureFileName)
        {
            object oMissing;

            //Move to end of document
            Word.Range objRange;
            oMissing = System.Reflection.Missing.Value;

            // Passing Missing for both start and end gives a range over the whole document, which
            // the collapse below shrinks to its end point.
            objRange = oDoc.Range(ref oMissing, ref oMissing);

            oMissing = Word.WdCollapseDirection.wdCollapseEnd;
            objRange.Collapse(ref oMissing);
            objRange.Select();

            //Insert Image
            Word.InlineShapes oInlineShapes;
            Word.InlineShape oInlineShape;
            object saveWithDocument;

            oInlineShapes = objRange.InlineShapes;

            // oMissing is reset here; otherwise the collapse direction still held in it would be
            // passed to AddPicture as LinkToFile.
            oMissing = System.Type.Missing;
            saveWithDocument = System.Type.Missing;

            // The InlineShapes collection comes from the collapsed end range, so the picture is
            // inserted inline at the end of the document, with Word's defaults for linking and
            // saving.
            oInlineShape = oInlineShapes.AddPicture(pictureFileName, ref oMissing, ref saveWithDocument, ref oMissing);

            return oDoc;
        }
    }
}
