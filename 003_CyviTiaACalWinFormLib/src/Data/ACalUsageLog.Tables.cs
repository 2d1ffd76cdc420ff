// Tables, rows and schema set-up of ACalUsageLog; its logic is in ACalUsageLog.cs.
#pragma warning disable 1591
namespace CyviTia.ACalWinFormLib.Data {

    public partial class ACalUsageLog : global::System.Data.DataSet {
        /// <summary>
        /// Cached reference to the single LogEntries table. InitVars re-reads it by name after
        /// Clone or after a table is removed, so it becomes null if no table called "LogEntries"
        /// remains in Tables.
        /// </summary>
        private LogEntriesDataTable tableLogEntries;

        public ACalUsageLog() {
            this.BeginInit();
            this.InitClass();
            // One delegate serves both Tables and Relations. It is attached only after InitClass
            // has added the table, and SchemaChanged acts only on removals.
            global::System.ComponentModel.CollectionChangeEventHandler schemaChangedHandler = new global::System.ComponentModel.CollectionChangeEventHandler(this.SchemaChanged);
            base.Tables.CollectionChanged += schemaChangedHandler;
            base.Relations.CollectionChanged += schemaChangedHandler;
            this.EndInit();
        }

        /// <summary>
        /// Browsable(false) hides the table from property grids, while the designer serialises the
        /// table's contents rather than a new table instance.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public LogEntriesDataTable LogEntries { get { return this.tableLogEntries; } }

