using System;
using System.Data;
using System.IO;

namespace CyviTia.AddinUtils.DataSets
{
    /// <summary>
    /// The texts at which PJ1 cuts the body of a message (for example a signature or disclaimer
    /// line). Each has an Active flag; only active ones are used. Kept as XML in DiscardPoints.xml
    /// in the data folder.
    /// </summary>
    public partial class DiscardPoints : DataSet
    {
        private readonly DiscardPointsDataTable tableDiscardPoints;

        public DiscardPoints()
        {
            DataSetName = "DiscardPoints";
            tableDiscardPoints = new DiscardPointsDataTable();
            Tables.Add(tableDiscardPoints);
        }

        public DiscardPointsDataTable _DiscardPoints { get => tableDiscardPoints; }

        private static string FilePath()
        {
            return Locations.AppDataFolderPath + @"\DiscardPoints.xml";
        }

        /// <summary>
        /// Reads the saved discard points; with no saved file the table stays empty.
        /// </summary>
        public void LoadXML()
        {
            if (File.Exists(FilePath()))
            {
                ReadXml(FilePath());
            }
        }

        public partial class DiscardPointsDataTable : TypedTableBase<DiscardPointsRow>
        {
            internal DiscardPointsDataTable()
            {
                TableName = "DiscardPoints";
                ActiveColumn = Columns.Add("Active", typeof(bool));
                TextColumn = Columns.Add("Text", typeof(string));
                ActiveColumn.DefaultValue = true;
            }

            internal DataColumn ActiveColumn { get; }
            internal DataColumn TextColumn { get; }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder) { return new DiscardPointsRow(builder); }
            protected override Type GetRowType() { return typeof(DiscardPointsRow); }
            protected override DataTable CreateInstance() { return new DiscardPointsDataTable(); }
        }

        public partial class DiscardPointsRow : DataRow
        {
            private readonly DiscardPointsDataTable table;

            internal DiscardPointsRow(DataRowBuilder builder) : base(builder)
            {
                table = (DiscardPointsDataTable)Table;
            }

            public bool Active { get => !IsNull(table.ActiveColumn) && (bool)this[table.ActiveColumn]; set => this[table.ActiveColumn] = value; }
            public string Text { get => IsNull(table.TextColumn) ? string.Empty : (string)this[table.TextColumn]; set => this[table.TextColumn] = value; }
        }
    }
}
