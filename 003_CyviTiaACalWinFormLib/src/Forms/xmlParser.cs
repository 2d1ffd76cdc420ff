using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Xml;

namespace CyviTia.ACalWinFormLib.Forms
{
    /// <summary>
    /// Builds a tree of the distinct element and attribute paths in an XML file and ticks nodes
    /// that look like name, mail or staff fields. State is static, so only one parse should run at
    /// a time.
    /// </summary>
    class xmlParser
    {
        internal static string elementName = String.Empty;
        /// <summary>
        /// Holds the current name at each depth, up to nine levels; a deeper element raises
        /// IndexOutOfRangeException, which the catch below shows as a message.
        /// </summary>
        static string[] xmlElements = new string[9];
        /// <summary>
        /// Paths already added to the tree; repeated records such as a second fault under faults
        /// are shown once.
        /// </summary>
        internal static List<string> elementNamesAlreadyProcessed = new List<string>();

        static TreeNode topNode; // e.g. faults
        static TreeNode node1; // e.g. fault
        static TreeNode node2; // e.g. subject
        static TreeNode node3; // e.g. description
        static TreeNode node4; // e.g. string
        static TreeNode node5; // e.g. restriction

        static TreeNode node6; // e.g. restriction in MDT type
        static TreeNode nodeX;

