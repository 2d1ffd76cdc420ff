// Tables, rows and schema set-up of ACalFolders; its logic is in ACalFolders.cs.
#pragma warning disable 1591
namespace CyviTia.ACalWinFormLib.Data {

    public partial class ACalFolders : global::System.Data.DataSet {
        /// <summary>
        /// Typed reference to the "Folders" table in base.Tables. It is set by InitClass for a new
        /// set and re-read by InitVars after a clone or a schema removal, so Folders returns
        /// whatever table is registered under that name at the time, or null once it has been
        /// removed.
        /// </summary>
        private FoldersDataTable tableFolders;

        /// <summary>
        /// InitClass runs inside BeginInit/EndInit and before the handlers are attached, so adding
        /// the Folders table while building the schema never reaches SchemaChanged.
        /// </summary>
        public ACalFolders() {
            this.BeginInit();
            this.InitClass();
            // One handler serves both the Tables and the Relations collections, and SchemaChanged
            // only acts on Remove.
            global::System.ComponentModel.CollectionChangeEventHandler schemaChangedHandler = new global::System.ComponentModel.CollectionChangeEventHandler(this.SchemaChanged);
            base.Tables.CollectionChanged += schemaChangedHandler;
            base.Relations.CollectionChanged += schemaChangedHandler;
            this.EndInit();
        }

        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public FoldersDataTable Folders { get { return this.tableFolders; } }

