namespace CyviTia.ACalWinFormLib.Logic {
    using CyviTia.AddinUtils;
    using Microsoft.Exchange.WebServices.Data;
    using System;
    using System.IO;

    /// <summary>
    /// Provides a listener to attach to an Exchange service for tracing its requests and responses.
    /// </summary>
    internal class TraceListener : ITraceListener {

        /// <summary>
        /// Trace the passed web service request/ response message
        /// </summary>
        /// <param name="traceType">The xml content type</param>
        /// <param name="traceMessage">The xml content message</param>
        public void Trace(string traceType, string traceMessage) {
            CreateXMLTextFile(traceType, traceMessage.ToString());
        }

        /// <summary>
        /// Dump request, response messages in an XML file or text file depending on the passed argument for debugging
        /// </summary>
        /// <param name="fileName">File name string</param>
        /// <param name="traceContent">File content string</param>
        private void CreateXMLTextFile(string fileName, string traceContent) {
            try {
                // write fine in xml
                System.Xml.XmlDocument doc = new System.Xml.XmlDocument();
                // With no resolver, external entities and DTDs named in the trace are not fetched
                // while loading.
                doc.XmlResolver = null;
                // LoadXml throws on content that is not well-formed XML, and the catch then writes
                // it as plain text instead.
                doc.LoadXml(traceContent);

                // The trace type is the file name, so each trace of the same type overwrites the
                // previous file.
                doc.Save(Locations.AppDataFolderPath + "\\" + fileName + ".xml");
            } catch (Exception e) {
                // else print in text format
                File.WriteAllText(Locations.AppDataFolderPath + "\\" + fileName + ".txt", traceContent);
            }
        }
    }
}