        /// <summary>
        /// base.Clone yields an instance of this type with the same schema and no rows. InitVars
        /// then points the copy's cached table and column fields at the tables it actually holds.
        /// </summary>
        public override global::System.Data.DataSet Clone() {
            ACalUsageLog cln = ((ACalUsageLog)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        /// <summary>
        /// Returning false here and for Relations keeps designers from writing the schema out,
        /// since the constructor rebuilds it through InitClass.
        /// </summary>
        protected override bool ShouldSerializeTables() { return false; }

        protected override bool ShouldSerializeRelations() { return false; }

        internal void InitVars() { this.InitVars(true); }

        internal void InitVars(bool initTable) {
            // Lookup is by the exact name "LogEntries". If it is absent, the field becomes null
            // and the column rebinding is skipped.
            this.tableLogEntries = ((LogEntriesDataTable)(base.Tables["LogEntries"]));
            if ((initTable == true) && (this.tableLogEntries != null)) { this.tableLogEntries.InitVars(); }
        }

        private void InitClass() {
            // DataSetName is the root element name when the set is written with WriteXml.
            this.DataSetName = "ACalUsageLog";
            this.EnforceConstraints = true;
            this.tableLogEntries = new LogEntriesDataTable();
            base.Tables.Add(this.tableLogEntries);
        }

        /// <summary>
        /// Additions are ignored. After a removal the field is re-read, so tableLogEntries never
        /// keeps pointing at a table the set no longer holds.
        /// </summary>
        private void SchemaChanged(object sender, global::System.ComponentModel.CollectionChangeEventArgs e) {
            if ((e.Action == global::System.ComponentModel.CollectionChangeAction.Remove)) { this.InitVars(); }
        }


        /// <summary>The LogEntries table.</summary>
        [global::System.Serializable()]
        public partial class LogEntriesDataTable : global::System.Data.TypedTableBase<LogEntriesRow> {
            /// <summary>
            /// Column references are cached so each typed row property needs no name lookup.
            /// InitClass creates them, and InitVars rebinds them by name after Clone or
            /// deserialisation.
            /// </summary>
            private global::System.Data.DataColumn columnActionID;
            private global::System.Data.DataColumn columnActionName;
            private global::System.Data.DataColumn columnNumber;
            private global::System.Data.DataColumn columnNotes;
            private global::System.Data.DataColumn columnDate;
            private global::System.Data.DataColumn columnSubmitted;

            public LogEntriesDataTable() {
                // The name must be "LogEntries" because the DataSet's InitVars finds the table by
                // exactly this string.
                this.TableName = "LogEntries";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Copies only the name and settings of another table. CaseSensitive, Locale and
            /// Namespace are taken only where they differ from that table's DataSet, so the source
            /// table must belong to a DataSet. No columns are created here, and the column fields
            /// stay null until InitVars runs.
            /// </summary>
            internal LogEntriesDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// The base constructor restores columns and rows from the serialised data, and
            /// InitVars then binds the cached column fields to those columns by name.
            /// </summary>
            protected LogEntriesDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            /// <summary>
            /// These return the cached fields that every LogEntriesRow property uses as its indexer
            /// key.
            /// </summary>
            public global::System.Data.DataColumn ActionIDColumn { get { return this.columnActionID; } }
            public global::System.Data.DataColumn ActionNameColumn { get { return this.columnActionName; } }
            public global::System.Data.DataColumn NumberColumn { get { return this.columnNumber; } }
            public global::System.Data.DataColumn NotesColumn { get { return this.columnNotes; } }
            public global::System.Data.DataColumn DateColumn { get { return this.columnDate; } }
            public global::System.Data.DataColumn SubmittedColumn { get { return this.columnSubmitted; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            /// <summary>
            /// The cast holds because NewRowFromBuilder creates every row as a LogEntriesRow. An
            /// index outside 0..Count-1 throws from Rows.
            /// </summary>
            public LogEntriesRow this[int index] { get { return ((LogEntriesRow)(this.Rows[index])); } }

            /// <summary>
            /// The row should come from NewLogEntriesRow on this table. Rows.Add throws if the row
            /// already belongs to a table.
            /// </summary>
            public void AddLogEntriesRow(LogEntriesRow row) { this.Rows.Add(row); }

            /// <summary>
            /// Returns a detached row that already holds the column defaults. It is not part of the
            /// table until AddLogEntriesRow is called.
            /// </summary>
            public LogEntriesRow NewLogEntriesRow() { return ((LogEntriesRow)(this.NewRow())); }

            /// <summary>
            /// For the same reason as the DataSet's Clone, the copied table's column fields must be
            /// rebound to its own columns.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                LogEntriesDataTable cln = ((LogEntriesDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            /// <summary>
            /// Base methods that build a new table of this kind, such as Clone, call this so the
            /// result is a LogEntriesDataTable.
            /// </summary>
            protected override global::System.Data.DataTable CreateInstance() { return new LogEntriesDataTable(); }

            /// <summary>
            /// Any column not found by name leaves its field null, and the matching row property
            /// then throws when used.
            /// </summary>
            internal void InitVars() {
                this.columnActionID = base.Columns["ActionID"];
                this.columnActionName = base.Columns["ActionName"];
                this.columnNumber = base.Columns["Number"];
                this.columnNotes = base.Columns["Notes"];
                this.columnDate = base.Columns["Date"];
                this.columnSubmitted = base.Columns["Submitted"];
            }

            /// <summary>
            /// Builds the six columns in this order. MappingType.Element writes each one as a child
            /// element of its LogEntries element in XML.
            /// </summary>
            private void InitClass() {
                this.columnActionID = new global::System.Data.DataColumn("ActionID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnActionID);
                this.columnActionName = new global::System.Data.DataColumn("ActionName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnActionName);
                this.columnNumber = new global::System.Data.DataColumn("Number", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNumber);
                this.columnNotes = new global::System.Data.DataColumn("Notes", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNotes);
                this.columnDate = new global::System.Data.DataColumn("Date", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDate);
                this.columnSubmitted = new global::System.Data.DataColumn("Submitted", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSubmitted);
                // Only Number, Notes and Submitted get defaults; ActionID, ActionName and Date
                // stay DBNull on a new row until set. For example, reading Number on a fresh row
                // gives 0, while reading Date throws StrongTypingException.
                this.columnNumber.DefaultValue = ((int)(0));
                this.columnNotes.DefaultValue = "";
                this.columnSubmitted.DefaultValue = false;
            }

            /// <summary>
            /// Makes the table produce LogEntriesRow objects, which the casts in the indexer and in
            /// NewLogEntriesRow rely on.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new LogEntriesRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(LogEntriesRow); }
        }

        /// <summary>A row of the LogEntries table.</summary>
        public partial class LogEntriesRow : global::System.Data.DataRow {
            /// <summary>
            /// The owning table, cast once at construction so each property can reach its column
            /// fields.
            /// </summary>
            private LogEntriesDataTable tableLogEntries;

            internal LogEntriesRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableLogEntries = ((LogEntriesDataTable)(this.Table));
            }

            public int ActionID {
                get {
                    // A DBNull value cannot be unboxed to int. The InvalidCastException is
                    // rethrown as StrongTypingException with the original as its inner exception,
                    // and since ActionID has no default this happens on any row whose ID was never
                    // set.
                    try {
                        return ((int)(this[this.tableLogEntries.ActionIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ActionID\' in table \'LogEntries\' is DBNull.", e);
                    }
                }
                set { this[this.tableLogEntries.ActionIDColumn] = value; }
            }

            public string ActionName {
                get {
                    try {
                        // Casting DBNull to string also throws InvalidCastException, so an unset
                        // ActionName is reported through StrongTypingException in the same way.
                        return ((string)(this[this.tableLogEntries.ActionNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ActionName\' in table \'LogEntries\' is DBNull.", e);
                    }
                }
                set { this[this.tableLogEntries.ActionNameColumn] = value; }
            }

            public int Number {
                get {
                    try {
                        // Number defaults to 0, so on a row made by NewLogEntriesRow this reads 0
                        // rather than throwing.
                        return ((int)(this[this.tableLogEntries.NumberColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Number\' in table \'LogEntries\' is DBNull.", e);
                    }
                }
                set { this[this.tableLogEntries.NumberColumn] = value; }
            }

            public string Notes {
                get {
                    try {
                        // Notes defaults to an empty string, so new rows read "" here.
                        return ((string)(this[this.tableLogEntries.NotesColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Notes\' in table \'LogEntries\' is DBNull.", e);
                    }
                }
                set { this[this.tableLogEntries.NotesColumn] = value; }
            }

            public global::System.DateTime Date {
                get {
                    try {
                        // Date has no default and stays DBNull until assigned, so reading it first
                        // throws StrongTypingException.
                        return ((global::System.DateTime)(this[this.tableLogEntries.DateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Date\' in table \'LogEntries\' is DBNull.", e);
                    }
                }
                set { this[this.tableLogEntries.DateColumn] = value; }
            }

            public bool Submitted {
                get {
                    try {
                        // Submitted defaults to false, so rows added without setting it read as
                        // not submitted.
                        return ((bool)(this[this.tableLogEntries.SubmittedColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Submitted\' in table \'LogEntries\' is DBNull.", e);
                    }
                }
                set { this[this.tableLogEntries.SubmittedColumn] = value; }
            }
        }
    }
}
