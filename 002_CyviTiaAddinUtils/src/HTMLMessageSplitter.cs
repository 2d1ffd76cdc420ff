/*
 * Splits one HTML message into an HTML fragment for each message quoted or appended inside it, and
 * rewrites image links in those fragments to point at local files. MessageBodies resets the static
 * fields, then AssembleHTMLBlocksAsStrings cuts the input at every '>' and sorts the pieces into
 * the html, head, body-tag, inner-body and closing-tag fields. BuildListOfHtmlMessages then cleans
 * the inner body, collects the element index where each message starts through
 * FindStartPointsOfEachNewMessage and its look-back helpers, and joins each index range into one
 * fragment. All state lives in static fields, so each run overwrites the results of the one
 * before. HtmlEverythingNeededBeforeBody and HtmlEverythingNeededAfterBody wrap a fragment back
 * into a full document and supply defaults for any parts that were not found.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.IO;
using System.Net;
using System.Windows;
using System.ComponentModel.Design;

namespace CyviTia.AddinUtils
{
	public static class HTMLMessageSplitter
	{
		#region exposed properties

		/// <summary>
		/// When true, FindStartPointsOfEachNewMessage writes the start indexes it found to
		/// TestDataPath with ".txt" appended.
		/// </summary>
		public static bool savingTestData = false;

		/// <summary>
		/// Set by LookBackOverPreviousLinesForMessageStart and reset for each element in
		/// FindStartPointsOfEachNewMessage. CheckForOnDateTimeSenderWrote reads it to decide
		/// whether it still needs a fallback.
		/// </summary>
		private static bool blnMessageStartFound;
		/// <summary>
		/// Input split at '&gt;', so each entry holds the text before one '&gt;' without that
		/// character; the '&gt;' is appended again whenever pieces are reassembled.
		/// </summary>
		private static string[] elements;
		/// <summary>
		/// Filled by AssembleHTMLBlocksAsStrings. Any part left empty gets its default the next
		/// time one of the HtmlEverything properties is read.
		/// </summary>
		public static string htmlHTML = string.Empty;
		private static string htmlHead = string.Empty;
		private static string htmlStyleBetweenHeadAndBody = string.Empty;
		private static string htmlBodyOpeningTag = string.Empty;
		private static string htmlBodyWithoutEnclosingTags = string.Empty;
		private static string htmlBodyClosingTag = string.Empty;
		private static string htmlHTMLClosingTag = string.Empty;
		/// <summary>
		/// Element indexes into the cleaned body array, kept in the order they were found. Each
		/// pair of consecutive entries bounds one message's range in BuildListOfHtmlMessages.
		/// </summary>
		public static List<int> MessageStarts = null;

		private static List<string> subMessagesHTML;
		private static string testDataPath = @"C:\Users\devuser\source\repos\BaseAddin\TestData";
		public static string TestDataPath 
		{
			get => testDataPath;
			set => testDataPath = value;
		}

		/// <summary>
		/// ByText looks for sender and "wrote:" header wording. ByDividingLine looks for one
		/// specific top-border style.
		/// </summary>
		public enum SplitMethod { ByText, ByDividingLine}
		private static SplitMethod selectedSplitMethod;
		internal static SplitMethod SelectedSplitMethod 
		{ 
			get => selectedSplitMethod;
			set => selectedSplitMethod = value;
		}

		#endregion exposed properties


		#region exposed calls

		/// <summary>
		/// The returned list is the static subMessagesHTML instance. On the next call,
		/// ClearVairables empties it before a new list is built, so copy it first if it must
		/// outlive that call.
		/// </summary>
		public static List<string> MessageBodies(string htmlMessage, SplitMethod splitMethodPassedIn)
		{
			// The reset is required because AssembleHTMLBlocksAsStrings appends to htmlHead and
			// htmlBodyWithoutEnclosingTags instead of assigning them.
			ClearVairables();
			selectedSplitMethod = splitMethodPassedIn;
			AssembleHTMLBlocksAsStrings(htmlMessage, false);
			BuildListOfHtmlMessages(true, false);
			return subMessagesHTML;
		}

		public static string HtmlEverythingNeededBeforeBody
		{
			get
			{
				// Each default is stored back in its field, so it persists until the next
				// ClearVairables.
				if (string.IsNullOrEmpty(htmlHTML))
				{
					htmlHTML = "<HTML xmlns:v=\"urn: schemas - microsoft - com:vml\" xmlns:o=\"urn: schemas - microsoft - com:office: office\" xmlns:w=\"urn: schemas - microsoft - com:office: word\" xmlns:m=\"http://schemas.microsoft.com/office/2004/12/omml\" xmlns=\"http://www.w3.org/TR/REC-html40\">";
				}
				if (string.IsNullOrEmpty(htmlHead))
				{
					htmlHead = "<HEAD><meta charset='UTF-8' /></HEAD>";
				}
				if (string.IsNullOrEmpty(htmlBodyOpeningTag))
				{
					htmlBodyOpeningTag = "<BODY link = \"blue\" vlink = \"purple\" >";
				}
				if (string.IsNullOrEmpty(htmlStyleBetweenHeadAndBody))
				{
					htmlStyleBetweenHeadAndBody = "<style>p {  font-size: 1em; }</style>";
					// The style is logged only when the default is supplied.
					Log.Record("Font-style: " + htmlStyleBetweenHeadAndBody);
				}
				return htmlHTML + htmlHead + htmlStyleBetweenHeadAndBody + htmlBodyOpeningTag;
			}
		}

		public static string HtmlEverythingNeededAfterBody
		{
			get
			{
				if (string.IsNullOrEmpty(htmlBodyClosingTag))
				{
					htmlBodyClosingTag = "</BODY>";
				}
				if (string.IsNullOrEmpty(htmlHTMLClosingTag))
				{
					htmlHTMLClosingTag = "</HTML>";
				}
				return htmlBodyClosingTag + htmlHTMLClosingTag;
			}
		}

		private static void ClearVairables()
		{
			blnMessageStartFound = false;
			if (elements != null)
				Array.Clear(elements, 0, elements.Length);
			htmlHTML = string.Empty;
			htmlHead = string.Empty;
			htmlStyleBetweenHeadAndBody = string.Empty;
			htmlBodyOpeningTag = string.Empty;
			htmlBodyWithoutEnclosingTags = string.Empty;
			htmlBodyClosingTag = string.Empty;
			htmlHTMLClosingTag = string.Empty;
			if (subMessagesHTML != null)
				subMessagesHTML.Clear();
		}

		#endregion exposed calls

		public static void AssembleHTMLBlocksAsStrings(string htmlBody, bool testing)
		{
			// Any text before the first '<' is dropped.
			if (htmlBody.Contains("<"))
			{
				htmlBody = htmlBody.Substring(htmlBody.IndexOf("<"));
            }
			// This lowercased copy is used only to detect which structural tags exist; the pieces
			// themselves keep their original case.
			string htmlBodyWithoutNewLines = htmlBody.ToLower();
			// Assemble the htmlHTML, htmlHead, and htmlBodyOpeningTag variables
			bool blnHTMLFound = htmlBodyWithoutNewLines.Contains("<html");
			bool blnHeadFound = htmlBodyWithoutNewLines.Contains("<head");
			bool blnBodyFound = htmlBodyWithoutNewLines.Contains("<body");
			bool blnFirstHTMLElementFound = false;
			bool blnGetHead = false;
			bool blnSaveStyleFound = false;
			bool blnGetBody = false;

			// With no html, head or body tag, the whole input counts as body content from element
			// 0 onward.
			if (!blnHTMLFound & !blnHeadFound & !blnBodyFound)
			{
				blnGetBody = true;
            }

			// Example: "<p>Hi</p>" splits into "<p", "Hi</p" and a trailing empty string.
			elements = htmlBody.Split('>');
			for (int e = 0; e < elements.Count(); e++)
			{
				// Head elements after the one holding "<head" keep their line breaks here;
				// CheckHtmlHeadForUTF removes them afterwards.
				if (!blnGetHead)
				{
					elements[e] = elements[e].RemoveNewLineCharacters();
				}
				// Every element containing "<html" overwrites htmlHTML, so the last match wins.
				if (elements[e].ToLower().Contains("<html")) 
					blnFirstHTMLElementFound = true;
				if (blnFirstHTMLElementFound)
				{
					htmlHTML = elements[e] + ">";
					blnFirstHTMLElementFound = false;
				}

				// The head is collected from the element holding "<head" through the element
				// holding "/head", both included.
				if (elements[e].ToLower().Contains("<head"))
					blnGetHead = true;
				if (blnGetHead) 
					htmlHead = htmlHead + elements[e] + ">";

				if (elements[e].ToLower().Contains("/head")) 
					blnGetHead = false;

				if ((blnSaveStyleFound & !blnGetBody)) 
					htmlStyleBetweenHeadAndBody = htmlStyleBetweenHeadAndBody + elements[e] + ">";

				if (elements[e].ToLower().Contains("<body"))
					htmlBodyOpeningTag = elements[e] + ">";
				// Body collection starts at the element after the one holding "<body", because the
				// flag is set from the previous element. It stops before the element holding
				// "/body", since that check runs before the append.
				if (e > 0)
				{ 
					if (elements[e - 1].ToLower().Contains("<body"))
						blnGetBody = true;
				}
				if (elements[e].ToLower().Contains("/body"))
					blnGetBody = false;
				if (blnGetBody)
					htmlBodyWithoutEnclosingTags = htmlBodyWithoutEnclosingTags + elements[e] + ">";
				if (elements[e].ToLower().Contains("/body"))
					htmlBodyClosingTag = elements[e] + ">";
				if (elements[e].ToLower().Contains("/html"))
					htmlHTMLClosingTag = elements[e] + ">";
			}
			// This ensures the head declares UTF-8 before anything reads htmlHead.
			htmlHead = CheckHtmlHeadForUTF(testing);
		}

		public static void BuildListOfHtmlMessages(bool AddFormatting, bool testing)
		{
			// This section begins with something, then continues with any number of
			// appended messages, each begining with an indicator that a new message
			// has started. The 0th element usually starts with an indicator, so this routine
			// makes sure it is sent to be a message

			MessageStarts = new List<int>();
			// Seeding index 0 makes any content before the first detected marker its own message.
			MessageStarts.Add(0);

			// Indexes in MessageStarts refer to this cleaned array, not to elements.
			string[] messageElements = HTMLCleaner.CleanHTML(htmlBodyWithoutEnclosingTags).Split('>');
			// On cancel, no new list is built, so MessageBodies returns whatever subMessagesHTML
			// already held: emptied by ClearVairables, or null before any run has finished.
			if (SelectedCorrespondence.CancelProcess) return;

			FindStartPointsOfEachNewMessage(MessageStarts, messageElements);
			int intAfterMessageElement = 0;
			subMessagesHTML = new List<string>(); 

			if (PfTOptions.ProcessAppendedMessages)
			{
				// Example: starts [0, 5, 12] and 20 elements give the ranges 0–4, 5–11 and 12–19.
				for (int y = 0; y <= MessageStarts.Count - 1; y++)
				{
					int fe = MessageStarts[y];
					if (y == MessageStarts.Count - 1)
					{
						intAfterMessageElement = messageElements.Length - 1;
                    }
					else
						intAfterMessageElement = MessageStarts[y + 1] - 1;
					AddMessageToSubMessages(fe, intAfterMessageElement, ref messageElements, AddFormatting);
				}
			}
			else
			{
				// With appended-message processing off, the whole body from index 0 to the end
				// becomes a single message.
				int intMessageStart = MessageStarts[0];
				intAfterMessageElement = messageElements.Length - 1;
				AddMessageToSubMessages(intMessageStart, intAfterMessageElement, ref messageElements, AddFormatting);
			}
		}

		private static string CheckHtmlHeadForUTF(bool testing)
		{
			try
			{
				if (!string.IsNullOrEmpty(htmlHead))
				{
					htmlHead = htmlHead.WithNewLineReturnRemoved();
					// Substring(6) replaces the first six characters with a tag carrying the
					// charset. For example, "<HEAD><title>x</title></HEAD>" becomes "<HEAD><meta
					// charset='UTF-8' /><title>x</title></HEAD>". Any exception is logged unless
					// testing, and the head is returned as it stands.
					if (!htmlHead.ToLower().Contains("utf-8"))
						htmlHead = "<HEAD><meta charset='UTF-8' />" + htmlHead.Substring(6);
				}
			}
			catch (Exception ex)
			{ if (!testing) Log.Error(ex, "htmlHead: " + htmlHead); }

			return htmlHead;
		}

		public static void FindStartPointsOfEachNewMessage(List<int> MessageStarts, string[] Elements)
		{
			int intTemporaryMessageStart = 0; // Used mainly to get back to the beginning of the element where the identifier is found when the method 
											  // to search back is used
			int intSkipLines = 0; // Used to get past identifier lines (eg. compare the "start of the these lines was found" below save only the beginning of the id.

			try
			{
				for (int e = 0; e <= Elements.Length - 1; e++)
				{
					if (intSkipLines == 0)
					{ // safeguard to skip over lines that cause a split of a message by accident
					  // for instance end of message 1 and start of message 2 contain duplicate sentences. The resulting double splits must be avoided
						blnMessageStartFound = false;
						switch (selectedSplitMethod)
						{
							case SplitMethod.ByText:
								// This check and the ones below can each fire for the same
								// element, so one element may add more than one start.
								if (Elements[e].LineContainsFromOrEquivalent())
								{
									LookBackOverPreviousLinesForMessageStart(MessageStarts, Elements, ref intTemporaryMessageStart, e);
								}
								// An "On …" element with "wrote:" two elements later is taken as a
								// start directly. The e += 2 plus the loop's increment resumes at
								// e+3; for example, a match at 10 records 10 and next examines 13.
								if (Elements[e].StartsWith("On ") && e + 2 < Elements.Length && Elements[e + 2].Contains("wrote:"))
								{
									MessageStarts.Add(e);
									e += 2;
								}
								else
								{
									if (Elements[e].LineContainsItemInList(MessageUtils.endingForOnDateSenderWroteLine))
									{
										CheckForOnDateTimeSenderWrote(MessageStarts, Elements, intTemporaryMessageStart, e);
									}
								}
								break;
							case SplitMethod.ByDividingLine:
								// Only this exact border style marks a divider; other divider
								// markup is not recognised.
								if (Elements[e].Contains("border:none;border-top:solid #E1E1E1"))
								{
									LookBackOverPreviousLinesForMessageStart(MessageStarts, Elements, ref intTemporaryMessageStart, e);
								}
								break;
                        }
					}
					if (intSkipLines > 0)
						intSkipLines--;
				}

				if (savingTestData)
				{
					System.IO.File.WriteAllText(testDataPath + ".txt", MessageStarts.IntListAsString());
				}
			}
			catch (Exception ex)
			{
				// On an exception the starts found so far are kept, and the messages are built
				// from them.
				ErrorHandler.Handle(ex);
			}
		}

		/// <summary>
		/// intMessageStart is passed by value, so changes the look-back makes to it never reach the
		/// caller.
		/// </summary>
		private static void CheckForOnDateTimeSenderWrote(List<int> MessageStarts, string[] Elements, int intMessageStart, int e)
		{
			// When the element itself has "On ", or begins with "Le " or "El ", the look-back runs
			// from that element.
			if (Elements[e].Contains("On ") || Elements[e].StartsWith("Le ") || Elements[e].StartsWith("El "))
			{
				LookBackOverPreviousLinesForMessageStart(MessageStarts, Elements, ref intMessageStart, e);
			}
			else
			{
				int intLookBackLimit = 0;
				if (e < 21)
					intLookBackLimit = e;
				else
					intLookBackLimit = e - 20;
				// Scans the preceding elements for "On ". For e=30 it covers elements 29 down to
				// 10, and every match runs a look-back, so several starts can be recorded.
				for (int d = e - 1; d >= intLookBackLimit; d--)
				{
					if (Elements[d].Contains("On "))
					{
						try
						{
							LookBackOverPreviousLinesForMessageStart(MessageStarts, Elements, ref intMessageStart, d);
						}
						catch (Exception ex)
						{
							ErrorHandler.Handle(ex, "", "e=" + e.ToString());
						}
					}
				}
				// The first look-back call always records a start, falling back to e itself and
				// setting the flag. The flag then makes the later passes of this loop do nothing.
				if (!blnMessageStartFound)
				{
					for (int d = e - 1; d >= e - 6; d--)
					{
						if (!blnMessageStartFound)
							LookBackOverPreviousLinesForMessageStart(MessageStarts, Elements, ref intMessageStart, e);
					}
				}
			}
		}

		/// <summary>
		/// Scans at most the 10 elements before e, stopping at index 0. An element containing
		/// "gmail_quote", or one starting with "&lt;BLOCKQUOTE" (case-sensitive), is itself the
		/// start. A closing tag, &lt;br or &lt;hr marks the next element as the start. For example,
		/// e=15 with element 12 being "&lt;/div" records 13.
		/// </summary>
		private static void LookBackOverPreviousLinesForMessageStart(List<int> MessageStarts, string[] Elements, ref int intMessageStart, int e)
		{
			try
			{
				for (int d = e - 1; d >= e - 10; d--)
				{
					if (d < 0)
					{
						break;
					}

					if (Elements[d].Contains("gmail_quote"))
					{
						intMessageStart = d;
						MessageStarts.Add(intMessageStart);
						blnMessageStartFound = true;
						break;
					}
					else
					{
						if (Elements[d].Trim().StartsWith("<BLOCKQUOTE"))
						{
							intMessageStart = d;
							MessageStarts.Add(intMessageStart);
							blnMessageStartFound = true;
							break;
						}
						else
						{
							if (Elements[d].Trim().StartsWith("</") | Elements[d].Trim().ToUpper().StartsWith("<BR") | Elements[d].Trim().ToUpper().StartsWith("<HR"))
							{
								intMessageStart = d + 1;
								// If that index is already listed, nothing is recorded and the
								// flag stays unchanged, which lets the fallback below record e.
								if (!MessageStarts.Contains(intMessageStart))
								{
									MessageStarts.Add(intMessageStart);
									blnMessageStartFound = true;
								}
								break;
							}
						}
					}
				}
				// The fallback also depends on the flag set by earlier calls for the same element.
				// If one of those calls already found a start, e is not added here.
				if (!blnMessageStartFound)
				{
					MessageStarts.Add(e);
					blnMessageStartFound = true;
				}
			}
			catch (Exception ex)
			{
				ErrorHandler.Handle(ex, "", "e:" + e.ToString() + "     MessageStarts.Count:" + MessageStarts.Count.ToString() +
																						 "      Elements.Length:" + Elements.Length.ToString() +
																						 "      IntMessageStart:" + intMessageStart.ToString());
			}
		}

		/// <summary>
		/// Joins elements FirstElement through LastElement inclusive. An element that throws is
		/// logged and skipped. Image rewrites made by AddElementToMessageBuilder are written back
		/// into the shared array.
		/// </summary>
		private static void AddMessageToSubMessages(int FirstElement, int LastElement, ref string[] Elements, bool AddFormatting)
		{
			StringBuilder MessageBuilder = new StringBuilder();
			string strMessage;

			for (var e = FirstElement; e <= LastElement; e++)
			{
				try
				{
					AddElementToMessageBuilder(Elements, MessageBuilder, e);
				}
				catch (Exception ex)
				{
					ErrorHandler.Handle(ex);
				}
			}
			strMessage = MessageBuilder.ToString();
			strMessage = HTMLCleaner.CleanHTML(strMessage);
			subMessagesHTML.Add(strMessage);
		}

		private static void AddElementToMessageBuilder(string[] Elements, StringBuilder MessageBuilder, int e)
		{
			// An empty element appends nothing, not even '>'.
			if (string.IsNullOrEmpty(Elements[e]))
			{
				MessageBuilder.Append(Elements[e]);
				return;
			}

			try
			{
				// Separator markers, blockquote tags and these list conditional comments are
				// dropped entirely, so they never appear in a fragment.
				if (Elements[e].Contains("--- Original") || Elements[e].Contains("---Original") || Elements[e].ToUpper().Contains("<BLOCKQUOTE")
					|| Elements[e].ToLower() == "<!--[if !supportlists]--" || Elements[e].ToLower() == "<!--[endif]--")
				{
					return;
				}

				// Image elements are either rewritten to point at a saved local file or blanked,
				// depending on the ShowEmbeddedImages option.
				if (Elements[e].Contains(" src="))
				{
					if (PfTOptions.ShowEmbeddedImages)
					{
						Elements[e] = ReconfiguredLinkToEmbeddedImage(Elements[e]);
					}
					else
					{
						Elements[e] = string.Empty;
					}
				}
			}
			catch (Exception ex)
			{
				ErrorHandler.Handle(ex);
			}

			MessageBuilder.Append(Elements[e] + ">");
		}

		private static string ReconfiguredLinkToEmbeddedImage(string element)
		{
			// If no local file can be resolved, the element is returned unchanged.
			string fileName = GetFileNameFromElement(element.Trim());
			if (!String.IsNullOrEmpty(fileName))
			{
				return LinkToSavedImaged(element, fileName);
			}
			else
			{
				return element;
			}
        }


		/// <summary>
		/// An http element is downloaded first, and the full local path is returned if that file
		/// exists. Otherwise the src=, alt= and id= attributes are tried in that order, and the
		/// first that names a file in the files folder wins as a bare name.
		/// </summary>
		private static string GetFileNameFromElement(string element)
		{
			string fileName = string.Empty;
			if (element.ToLower().Contains("http"))
			{
				fileName = GetFilenameAndDownloadRemoteImageFile(element);
				if (File.Exists(fileName))
				{
					return fileName;
				}
			}

			string strText = string.Empty;
			List<string> AttributesToTestForImageFile = new List<string>() { "src=", "alt=", "id=" };
			foreach (string strType in AttributesToTestForImageFile)
			{
				strText = GetFileNameFromAttribute(element, strType);
				if (!String.IsNullOrEmpty(strText))
				{
					return strText;
				}
			}

			return string.Empty;
		}

		private static bool FileExistsInTempFolder(string fileName)
		{
			string path = string.Empty;
			path = Mail.FilesFolderPath() + "\\" + fileName;
			if (File.Exists(path))
			{ 
				return true;
			}
			else
			{
				return false;
			}
		}

		private static string GetFileNameFromAttribute(string element, string attributeName)
		{
			if (element.Contains(attributeName))
			{
				// When the text holds "cid", its first four characters are dropped and the rest is
				// resolved to an attachment name through SelectedCorrespondence.
				string strText = element.Substring(element.IndexOf(attributeName)).TextWithinFirstSetOfBrackets();
				if (strText.Contains("cid"))
				{
					strText = SelectedCorrespondence.AttachmentFileNameFromCID(strText.Substring(4));
				}

				if (strText.ContainsImageFileExtension())
				{
					strText = strText.Substring(0, strText.IndexOfEndOfImageFileName());
				}

				// A name is returned only if that file exists in Mail.FilesFolderPath.
				if (FileExistsInTempFolder(strText))
				{
					return strText;
				}
				else
				{
					return string.Empty;
				}
			}
			else
			{
				return string.Empty;
			}
		}

		/// <summary>
		/// Tries, in order: a download for http elements, an image name in alt, a name taken from a
		/// cid: or cid= reference (adding an extension if none is present), and finally a match of
		/// the content ID against saved attachments. Returns empty when every step fails.
		/// </summary>
		private static string GetFileNameFromElementAndDownloadIfNecessay(string element)
		{
			string fileName = string.Empty;
			if (element.ToLower().Contains("http"))
			{
				fileName = GetFilenameAndDownloadRemoteImageFile(element);
			}
			if (string.IsNullOrEmpty(fileName))
			{
				fileName = ImageNameWithinAlt(element);
			}
			if (string.IsNullOrEmpty(fileName))
			{
				if (element.Contains("cid:") || element.Contains("cid="))
				{
					fileName = GetFilenameContainedInElement(element);
					if (!fileName.Contains("."))
					{
						fileName = FromFileNameWithNoTypeExtension(fileName);
					}
					if (string.IsNullOrEmpty(fileName))
					{
						fileName = GetFileNameByMatchingCIDToSavedAttachments(element);
					}
				}
			}
			if (string.IsNullOrEmpty(fileName))
			{
				string s = element.TextWithinFirstSetOfBrackets();
				if (s.Contains("_files/"))
				{
					s = s.Substring(s.IndexOf("_files"));
				}
				return fileName;
			}
			else
			{
				return fileName;
			}
		}

		/// <summary>
		/// Saves the image under the per-message files folder, using the last URL path segment as
		/// the file name. The path is returned whether or not the download succeeded; callers such
		/// as GetFileNameFromElement check File.Exists.
		/// </summary>
		public static string GetFilenameAndDownloadRemoteImageFile(string element)
		{
			string url = String.Empty;
			string fileName = String.Empty;
			string path = String.Empty;
			try
			{
				url = GetUrlFromElement(element);
				fileName = GetFileNameFromURL(url);

				if (!String.IsNullOrEmpty(fileName))
				{
					string folder = Locations.CorrespondencePathWith_FileSubFolder(Mail.MessageID());
					path = folder + "\\" + fileName;
					// Rejects names that resolve outside the folder. For example, a URL ending in
					// "/.." would otherwise resolve to the folder's parent.
					if (!IsPathInsideFolder(folder, path))
						return string.Empty;
					if (DownloadRemoteImageFile(url, path))
						Log.Record("Image downloaded at " + path);
					return path;
				}
				else
					return string.Empty;
			}
			catch (Exception ex)
			{
				Log.Error(ex, "", "url: " + url + Environment.NewLine + "fileName: " + fileName, false);
				return string.Empty;
			}
		}

		private static bool IsPathInsideFolder(string folder, string path)
		{
			// The trailing separator stops a sibling such as "C:\a\files2" from matching the base
			// "C:\a\files". An empty folder is taken as the current directory.
			string basePath = Path.GetFullPath(string.IsNullOrEmpty(folder) ? "." : folder)
				.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar;
			string fullPath = Path.GetFullPath(path);
			return fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase);
		}

		/// <summary>
		/// If "name.png" exists in the files folder, ".png" is appended. Otherwise, when the folder
		/// holds exactly one file, that file's name is used. In every other case the name is
		/// returned unchanged.
		/// </summary>
		private static string FromFileNameWithNoTypeExtension(string fileName)
		{
			string path = string.Empty;
			try
			{
				if (File.Exists(Mail.FilesFolderPath() + "\\" + fileName + ".png"))
				{
					fileName += ".png";
				}
				else
				{
					DirectoryInfo filesFolder = new DirectoryInfo(Mail.FilesFolderPath());
					if (filesFolder.Exists && filesFolder.GetFiles().Length == 1)
					{
						foreach (FileInfo file in filesFolder.GetFiles())
						{
							fileName = file.Name;
						}
					}
				}
			}
			catch (Exception ex)
			{
				Log.Error(ex, "path: " + path);
			}

			return fileName;
		}

		private static string GetFileNameByMatchingCIDToSavedAttachments(string element)
		{
			return AttachmentFileNameFromContentID(GetContentIDFromElement(element)).TrimToAtOrSpace();
		}

		public static string GetUrlFromElement(string element)
		{
			string url = string.Empty;

			try
			{
				// The URL runs from the first "http" to the next double quote. If no quote
				// follows, the exception is logged and the text from "http" to the end is
				// returned.
				url = element.Substring(element.IndexOf("http"));
				url = url.Substring(0, url.IndexOf('"'));
				if (url.Contains("&amp;"))
				{
					// Entity-encoded ampersands in the attribute are decoded. For example,
					// "a.png?x=1&amp;y=2" becomes "a.png?x=1&y=2".
					url = url.Replace("&amp;", "&");
				}
			}
			catch (Exception ex)
			{
				Log.Error(ex, "", "element: " + element);
			}

			return url;
		}

		public static string GetFileNameFromURL(string url)
		{
			// A query string is not part of the file name: "a.png?x=1&y=2" gives "a.png".
			string[] strings = url.Split('?')[0].Split('/');
			// An empty URL gives an empty name, because Split always returns at least one element.
			return strings[strings.Length - 1];
		}

		public static bool DownloadRemoteImageFile(string uri, string fileName)
		{
            // An existing file is treated as already downloaded, and no request is made.
            if (File.Exists(fileName))
            {
                return true;
            }
            else
            {
                ServicePointManager.Expect100Continue = true;
                // TLS 1.2 and 1.3 are added to the protocols the process already allows.
                ServicePointManager.SecurityProtocol |= SecurityProtocolType.Tls12 | SecurityProtocolType.Tls13;

                HttpWebResponse response = null;

                try
                {
                    response = (HttpWebResponse)((HttpWebRequest)WebRequest.Create(uri)).GetResponse();

                    // Only these statuses with an image content type are written to disk. The
                    // method still returns true when nothing was written, as long as no exception
                    // occurred.
                    if ((response.StatusCode == HttpStatusCode.OK ||
                        response.StatusCode == HttpStatusCode.Moved ||
                        response.StatusCode == HttpStatusCode.Redirect) &&
                        response.ContentType.StartsWith("image", StringComparison.OrdinalIgnoreCase))
                    {
                        using (Stream inputStream = response.GetResponseStream())
                        using (Stream outputStream = File.OpenWrite(fileName))
                        {
                            byte[] buffer = new byte[4096];
                            int bytesRead;
                            do
                            {
                                // The final Read returns 0, and writing zero bytes is harmless, so
                                // the loop ends after copying everything.
                                bytesRead = inputStream.Read(buffer, 0, buffer.Length);
                                outputStream.Write(buffer, 0, bytesRead);
                            } while (bytesRead != 0);
                        }
                    }
                    return true;
                }
                catch (Exception ex)
                {
                    Log.Error(ex, "", "url: " + uri + Environment.NewLine + "fileName: " + fileName, false);
                    return false;
                }
            }
        }

        private static string GetContentIDFromElement(string element)
		{
			// Example: an element containing src="cid:img1@x" gives img1@x, the text up to the
			// next double quote.
			int iStart = element.IndexOf("cid:") + 4;
			string contentID = element.Substring(iStart).Trim();
			try
			{
				if (contentID.Contains("\""))
				{
					contentID = contentID.Substring(0, contentID.IndexOf("\""));
				}
			}
			catch (Exception ex)
			{
				ErrorHandler.Handle(ex, "", "ContentID: " + contentID);
			}

			return contentID;
		}

		public static string AttachmentFileNameFromContentID(string contentID)
		{
            string fileName = string.Empty;

            try
			{
				Dictionary<string, string> AttachmentDictionary = new Dictionary<string, string>();
				AttachmentDictionary.TryGetValue(contentID, out fileName);
				return fileName;
			}
			catch (Exception ex)
			{
				Log.Error(ex, "contentID: " + contentID);
				return string.Empty;
			}
		}

		/// <summary>
		/// Rebuilds the element as its text through "src=", then the file URI in single quotes,
		/// then any attributes that follow the original src value. strUpToAndIncluding1stBracket is
		/// the text right after "src="; skipping the value's length plus two characters steps past
		/// the value and its two delimiters. On an inner exception the empty strLink is returned.
		/// </summary>
		private static string LinkToSavedImaged(string element, string path)
		{
			try
			{
				string strUpToAndIncludingSRC = string.Empty;
				string strUpToAndIncluding1stBracket = string.Empty;
				string strInnerBrackets = string.Empty;
				string strLink = string.Empty;
				string strSupplemental = string.Empty;
				string strAfterInnerBrackets = string.Empty;

				try
				{
					element = element.Trim();
					strUpToAndIncludingSRC = element.Substring(0, element.IndexOf("src=") + 4);
					strUpToAndIncluding1stBracket = element.Substring(strUpToAndIncludingSRC.Length);
					strInnerBrackets = element.Substring(element.IndexOf("src=")).TextWithinFirstSetOfBrackets();
					// Only an attribute after the src value counts here, not an "=" in its query string.
					if (strUpToAndIncluding1stBracket.Substring(strInnerBrackets.Length + 2).Contains("="))
					{
						strSupplemental = strUpToAndIncluding1stBracket.Substring(strInnerBrackets.Length + 2);
						strAfterInnerBrackets = element.Substring(strUpToAndIncludingSRC.Length + strInnerBrackets.Length + 6);
					}
					// A bare file name is prefixed with the files folder so that the URI is
					// absolute.
					if (!path.Contains(Mail.FilesFolderPath()))
					{
						path = Mail.FilesFolderPath() + @"\" + path;
					}
					path = UNCFilePath(path);
					strLink = strUpToAndIncludingSRC + "'" + path + "' " + strSupplemental;
				}
				catch (Exception ex)
				{
					ErrorHandler.Handle(ex, " element: " + element, " path: " + path);
				}

				return strLink;
			}
			catch (Exception ex)
			{
				Log.Error(ex, "", "");
				return string.Empty;
			}
		}

		public static string CreateBase64Image(string path, string strLeft)
		{
			string blocks = Mail.Base64ImageFromPath(path);
			// The data URI always declares image/png, whatever the file's actual type.
			return strLeft + "src='data:image/png;base64," + blocks + "'";
		}

		private static string UNCFilePath(string path)
		{
			path = path.Replace("/", "\\");
			path = path.Replace(" ", "%20");
			string[] s = path.Split(new char[] { '\\' }, StringSplitOptions.RemoveEmptyEntries);
			System.Text.StringBuilder sb = new System.Text.StringBuilder();
			sb.Append("file:///");
			for (int i = 0; i < s.Length; i++)
			{
				sb.Append(s[i]);
				if (i < s.Length - 1)
				{
					sb.Append("/");
				}
			}
			return sb.ToString();
		}

		public static string GetFilenameContainedInElement(string element)
		{
			string fileName = string.Empty;

			try
			{
				string txt = element;
				if (string.IsNullOrEmpty(fileName))
				{
					if (element.ToLower().Contains("src="))
					{
						// The text is narrowed step by step: after "src=", then after "cid:" or
						// "cid=", then cut at the end of the image file name. A trailing double
						// quote is removed at the end.
						txt = element.Substring(element.IndexOf("src=") + 4);
					}
					if (txt.ToLower().Contains("cid:"))
					{
						txt = txt.Substring(txt.IndexOf("cid:") + 4);
					}
					if (txt.ToLower().Contains("cid="))
					{
						txt = txt.Substring(txt.IndexOf("cid=") + 4);
					}
					if (txt.ContainsImageFileExtension())
					{

						txt = txt.Substring(0, txt.IndexOfEndOfImageFileName());

					}
					fileName = txt.TrimToAtOrSpace();
					if (fileName.EndsWith("\""))
					{
						fileName = fileName.Substring(0, fileName.Length - 1);
					}
				}

				txt = txt.Trim();
			}
			catch (Exception ex)
			{
				ErrorHandler.Handle(ex, "", element);
			}
			return fileName;
		}

		private static string ImageNameWithinAlt(string element)
		{
			int AltStartIndex = element.IndexOf("alt=");
			if (AltStartIndex < 0 || AltStartIndex + 5 > element.Length)
			{
				return string.Empty;
			}
			// The offset of 5 skips the characters alt=" so that, for example, alt="pic.jpg" gives
			// pic.jpg, provided IsImageFileName accepts it.
			string txt = element.Substring(AltStartIndex + 5);
			int endIndex = txt.IndexOf('"');
			if (endIndex < 0)
			{
				return string.Empty;
			}
			txt = txt.Substring(0, endIndex);
			if (txt.IsImageFileName())
			{
				return txt;
			}
			else
			{
				return string.Empty;
			}
		}

		public static string SavedImagePath(string element)
		{
			string pathToTest = string.Empty;
			if (element.Contains("http"))
			{
				pathToTest = GetFilenameAndDownloadRemoteImageFile(element);
			}
			else
			{
				string filename = GetFileNameFromElementAndDownloadIfNecessay(element);
				if (!String.IsNullOrEmpty(filename))
				{
					if (filename.Contains("."))
					{
						pathToTest = Locations.CorrespondenceDataFolderPath();
					}
					else
					{
						pathToTest = FromFileNameWithNoTypeExtension(filename);
					}
				}
			}

			if (!string.IsNullOrEmpty(pathToTest))
			{
				return pathToTest;
			}

			// When no path can be resolved, the element text itself is returned.
			return element;
		}
	}
}
