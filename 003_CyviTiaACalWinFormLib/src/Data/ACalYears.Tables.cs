// Tables, rows and schema set-up of ACalYears; its logic is in ACalYears.cs.
#pragma warning disable 1591
namespace CyviTia.ACalWinFormLib.Data {

    public partial class ACalYears : global::System.Data.DataSet {
        /// <summary>
        /// Cached Years table, re-read by name in InitVars. It is null if no table named "Years"
        /// remains after a removal.
        /// </summary>
        private YearsDataTable tableYears;

        public ACalYears() {
            this.BeginInit();
            this.InitClass();
            // The same delegate watches both Tables and Relations and is attached only after
            // InitClass has added the Years table.
            global::System.ComponentModel.CollectionChangeEventHandler schemaChangedHandler = new global::System.ComponentModel.CollectionChangeEventHandler(this.SchemaChanged);
            base.Tables.CollectionChanged += schemaChangedHandler;
            base.Relations.CollectionChanged += schemaChangedHandler;
            this.EndInit();
        }

        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public YearsDataTable Years { get { return this.tableYears; } }

        /// <summary>
        /// The copy holds the schema without rows, and InitVars rebinds its cached table and column
        /// fields to its own objects.
        /// </summary>
        public override global::System.Data.DataSet Clone() {
            ACalYears cln = ((ACalYears)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        /// <summary>
        /// Returns false for tables and relations because the constructor recreates the schema
        /// through InitClass.
        /// </summary>
        protected override bool ShouldSerializeTables() { return false; }

        protected override bool ShouldSerializeRelations() { return false; }

        internal void InitVars() { this.InitVars(true); }

        internal void InitVars(bool initTable) {
            // The string must match the TableName set in the YearsDataTable constructor, or the
            // field becomes null.
            this.tableYears = ((YearsDataTable)(base.Tables["Years"]));
            if ((initTable == true) && (this.tableYears != null)) { this.tableYears.InitVars(); }
        }

        private void InitClass() {
            // This name is the root element of the set's XML form.
            this.DataSetName = "ACalYears";
            this.EnforceConstraints = true;
            this.tableYears = new YearsDataTable();
            base.Tables.Add(this.tableYears);
        }

        /// <summary>
        /// Additions are ignored. After a removal the fields are re-read so none refers to a table
        /// no longer in the set.
        /// </summary>
        private void SchemaChanged(object sender, global::System.ComponentModel.CollectionChangeEventArgs e) {
            if ((e.Action == global::System.ComponentModel.CollectionChangeAction.Remove)) { this.InitVars(); }
        }


        /// <summary>The Years table.</summary>
        [global::System.Serializable()]
        public partial class YearsDataTable : global::System.Data.TypedTableBase<YearsRow> {
            /// <summary>
            /// Bound by InitClass or, after Clone or deserialisation, by InitVars. Each YearsRow
            /// property reads through them.
            /// </summary>
            private global::System.Data.DataColumn columnDisplayName;
            private global::System.Data.DataColumn columnStartDate;
            private global::System.Data.DataColumn columnSelected;
            private global::System.Data.DataColumn columnFileName;

            public YearsDataTable() {
                this.TableName = "Years";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Copies name and settings only. CaseSensitive, Locale and Namespace are taken just
            /// where they differ from the source's DataSet, which must not be null, and no columns
            /// are created.
            /// </summary>
            internal YearsDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// Columns come back from the serialised data in the base constructor, and InitVars
            /// then finds them by name.
            /// </summary>
            protected YearsDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            public global::System.Data.DataColumn DisplayNameColumn { get { return this.columnDisplayName; } }
            public global::System.Data.DataColumn StartDateColumn { get { return this.columnStartDate; } }
            public global::System.Data.DataColumn SelectedColumn { get { return this.columnSelected; } }
            public global::System.Data.DataColumn FileNameColumn { get { return this.columnFileName; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            /// <summary>
            /// Rows are YearsRow because NewRowFromBuilder creates them that way, and indexes must
            /// lie in 0..Count-1.
            /// </summary>
            public YearsRow this[int index] { get { return ((YearsRow)(this.Rows[index])); } }

            public void AddYearsRow(YearsRow row) { this.Rows.Add(row); }

            /// <summary>
            /// The new row is detached, with Selected already false, until it is passed to
            /// AddYearsRow.
            /// </summary>
            public YearsRow NewYearsRow() { return ((YearsRow)(this.NewRow())); }

            /// <summary>
            /// Rebinds the copy's column fields to its own columns.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                YearsDataTable cln = ((YearsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            /// <summary>
            /// Lets base methods that create a fresh table, such as Clone, produce a
            /// YearsDataTable.
            /// </summary>
            protected override global::System.Data.DataTable CreateInstance() { return new YearsDataTable(); }

            /// <summary>
            /// A column missing by name leaves its field null.
            /// </summary>
            internal void InitVars() {
                this.columnDisplayName = base.Columns["DisplayName"];
                this.columnStartDate = base.Columns["StartDate"];
                this.columnSelected = base.Columns["Selected"];
                this.columnFileName = base.Columns["FileName"];
            }

            /// <summary>
            /// Creates four element-mapped columns. Only Selected gets a default (false), so
            /// DisplayName, StartDate and FileName are DBNull on a new row until assigned.
            /// </summary>
            private void InitClass() {
                this.columnDisplayName = new global::System.Data.DataColumn("DisplayName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDisplayName);
                this.columnStartDate = new global::System.Data.DataColumn("StartDate", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStartDate);
                this.columnSelected = new global::System.Data.DataColumn("Selected", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSelected);
                this.columnFileName = new global::System.Data.DataColumn("FileName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFileName);
                this.columnSelected.DefaultValue = false;
            }

            /// <summary>
            /// Returning YearsRow here is what makes the casts in the indexer and in NewYearsRow
            /// valid.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new YearsRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(YearsRow); }
        }

        /// <summary>A row of the Years table.</summary>
        public partial class YearsRow : global::System.Data.DataRow {
            private YearsDataTable tableYears;

            internal YearsRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                // Cast once so the properties can reach the column fields without recasting Table.
                this.tableYears = ((YearsDataTable)(this.Table));
            }

            public string DisplayName {
                get {
                    try {
                        // Casting DBNull throws InvalidCastException, which is rethrown as
                        // StrongTypingException with it as the inner exception. DisplayName has no
                        // default, so reading an unset value ends here.
                        return ((string)(this[this.tableYears.DisplayNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'DisplayName\' in table \'Years\' is DBNull.", e);
                    }
                }
                set { this[this.tableYears.DisplayNameColumn] = value; }
            }

            public global::System.DateTime StartDate {
                get {
                    try {
                        // StartDate also has no default, so reading it on a row where it was never
                        // set throws.
                        return ((global::System.DateTime)(this[this.tableYears.StartDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StartDate\' in table \'Years\' is DBNull.", e);
                    }
                }
                set { this[this.tableYears.StartDateColumn] = value; }
            }

            public bool Selected {
                get {
                    try {
                        // With the default of false, a new row reads as unselected without any
                        // assignment.
                        return ((bool)(this[this.tableYears.SelectedColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Selected\' in table \'Years\' is DBNull.", e);
                    }
                }
                set { this[this.tableYears.SelectedColumn] = value; }
            }

            public string FileName {
                get {
                    try {
                        // FileName starts as DBNull like DisplayName, so it must be set before it
                        // is read.
                        return ((string)(this[this.tableYears.FileNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'FileName\' in table \'Years\' is DBNull.", e);
                    }
                }
                set { this[this.tableYears.FileNameColumn] = value; }
            }
        }
    }
}
