// Typed dataset behind the lesson-content reschedule grid (Logic/Reschedule.cs).
#pragma warning disable 1591
namespace CyviTia.ACalWinFormLib.Data {

    public partial class ReScheduleDataset : global::System.Data.DataSet {
        /// <summary>
        /// Holds the only table; InitVars resets it after a table is removed or the set is cloned.
        /// </summary>
        private ApptsToRescheduleDataTable tableApptsToReschedule;

        public ReScheduleDataset() {
            // The schema is built between BeginInit and EndInit, and the handler is attached
            // afterwards, so the initial table Add never reaches SchemaChanged.
            this.BeginInit();
            this.InitClass();
            global::System.ComponentModel.CollectionChangeEventHandler schemaChangedHandler = new global::System.ComponentModel.CollectionChangeEventHandler(this.SchemaChanged);
            base.Tables.CollectionChanged += schemaChangedHandler;
            // The same handler serves both collections and ignores the sender, so a removed
            // relation triggers the same refresh as a removed table.
            base.Relations.CollectionChanged += schemaChangedHandler;
            this.EndInit();
        }

        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public ApptsToRescheduleDataTable ApptsToReschedule { get { return this.tableApptsToReschedule; } }

        /// <summary>
        /// InitVars re-reads the table field from the clone's own Tables collection, so the clone's
        /// property returns the clone's table rather than this one.
        /// </summary>
        public override global::System.Data.DataSet Clone() {
            ReScheduleDataset cln = ((ReScheduleDataset)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        /// <summary>
        /// Returning false here and for Relations keeps a designer from writing those collections;
        /// the table property, marked DesignerSerializationVisibility.Content, carries the content
        /// instead.
        /// </summary>
        protected override bool ShouldSerializeTables() { return false; }

        protected override bool ShouldSerializeRelations() { return false; }

        internal void InitVars() { this.InitVars(true); }

        internal void InitVars(bool initTable) {
            // A missing table name leaves the field null and skips the column refresh, while a
            // table with that name that is not of the typed class makes the cast throw
            // InvalidCastException.
            this.tableApptsToReschedule = ((ApptsToRescheduleDataTable)(base.Tables["ApptsToReschedule"]));
            if ((initTable == true) && (this.tableApptsToReschedule != null)) { this.tableApptsToReschedule.InitVars(); }
        }

        private void InitClass() {
            this.DataSetName = "ReScheduleDataset";
            this.EnforceConstraints = true;
            this.tableApptsToReschedule = new ApptsToRescheduleDataTable();
            base.Tables.Add(this.tableApptsToReschedule);
        }

        private void SchemaChanged(object sender, global::System.ComponentModel.CollectionChangeEventArgs e) {
            // Only Remove triggers a refresh; Add and Refresh actions leave the cached field as it
            // is.
            if ((e.Action == global::System.ComponentModel.CollectionChangeAction.Remove)) { this.InitVars(); }
        }


        /// <summary>The ApptsToReschedule table.</summary>
        [global::System.Serializable()]
        public partial class ApptsToRescheduleDataTable : global::System.Data.TypedTableBase<ApptsToRescheduleRow> {
            /// <summary>
            /// These fields are set by InitClass for a new table or by name in InitVars, and every
            /// row property indexes through them.
            /// </summary>
            private global::System.Data.DataColumn columnDate;
            private global::System.Data.DataColumn columnSubject;
            private global::System.Data.DataColumn columnContent;
            private global::System.Data.DataColumn columnEntryID;
            private global::System.Data.DataColumn columnRescheduledContent;

            public ApptsToRescheduleDataTable() {
                this.TableName = "ApptsToReschedule";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Copies only table-level settings and adds no columns, so the column fields stay null
            /// until InitVars runs; table.DataSet is dereferenced, so the source table must belong
            /// to a DataSet.
            /// </summary>
            internal ApptsToRescheduleDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                // Locales are compared by their ToString names, and CaseSensitive, Locale and
                // Namespace are copied only where they differ from the source's DataSet.
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// base restores the columns and rows from the serialized data, and InitVars then links
            /// the fields by column name in place of InitClass.
            /// </summary>
            protected ApptsToRescheduleDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            public global::System.Data.DataColumn DateColumn { get { return this.columnDate; } }
            public global::System.Data.DataColumn SubjectColumn { get { return this.columnSubject; } }
            public global::System.Data.DataColumn ContentColumn { get { return this.columnContent; } }
            public global::System.Data.DataColumn EntryIDColumn { get { return this.columnEntryID; } }
            public global::System.Data.DataColumn RescheduledContentColumn { get { return this.columnRescheduledContent; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public ApptsToRescheduleRow this[int index] { get { return ((ApptsToRescheduleRow)(this.Rows[index])); } }

            /// <summary>
            /// Rows.Add throws if the row already belongs to a table, so pass a detached row from
            /// NewApptsToRescheduleRow.
            /// </summary>
            public void AddApptsToRescheduleRow(ApptsToRescheduleRow row) { this.Rows.Add(row); }

            /// <summary>
            /// The new row is detached, with RescheduledContent already false and the other four
            /// columns DBNull.
            /// </summary>
            public ApptsToRescheduleRow NewApptsToRescheduleRow() { return ((ApptsToRescheduleRow)(this.NewRow())); }

            public override global::System.Data.DataTable Clone() {
                // The DataTable clone holds the schema without rows; InitVars links the fields to
                // the clone's own columns.
                ApptsToRescheduleDataTable cln = ((ApptsToRescheduleDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            /// <summary>
            /// DataTable.Clone and Copy create their new table through this method, so copies keep
            /// the typed class.
            /// </summary>
            protected override global::System.Data.DataTable CreateInstance() { return new ApptsToRescheduleDataTable(); }

            internal void InitVars() {
                // Lookups are by name; an absent column leaves its field null, and the matching
                // row property then throws on the null column.
                this.columnDate = base.Columns["Date"];
                this.columnSubject = base.Columns["Subject"];
                this.columnContent = base.Columns["Content"];
                this.columnEntryID = base.Columns["EntryID"];
                this.columnRescheduledContent = base.Columns["RescheduledContent"];
            }

            private void InitClass() {
                // MappingType.Element writes each value as a child element named after its column
                // when the table is written as XML.
                this.columnDate = new global::System.Data.DataColumn("Date", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDate);
                this.columnSubject = new global::System.Data.DataColumn("Subject", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSubject);
                this.columnContent = new global::System.Data.DataColumn("Content", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnContent);
                this.columnEntryID = new global::System.Data.DataColumn("EntryID", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEntryID);
                this.columnRescheduledContent = new global::System.Data.DataColumn("RescheduledContent", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRescheduledContent);
                // RescheduledContent is the only column with a default, so a new row reads it as
                // false without an assignment, while the other getters throw until a value is set.
                this.columnRescheduledContent.DefaultValue = false;
            }

            /// <summary>
            /// Every row this table creates, including rows from NewRow and from XML loading, is
            /// built here as the typed row class.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new ApptsToRescheduleRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(ApptsToRescheduleRow); }
        }

        /// <summary>A row of the ApptsToReschedule table.</summary>
        public partial class ApptsToRescheduleRow : global::System.Data.DataRow {
            private ApptsToRescheduleDataTable tableApptsToReschedule;

            internal ApptsToRescheduleRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                // The row's table is cast once, so each property reads its column objects from the
                // table that built the row.
                this.tableApptsToReschedule = ((ApptsToRescheduleDataTable)(this.Table));
            }

            public global::System.DateTime Date {
                get {
                    try {
                        // A DBNull value fails the DateTime cast; the InvalidCastException is
                        // rethrown as StrongTypingException with the original as its inner
                        // exception.
                        return ((global::System.DateTime)(this[this.tableApptsToReschedule.DateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Date\' in table \'ApptsToReschedule\' is DBNull.", e);
                    }
                }
                // On an attached Unchanged row, this assignment marks the row Modified.
                set { this[this.tableApptsToReschedule.DateColumn] = value; }
            }

            public string Subject {
                get {
                    try {
                        return ((string)(this[this.tableApptsToReschedule.SubjectColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Subject\' in table \'ApptsToReschedule\' is DBNull.", e);
                    }
                }
                set { this[this.tableApptsToReschedule.SubjectColumn] = value; }
            }

            public string Content {
                get {
                    try {
                        return ((string)(this[this.tableApptsToReschedule.ContentColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Content\' in table \'ApptsToReschedule\' is DBNull.", e);
                    }
                }
                set { this[this.tableApptsToReschedule.ContentColumn] = value; }
            }

            /// <summary>
            /// EntryID has no null helper, so the only check before reading it is row.IsNull on
            /// EntryIDColumn.
            /// </summary>
            public string EntryID {
                get {
                    try {
                        return ((string)(this[this.tableApptsToReschedule.EntryIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'EntryID\' in table \'ApptsToReschedule\' is DBNull.", e);
                    }
                }
                set { this[this.tableApptsToReschedule.EntryIDColumn] = value; }
            }

            public bool RescheduledContent {
                get {
                    try {
                        return ((bool)(this[this.tableApptsToReschedule.RescheduledContentColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'RescheduledContent\' in table \'ApptsToReschedule\' is DBNull.", e);
                    }
                }
                set { this[this.tableApptsToReschedule.RescheduledContentColumn] = value; }
            }

            /// <summary>
            /// Subject is the only column here with its own null test and null setter.
            /// </summary>
            public bool IsSubjectNull() { return this.IsNull(this.tableApptsToReschedule.SubjectColumn); }

            /// <summary>
            /// After this, Subject throws StrongTypingException until a new string is assigned.
            /// </summary>
            public void SetSubjectNull() { this[this.tableApptsToReschedule.SubjectColumn] = global::System.Convert.DBNull; }
        }
    }
}