        internal static void ParseXmlFileAndShowDataStructureInTreeviw(string fileName, TreeView tView1)
        {
            XmlTextReader reader = new XmlTextReader(fileName);
            // With no resolver, external DTDs and entities are not fetched.
            reader.XmlResolver = null;

            node1 = new TreeNode();
            node2 = new TreeNode();
            node3 = new TreeNode();
            node4 = new TreeNode();
            node5 = new TreeNode(); // this node will be for a restriction
            node6 = new TreeNode();  // this node will be for a restriction in an MDT type e.g. XDataRecord

            nodeX = new TreeNode();
            topNode = null;

            tView1.Nodes.Clear();
            elementNamesAlreadyProcessed.Clear();

            try
            {
                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element: // The node is an element.
                            // Don't bother with the first namespace line
                            if (reader.Name != "xs:schema")
                            {
                                CreateElementNameFromDepthOfCurrentElement(reader.Depth, reader.Name);
                                // Adds a node only for a path not seen before, e.g.
                                // faults\fault\subject, so the tree shows structure, not every
                                // record.
                                if (!elementNamesAlreadyProcessed.Contains(elementName))
                                {
                                    nodeX = CreateTreeNode(tView1, reader.Depth, reader.Name);

                                    AddNodesForInLineAttributes(reader);
                                }
                                // Some elements are defined in more than one place. This means that they are added to xmlElements more than once which then builds the wrong element name.

                                RecordThatElementHasBeenProcessed(reader);
                            }
                            break;
                        case XmlNodeType.Text: //Display the text in each element.
                            // Text that belongs to a repeated element is attached to the last new
                            // node.
                            if (nodeX != null)
                            {
                                // Only the first text value is appended, e.g. "email (a@b)"; later
                                // text is skipped once the node holds "(".
                                if (!nodeX.Text.Contains("("))
                                {
                                    nodeX.Text = nodeX.Text + " (" + reader.Value + ")";
                                }
                                // The check runs on the whole text, so the appended value can also
                                // cause the tick.
                                if (nodeX.Text.ToLower().Contains("mail") || nodeX.Text.ToLower().Contains("staff")) // This is pretty specific to MCM data. No harm in keeping it here unless there somehow appears an element that contains this in its value
                                {
                                    nodeX.Checked = true;
                                }
                                else if (nodeX.Text.ToLower().Contains("full")) // FullName for {People OR Students} in MCM data OR Fullname in Engage data contains this. No harm in keeping it here unless there somehow appears an element that contains this in its value
                                {
                                    nodeX.Checked = true;
                                }
                            }
                            break;
                    }

                }
            }
            catch (XmlException xmlEx)
            {
                ShowXmlErrorMessage(xmlEx, fileName);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.StackTrace, ex.Message);
            }
            finally
            {
                reader.Close();
                // Expands whatever was built, even after an error partway through the file.
                tView1.ExpandAll();
            }
        }

        private static void AddNodesForInLineAttributes(XmlTextReader reader)
        {
            if (nodeX != null)
            {
                // https://www.xml.com/lpt/a/1643
                // https://docs.microsoft.com/en-us/dotnet/api/system.xml.xmlreader.movetoattribute?view=net-5.0#lxsystemxmlxmlreadermovetoattributesystemstringsystemstring-name-system-string-namespaceuri-

                if (reader.HasAttributes)
                {
                    // On an attribute the reader's Depth is one more than its element's, so the
                    // attribute's path is stored one level down.
                    while (reader.MoveToNextAttribute())
                    {
                        // Some elements are defined in more than one place. This means that they are added to xmlElements more than once which then builds the wrong element name.
                        CreateElementNameFromDepthOfCurrentElement(reader.Depth, reader.Name);
                        if (!elementNamesAlreadyProcessed.Contains(elementName))
                        {
                            // Pads the name to 25 characters so the values line up in the tree.
                            TreeNode childNode = new TreeNode(reader.Name.PadRight(25) + "(" + reader.Value + ")");
                            childNode.Tag = elementName;
                            childNode.ToolTipText = elementName;
                            nodeX.Nodes.Add(childNode);
                        }
                        RecordThatElementHasBeenProcessed(reader);
                    }
                }
                // 5 Restore the original node to what it was
                reader.MoveToElement();
                // https://msdn.microsoft.com/en-us/library/system.xml.xmlreader.moveto(v=vs.110).aspx
                // MoveTo Moves to the node where the current attribute node is positioned.
                // https://docs.microsoft.com/en-us/dotnet/api/system.xml.xmlreader.moveto?view=net-5.0#lxsystemxmlxmlreadermovetosystemxmlxmlvalidatingreader-validator-system-xml-schema-validationflags-flags-)
                CreateElementNameFromDepthOfCurrentElement(reader.Depth, reader.Name);
            }
        }

        internal static void CreateElementNameFromDepthOfCurrentElement(int depth, string name)
        {
            // Sets the slot for this depth; deeper slots keep stale names but are not used by this
            // depth's path.
            xmlElements[depth] = name;
            switch (depth)
            {
                case 0:
                    elementName = xmlElements[0];
                    break;
                case 1:
                    elementName = xmlElements[0] + "\\" + xmlElements[1];
                    break;
                case 2:
                    elementName = xmlElements[0] + "\\" + xmlElements[1] + "\\" + xmlElements[2];
                    break;
                case 3:
                    elementName = xmlElements[0] + "\\" + xmlElements[1] + "\\" + xmlElements[2] + "\\" + xmlElements[3];
                    break;
                case 4:
                    elementName = xmlElements[0] + "\\" + xmlElements[1] + "\\" + xmlElements[2] + "\\" + xmlElements[3] + "\\" + xmlElements[4];
                    break;
                case 5:
                    elementName = xmlElements[0] + "\\" + xmlElements[1] + "\\" + xmlElements[2] + "\\" + xmlElements[3] + "\\" + xmlElements[4] + "\\" + xmlElements[5];
                    break;
                // Beyond depth 5 elementName keeps the previous value, so deeper elements add no
                // path of their own.
                default:
                    break;
            }
        }

        private static void RecordThatElementHasBeenProcessed(XmlTextReader reader)
        {
            // If it is a basic name don't bother to record it.
            // Basic information is like string, embeded etc
            if (!String.IsNullOrEmpty(reader.Name) && !String.IsNullOrEmpty(reader.Name))
            {
                if (!elementNamesAlreadyProcessed.Contains(elementName))
                {
                    elementNamesAlreadyProcessed.Add(elementName);
                }
            }
        }

        private static TreeNode CreateTreeNode(TreeView tv, int depth, string name)
        {
            switch (depth) // based on depth create and plant the node
            {
                case 0: // e.g. faults
                    topNode = new TreeNode(name);
                    topNode.Tag = elementName;
                    tv.Nodes.Add(topNode);
                    return topNode;
                case 1: // e.g. fault
                    node1 = new TreeNode(name);
                    node1.Tag = elementName;
                    if (topNode == null)
                    {
                        topNode = new TreeNode(name);
                        tv.Nodes.Add(topNode);
                    }
                    topNode.Nodes.Add(node1);
                    return node1;
                case 2: // e.g. subject
                    node2 = new TreeNode(name);
                    node2.Tag = elementName;
                    // Depends on the node at the depth above having been set by an earlier
                    // element; the start-up defaults are not in the tree, so children added to
                    // them are not shown.
                    node1.Nodes.Add(node2);
                    return node2;
                case 3: // e.g. description
                    node3 = new TreeNode(name);
                    node3.Tag = elementName;
                    node2.Nodes.Add(node3);
                    return node3;
                case 4: // e.g. string
                    node4 = new TreeNode(name);
                    node4.Tag = elementName;
                    node3.Nodes.Add(node4);

                    return node4;
                case 5: // e.g. restriction
                    node5 = new TreeNode(name);
                    node5.Tag = elementName;
                    node4.Nodes.Add(node5); // put it in node4 (string)
                    return node5;
                // Elements deeper than 5 get no node, so their text attaches to the last node
                // created.
                default:
                    return null;
            }
        }

        internal static void ShowXmlErrorMessage(XmlException xmlEx, string filePath)
        {
            System.Text.StringBuilder sb = new System.Text.StringBuilder();
            sb.AppendLine("There appears to be something wrong with the file you are reading:");
            sb.AppendLine();
            sb.AppendLine(filePath);
            sb.AppendLine();
            sb.AppendLine("Something is wrong with the format of the XML");
            sb.AppendLine();
            sb.AppendLine(xmlEx.Message);
            sb.AppendLine();
            sb.AppendLine("You should make a note of the details in case you need to edit the file.");
            sb.AppendLine();
            sb.AppendLine("Press OK to continue.  This error may not cause a problem.");

            MessageBox.Show(sb.ToString(), "XML Error");
        }

        /// <summary>
        /// Reads each text value of a ColName element, keeping only the last one; nothing is
        /// returned.
        /// </summary>
        internal static void ImportSIMS(string file)
        {
            XmlTextReader reader = new XmlTextReader(file);
            reader.XmlResolver = null;
            string currentCol = String.Empty;
            string currentText = String.Empty;

            while (reader.Read())
            {
                switch (reader.NodeType)
                {
                    case XmlNodeType.Element:
                        currentCol = reader.Name;
                        break;
                    case XmlNodeType.Text:
                        if (currentCol == "ColName")
                            currentText = reader.Value;
                        break;
                    default:
                        break;
                }
            }
            reader.Close();
        }
    }
}
