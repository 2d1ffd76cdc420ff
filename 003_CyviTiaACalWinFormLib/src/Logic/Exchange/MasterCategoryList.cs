using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Xml.Linq;
using Microsoft.Exchange.WebServices.Data;

namespace CyviTia.ACalWinFormLib.Logic.Exchange
{
    /// <summary>
    /// The colours a category can have in a mailbox's master category list, in the order of the
    /// list's colour numbers (None is -1).
    /// </summary>
    public enum CategoryColor
    {
        None = -1,
        Red, Orange, Peach, Yellow, Green, Teal, Olive, Blue, Purple, Maroon, Steel, DarkSteel, Gray, DarkGray, Black,
        DarkRed, DarkOrange, DarkPeach, DarkYellow, DarkGreen, DarkTeal, DarkOlive, DarkBlue, DarkPurple, DarkMaroon
    }

    /// <summary>
    /// One entry of a mailbox's master category list.
    /// </summary>
    public class Category
    {
        internal XElement Element { get; set; }

        public string Name { get; set; }
        public CategoryColor Color { get; set; } = CategoryColor.None;
        public Guid Id { get; set; }
    }

    /// <summary>
    /// The master category list of the mailbox that an Exchange service is acting for. It is kept
    /// in the mailbox as the calendar folder's "CategoryList" user configuration, an XML document
    /// with one "category" element per category; other attributes of a stored entry are kept.
    /// </summary>
    public class MasterCategoryList
    {
        private const string ConfigurationName = "CategoryList";
        private static readonly XNamespace ns = "CategoryList.xsd";

        private UserConfiguration configuration;
        private XDocument document;

        public List<Category> Categories { get; } = new List<Category>();

        /// <summary>
        /// Reads the list of the mailbox the service is acting for, creating an empty one if the
        /// mailbox has none yet.
        /// </summary>
        public static MasterCategoryList Bind(ExchangeService service)
        {
            var list = new MasterCategoryList();
            try
            {
                list.configuration = UserConfiguration.Bind(service, ConfigurationName, WellKnownFolderName.Calendar, UserConfigurationProperties.XmlData);
            }
            catch (ServiceResponseException ex) when (ex.ErrorCode == ServiceError.ErrorItemNotFound)
            {
                list.configuration = new UserConfiguration(service);
                list.configuration.XmlData = Encoding.UTF8.GetBytes(new XDocument(new XElement(ns + "categories")).ToString());
                list.configuration.Save(ConfigurationName, WellKnownFolderName.Calendar);
            }

            list.document = XDocument.Parse(Encoding.UTF8.GetString(list.configuration.XmlData).TrimStart('\uFEFF'));
            foreach (XElement e in list.document.Root.Elements().Where(x => x.Name.LocalName == "category"))
            {
                Guid.TryParse((string)e.Attribute("guid"), out Guid id);
                int.TryParse((string)e.Attribute("color"), out int colour);
                list.Categories.Add(new Category { Element = e, Name = (string)e.Attribute("name"), Color = (CategoryColor)colour, Id = id });
            }
            return list;
        }

        /// <summary>
        /// Writes the categories back to the mailbox.
        /// </summary>
        public void Update()
        {
            XElement root = document.Root;
            root.Elements().Where(x => x.Name.LocalName == "category").Remove();
            foreach (Category category in Categories)
            {
                XElement e = category.Element ?? new XElement(root.Name.Namespace + "category");
                e.SetAttributeValue("name", category.Name);
                e.SetAttributeValue("color", (int)category.Color);
                e.SetAttributeValue("guid", category.Id.ToString("B"));
                root.Add(e);
                category.Element = e;
            }
            configuration.XmlData = Encoding.UTF8.GetBytes(document.ToString());
            configuration.Update();
        }
    }
}
