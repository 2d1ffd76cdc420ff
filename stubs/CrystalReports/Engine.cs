// Stands in for Crystal Reports' engine (CrystalDecisions.CrystalReports.Engine): the report document, its
// definition with sections and report objects found by name, and the report class that generated report
// classes inherit. Not a renderer: a report is its header texts and the rows of the DataSet bound to it.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.IO;
using System.Linq;
using System.Text;
using CrystalDecisions.Shared;

namespace CrystalDecisions.CrystalReports.Engine
{
    public class ReportDocument : Component
    {
        private readonly ReportDefinition reportDefinition = new ReportDefinition();
        private DataSet dataSource;

        public ReportDefinition ReportDefinition => reportDefinition;

        /// <summary>Keeps the DataSet; its tables are the report's tables by name.</summary>
        public void SetDataSource(DataSet dataSet)
        {
            dataSource = dataSet;
        }

        /// <summary>Writes the report's lines to the file: PDF, Word (as rich text) or plain text.</summary>
        public void ExportToDisk(ExportFormatType formatType, string fileName)
        {
            var lines = ReportLines();
            switch (formatType)
            {
                case ExportFormatType.PortableDocFormat:
                    File.WriteAllBytes(fileName, ReportFile.Pdf(lines));
                    break;
                case ExportFormatType.WordForWindows:
                    File.WriteAllText(fileName, ReportFile.Rtf(lines), Encoding.ASCII);
                    break;
                default:
                    File.WriteAllLines(fileName, lines);
                    break;
            }
        }

        /// <summary>
        /// The report as text lines: the texts of the page header sections that are not suppressed, then
        /// each table of the bound DataSet that has rows, one line per row (its filled columns, without the row ids).
        /// </summary>
        internal List<string> ReportLines()
        {
            var lines = new List<string>();
            foreach (Section s in reportDefinition.Sections)
            {
                if (s.SectionFormat.EnableSuppress || s.Name.IndexOf("PageHeader", StringComparison.Ordinal) < 0) continue;
                foreach (ReportObject o in s.ReportObjects)
                {
                    var t = o as TextObject;
                    if (t != null && !string.IsNullOrEmpty(t.Text)) lines.Add(t.Text);
                }
            }
            if (dataSource == null) return lines;
            foreach (DataTable table in dataSource.Tables)
            {
                if (table.Rows.Count == 0) continue;
                lines.Add("");
                lines.Add(table.TableName);
                foreach (DataRow row in table.Rows)
                {
                    if (row.RowState == DataRowState.Deleted) continue;
                    lines.Add(string.Join("  ", table.Columns.Cast<DataColumn>().Where(c => !c.AutoIncrement)
                                                           .Select(c => row[c]).Where(v => v != DBNull.Value)
                                                           .Select(v => v.ToString()).Where(v => v.Length > 0)));
                }
            }
            return lines;
        }
    }

    /// <summary>Base of the classes made for each report; its layout comes as named sections and objects.</summary>
    public class ReportClass : ReportDocument
    {
        protected Section AddSection(string name, params ReportObject[] objects)
        {
            var section = new Section(name);
            foreach (var o in objects) section.ReportObjects.Add(o);
            ReportDefinition.Sections.Add(section);
            return section;
        }
    }

    public class ReportDefinition
    {
        private readonly Sections sections = new Sections();
        public Sections Sections => sections;
    }

    public class Sections : IEnumerable<Section>
    {
        private readonly List<Section> items = new List<Section>();

        internal void Add(Section s) => items.Add(s);

        public int Count => items.Count;

        public Section this[int index] => items[index];

        public Section this[string name]
        {
            get
            {
                var s = items.FirstOrDefault(x => x.Name == name);
                if (s == null) throw new ArgumentException("Invalid section name: " + name);
                return s;
            }
        }

        public IEnumerator<Section> GetEnumerator() => items.GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => items.GetEnumerator();
    }

    public class Section
    {
        private int height;

        public Section(string name)
        {
            Name = name;
        }

        public string Name { get; }
        public ReportObjects ReportObjects { get; } = new ReportObjects();
        public SectionFormat SectionFormat { get; } = new SectionFormat();

        /// <summary>In twips; a section cannot be made lower than the objects it holds.</summary>
        public int Height
        {
            get => height;
            set
            {
                int lowest = ReportObjects.Select(o => o.Height).DefaultIfEmpty(0).Max();
                if (value < 0 || value < lowest) throw new ArgumentOutOfRangeException(nameof(Height));
                height = value;
            }
        }
    }

    public class SectionFormat
    {
        public bool EnableSuppress { get; set; }
        public bool EnableNewPageAfter { get; set; }
    }

    public class ReportObjects : IEnumerable<ReportObject>
    {
        private readonly List<ReportObject> items = new List<ReportObject>();

        internal void Add(ReportObject o) => items.Add(o);

        public int Count => items.Count;

        public ReportObject this[int index] => items[index];

        public ReportObject this[string name]
        {
            get
            {
                var o = items.FirstOrDefault(x => x.Name == name);
                if (o == null) throw new ArgumentException("Invalid report object name: " + name);
                return o;
            }
        }

        public IEnumerator<ReportObject> GetEnumerator() => items.GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => items.GetEnumerator();
    }

    public class ReportObject
    {
        private int height;

        public ReportObject(string name)
        {
            Name = name;
        }

        public string Name { get; }

        public int Height
        {
            get => height;
            set
            {
                if (value < 0) throw new ArgumentOutOfRangeException(nameof(Height));
                height = value;
            }
        }
    }

    public class TextObject : ReportObject
    {
        public TextObject(string name, string text = "") : base(name)
        {
            Text = text;
        }

        public string Text { get; set; }
    }

    /// <summary>A subreport shows the rows of the report table named by SubreportName.</summary>
    public class SubreportObject : ReportObject
    {
        public SubreportObject(string name, string subreportName) : base(name)
        {
            SubreportName = subreportName;
        }

        public string SubreportName { get; }
    }
}