        /// <summary>
        /// Calls InitVars on the result so that the clone's tableFolders and column fields point at
        /// the clone's own table and columns, not at objects of this instance.
        /// </summary>
        public override global::System.Data.DataSet Clone() {
            ACalFolders cln = ((ACalFolders)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        /// <summary>
        /// Returning false here and below keeps the designer from writing out the Tables and
        /// Relations collections, since the Folders property is marked for content serialization.
        /// </summary>
        protected override bool ShouldSerializeTables() { return false; }

        protected override bool ShouldSerializeRelations() { return false; }

        /// <summary>
        /// Defaults to rebinding the table's column fields as well as the table field.
        /// </summary>
        internal void InitVars() { this.InitVars(true); }

        /// <summary>
        /// If the set has no table named "Folders", tableFolders becomes null and the column step
        /// is skipped. Passing false rebinds only the table field and leaves the column fields as
        /// they were.
        /// </summary>
        internal void InitVars(bool initTable) {
            this.tableFolders = ((FoldersDataTable)(base.Tables["Folders"]));
            if ((initTable == true) && (this.tableFolders != null)) { this.tableFolders.InitVars(); }
        }

        /// <summary>
        /// Builds the schema once for a new instance. Setting EnforceConstraints to true means any
        /// constraint on the set is checked as rows change, not deferred.
        /// </summary>
        private void InitClass() {
            this.DataSetName = "ACalFolders";
            this.EnforceConstraints = true;
            this.tableFolders = new FoldersDataTable();
            base.Tables.Add(this.tableFolders);
        }

        /// <summary>
        /// Only removals rebind the cached table field, because an added table does not change
        /// which object is stored under "Folders" until the old one is removed.
        /// </summary>
        private void SchemaChanged(object sender, global::System.ComponentModel.CollectionChangeEventArgs e) {
            if ((e.Action == global::System.ComponentModel.CollectionChangeAction.Remove)) { this.InitVars(); }
        }


        /// <summary>The Folders table.</summary>
        [global::System.Serializable()]
        public partial class FoldersDataTable : global::System.Data.TypedTableBase<FoldersRow> {
            /// <summary>
            /// Cached column objects that the typed row properties index by. InitClass creates them
            /// for a new table, and InitVars looks them up by name for a table that already has
            /// columns.
            /// </summary>
            private global::System.Data.DataColumn columnName;
            private global::System.Data.DataColumn columnDisplayName;
            private global::System.Data.DataColumn columnEntryID;
            private global::System.Data.DataColumn columnStoreID;
            private global::System.Data.DataColumn columnStoreName;
            private global::System.Data.DataColumn columnFolderPath;
            private global::System.Data.DataColumn columnSharedOwnerEmail;
            private global::System.Data.DataColumn columnSelected;
            private global::System.Data.DataColumn columnIsShared;

            /// <summary>
            /// The name is set before InitClass, so the table is already called "Folders" when it
            /// is added to the set.
            /// </summary>
            public FoldersDataTable() {
                this.TableName = "Folders";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Copies table-level settings from another table. CaseSensitive, Locale and Namespace
            /// are copied only where they differ from the other table's DataSet, so matching values
            /// keep following this table's own set. The source table must belong to a DataSet, or
            /// reading table.DataSet throws.
            /// </summary>
            internal FoldersDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// The base constructor restores the columns from serialized data, and InitVars then
            /// binds the cached fields to them by name.
            /// </summary>
            protected FoldersDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            public global::System.Data.DataColumn NameColumn { get { return this.columnName; } }
            public global::System.Data.DataColumn DisplayNameColumn { get { return this.columnDisplayName; } }
            public global::System.Data.DataColumn EntryIDColumn { get { return this.columnEntryID; } }
            public global::System.Data.DataColumn StoreIDColumn { get { return this.columnStoreID; } }
            public global::System.Data.DataColumn StoreNameColumn { get { return this.columnStoreName; } }
            public global::System.Data.DataColumn FolderPathColumn { get { return this.columnFolderPath; } }
            public global::System.Data.DataColumn SharedOwnerEmailColumn { get { return this.columnSharedOwnerEmail; } }
            public global::System.Data.DataColumn SelectedColumn { get { return this.columnSelected; } }
            public global::System.Data.DataColumn IsSharedColumn { get { return this.columnIsShared; } }

            /// <summary>
            /// Counts Rows, so rows marked Deleted but not yet accepted are included. Loops over
            /// this table must check RowState before reading a row's fields.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            /// <summary>
            /// The cast holds because NewRowFromBuilder makes every row a FoldersRow. An index
            /// outside 0 to Count-1 throws from Rows.
            /// </summary>
            public FoldersRow this[int index] { get { return ((FoldersRow)(this.Rows[index])); } }

            /// <summary>
            /// The row should come from NewFoldersRow of this table. A row that already belongs to
            /// a table cannot be added again.
            /// </summary>
            public void AddFoldersRow(FoldersRow row) { this.Rows.Add(row); }

            /// <summary>
            /// NewRow goes through NewRowFromBuilder, so the result is a FoldersRow already filled
            /// with the column defaults: empty strings and false.
            /// </summary>
            public FoldersRow NewFoldersRow() { return ((FoldersRow)(this.NewRow())); }

            /// <summary>
            /// As with the set's Clone, the copy's column fields are rebound to its own columns.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                FoldersDataTable cln = ((FoldersDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            /// <summary>
            /// Lets the DataTable base make new instances of this type when it copies or clones the
            /// table, so copies stay FoldersDataTable.
            /// </summary>
            protected override global::System.Data.DataTable CreateInstance() { return new FoldersDataTable(); }

            /// <summary>
            /// Name lookups return null for a column that is not present, and a property that reads
            /// through such a field fails later, not here.
            /// </summary>
            internal void InitVars() {
                this.columnName = base.Columns["Name"];
                this.columnDisplayName = base.Columns["DisplayName"];
                this.columnEntryID = base.Columns["EntryID"];
                this.columnStoreID = base.Columns["StoreID"];
                this.columnStoreName = base.Columns["StoreName"];
                this.columnFolderPath = base.Columns["FolderPath"];
                this.columnSharedOwnerEmail = base.Columns["SharedOwnerEmail"];
                this.columnSelected = base.Columns["Selected"];
                this.columnIsShared = base.Columns["IsShared"];
            }

            /// <summary>
            /// Adds the nine columns in a fixed order: seven strings and the two flags Selected and
            /// IsShared.
            /// </summary>
            private void InitClass() {
                this.columnName = new global::System.Data.DataColumn("Name", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnName);
                this.columnDisplayName = new global::System.Data.DataColumn("DisplayName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDisplayName);
                this.columnEntryID = new global::System.Data.DataColumn("EntryID", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEntryID);
                this.columnStoreID = new global::System.Data.DataColumn("StoreID", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStoreID);
                this.columnStoreName = new global::System.Data.DataColumn("StoreName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStoreName);
                this.columnFolderPath = new global::System.Data.DataColumn("FolderPath", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFolderPath);
                this.columnSharedOwnerEmail = new global::System.Data.DataColumn("SharedOwnerEmail", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSharedOwnerEmail);
                this.columnSelected = new global::System.Data.DataColumn("Selected", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSelected);
                this.columnIsShared = new global::System.Data.DataColumn("IsShared", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnIsShared);
                // With these defaults a row made by NewFoldersRow reads as "" or false rather than
                // DBNull, so its getters do not throw until a column is set to DBNull.
                this.columnName.DefaultValue = "";
                this.columnDisplayName.DefaultValue = "";
                this.columnEntryID.DefaultValue = "";
                this.columnStoreID.DefaultValue = "";
                this.columnStoreName.DefaultValue = "";
                this.columnFolderPath.DefaultValue = "";
                this.columnSharedOwnerEmail.DefaultValue = "";
                this.columnSelected.DefaultValue = false;
                this.columnIsShared.DefaultValue = false;
            }

            /// <summary>
            /// Builds each new row as a FoldersRow so that the indexer and NewFoldersRow casts
            /// succeed.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new FoldersRow(builder); }

            /// <summary>
            /// Reports FoldersRow as the row type, matching the rows NewRowFromBuilder creates.
            /// </summary>
            protected override global::System.Type GetRowType() { return typeof(FoldersRow); }
        }

        /// <summary>A row of the Folders table.</summary>
        public partial class FoldersRow : global::System.Data.DataRow {
            /// <summary>
            /// Bound once, when the row is built, to the table that created it. Every property
            /// reads its column object through this field.
            /// </summary>
            private FoldersDataTable tableFolders;

            internal FoldersRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableFolders = ((FoldersDataTable)(this.Table));
            }

            /// <summary>
            /// Every getter below follows the same pattern. A DBNull value fails the cast with
            /// InvalidCastException, which is rethrown as StrongTypingException naming the column
            /// and table. A setter stores the value as given.
            /// </summary>
            public string Name {
                get {
                    try {
                        return ((string)(this[this.tableFolders.NameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Name\' in table \'Folders\' is DBNull.", e);
                    }
                }
                set { this[this.tableFolders.NameColumn] = value; }
            }

            public string DisplayName {
                get {
                    try {
                        return ((string)(this[this.tableFolders.DisplayNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'DisplayName\' in table \'Folders\' is DBNull.", e);
                    }
                }
                set { this[this.tableFolders.DisplayNameColumn] = value; }
            }

            /// <summary>
            /// This table's own EntryID column, with the same DBNull behaviour as Name. Its default
            /// is "" rather than DBNull, so a fresh row has an empty string here.
            /// </summary>
            public string EntryID {
                get {
                    try {
                        return ((string)(this[this.tableFolders.EntryIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'EntryID\' in table \'Folders\' is DBNull.", e);
                    }
                }
                set { this[this.tableFolders.EntryIDColumn] = value; }
            }

            public string StoreID {
                get {
                    try {
                        return ((string)(this[this.tableFolders.StoreIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StoreID\' in table \'Folders\' is DBNull.", e);
                    }
                }
                set { this[this.tableFolders.StoreIDColumn] = value; }
            }

            public string StoreName {
                get {
                    try {
                        return ((string)(this[this.tableFolders.StoreNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StoreName\' in table \'Folders\' is DBNull.", e);
                    }
                }
                set { this[this.tableFolders.StoreNameColumn] = value; }
            }

            /// <summary>
            /// Holds whatever path string a caller assigns. This code neither checks nor escapes
            /// it.
            /// </summary>
            public string FolderPath {
                get {
                    try {
                        return ((string)(this[this.tableFolders.FolderPathColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'FolderPath\' in table \'Folders\' is DBNull.", e);
                    }
                }
                set { this[this.tableFolders.FolderPathColumn] = value; }
            }

            public string SharedOwnerEmail {
                get {
                    try {
                        return ((string)(this[this.tableFolders.SharedOwnerEmailColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'SharedOwnerEmail\' in table \'Folders\' is DBNull.", e);
                    }
                }
                set { this[this.tableFolders.SharedOwnerEmailColumn] = value; }
            }

            /// <summary>
            /// Casting DBNull to bool also throws InvalidCastException, so a Selected value set to
            /// DBNull surfaces as StrongTypingException, not as false.
            /// </summary>
            public bool Selected {
                get {
                    try {
                        return ((bool)(this[this.tableFolders.SelectedColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Selected\' in table \'Folders\' is DBNull.", e);
                    }
                }
                set { this[this.tableFolders.SelectedColumn] = value; }
            }

            /// <summary>
            /// Same rule as Selected: a fresh row reads false, and only an explicit DBNull makes
            /// the getter throw.
            /// </summary>
            public bool IsShared {
                get {
                    try {
                        return ((bool)(this[this.tableFolders.IsSharedColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'IsShared\' in table \'Folders\' is DBNull.", e);
                    }
                }
                set { this[this.tableFolders.IsSharedColumn] = value; }
            }
        }
    }
}
