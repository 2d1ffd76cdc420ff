// Tables, rows and schema set-up of ACalTimetable; its logic is in ACalTimetable.cs.
#pragma warning disable 1591
namespace CyviTia.ACalWinFormLib.Data {

    public partial class ACalTimetable : global::System.Data.DataSet {
        /// <summary>
        /// Cached typed handles to the four tables and the single relation of this set. They are
        /// copies of entries held in base.Tables and Relations: InitClass fills them for a new set,
        /// and InitVars re-reads them by name after cloning or after a table or relation is
        /// removed. If the collections change any other way, these fields can go stale or become
        /// null, and the public properties below then return that stale or null value.
        /// </summary>
        private TimetablesDataTable tableTimetables;
        private TimetableSessionsDataTable tableTimetableSessions;
        private SettingsDataTable tableSettings;
        private CategoriesDataTable tableCategories;
        /// <summary>
        /// The one link between tables, joining Timetables.TimetableID (parent) to
        /// TimetableSessions.TimetableID (child). It carries the foreign key whose cascade rules
        /// InitClass sets.
        /// </summary>
        private global::System.Data.DataRelation relationFK_Timetables_TimetableSessions;

        /// <summary>
        /// Builds the complete schema inside a BeginInit/EndInit pair, then listens for schema
        /// changes. After the constructor returns, the four tables exist, the relation is in place,
        /// and constraints are on.
        /// </summary>
        public ACalTimetable() {
            this.BeginInit();
            this.InitClass();
            // One handler serves both the table collection and the relation collection.
            // Subscribing after InitClass means none of InitClass's own additions reach
            // SchemaChanged.
            global::System.ComponentModel.CollectionChangeEventHandler schemaChangedHandler = new global::System.ComponentModel.CollectionChangeEventHandler(this.SchemaChanged);
            base.Tables.CollectionChanged += schemaChangedHandler;
            base.Relations.CollectionChanged += schemaChangedHandler;
            // Ends the initialisation bracket opened before InitClass, so the set counts as fully
            // initialised only after every table, column and the relation are in place.
            this.EndInit();
        }

        /// <summary>
        /// Each typed table property returns the cached field rather than looking the table up by
        /// name. Browsable(false) hides it from the property grid, and Content tells the designer
        /// to serialise the table's contents instead of a reference to it.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public TimetablesDataTable Timetables { get { return this.tableTimetables; } }

        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public TimetableSessionsDataTable TimetableSessions { get { return this.tableTimetableSessions; } }

        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public SettingsDataTable Settings { get { return this.tableSettings; } }

        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public CategoriesDataTable Categories { get { return this.tableCategories; } }

        /// <summary>
        /// The base clone builds the copy's tables afresh, so the copy's cached fields are re-read
        /// by name from its own Tables and Relations. Without InitVars, the typed properties on the
        /// copy could point at tables that are not in its collections.
        /// </summary>
        public override global::System.Data.DataSet Clone() {
            ACalTimetable cln = ((ACalTimetable)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        /// <summary>
        /// Returning false keeps designer serialisation from writing the Tables collection. The
        /// typed properties marked Content are relied on instead, so each table is not emitted
        /// twice.
        /// </summary>
        protected override bool ShouldSerializeTables() { return false; }

        /// <summary>
        /// Same as for Tables: the relation is rebuilt by InitClass in the constructor, so the
        /// Relations collection is not written out by the designer.
        /// </summary>
        protected override bool ShouldSerializeRelations() { return false; }

        /// <summary>
        /// Re-reads both the set-level handles and every table's column handles; the
        /// single-argument form always passes true.
        /// </summary>
        internal void InitVars() { this.InitVars(true); }

        /// <summary>
        /// Re-binds each cached table field by its fixed name and, when initTable is true, has that
        /// table re-bind its own column fields. A table missing from the collection leaves its
        /// field null and skips its column refresh, and a missing relation leaves the relation
        /// field null. With initTable false, only the set's own fields change and each table's
        /// column fields stay as they were.
        /// </summary>
        internal void InitVars(bool initTable) {
            // The name used here must match the TableName set in the table's constructor; renaming
            // a table without changing this string leaves the field null after a clone or removal.
            this.tableTimetables = ((TimetablesDataTable)(base.Tables["Timetables"]));
            // The null check matters when SchemaChanged runs after this table itself was removed:
            // its field is then null and its columns are not touched.
            if ((initTable == true) && (this.tableTimetables != null)) { this.tableTimetables.InitVars(); }
            this.tableTimetableSessions = ((TimetableSessionsDataTable)(base.Tables["TimetableSessions"]));
            if ((initTable == true) && (this.tableTimetableSessions != null)) { this.tableTimetableSessions.InitVars(); }
            this.tableSettings = ((SettingsDataTable)(base.Tables["Settings"]));
            if ((initTable == true) && (this.tableSettings != null)) { this.tableSettings.InitVars(); }
            this.tableCategories = ((CategoriesDataTable)(base.Tables["Categories"]));
            if ((initTable == true) && (this.tableCategories != null)) { this.tableCategories.InitVars(); }
            // Looked up by the same name InitClass gives the relation; a removed relation yields
            // null here.
            this.relationFK_Timetables_TimetableSessions = this.Relations["FK_Timetables_TimetableSessions"];
        }

        /// <summary>
        /// Creates the four tables, adds them to the set, and only then builds the relation,
        /// because both ends of a relation must already belong to the same set. The order of the
        /// Tables.Add calls fixes the order in which the tables appear in the collection.
        /// </summary>
        private void InitClass() {
            this.DataSetName = "ACalTimetable";
            // With constraints enforced, every add or edit is checked at once against the unique
            // keys and the foreign key, and a breach throws instead of being deferred.
            this.EnforceConstraints = true;
            this.tableTimetables = new TimetablesDataTable();
            base.Tables.Add(this.tableTimetables);
            this.tableTimetableSessions = new TimetableSessionsDataTable();
            base.Tables.Add(this.tableTimetableSessions);
            this.tableSettings = new SettingsDataTable();
            base.Tables.Add(this.tableSettings);
            this.tableCategories = new CategoriesDataTable();
            base.Tables.Add(this.tableCategories);
            // The final true asks the relation to create its constraints: a unique constraint on
            // the parent column (Timetables already has one) and a foreign key on
            // TimetableSessions.TimetableID. With enforcement on, adding a session whose
            // TimetableID has no matching Timetables row throws, while a session with a null
            // TimetableID is not checked against the parent.
            this.relationFK_Timetables_TimetableSessions = new global::System.Data.DataRelation("FK_Timetables_TimetableSessions", new global::System.Data.DataColumn[] { this.tableTimetables.TimetableIDColumn }, new global::System.Data.DataColumn[] { this.tableTimetableSessions.TimetableIDColumn }, true);
            this.Relations.Add(this.relationFK_Timetables_TimetableSessions);
            // Cascade delete: deleting the Timetables row with TimetableID 3 also deletes every
            // TimetableSessions row whose TimetableID is 3, so no session is left pointing at a
            // missing timetable.
            this.relationFK_Timetables_TimetableSessions.ChildKeyConstraint.DeleteRule = global::System.Data.Rule.Cascade;
            // Cascade update: if a timetable's TimetableID is changed from 3 to 7, every session
            // holding 3 is rewritten to 7 in the same step, keeping the link intact.
            this.relationFK_Timetables_TimetableSessions.ChildKeyConstraint.UpdateRule = global::System.Data.Rule.Cascade;
        }

        /// <summary>
        /// Keeps the cached handles in step with the collections. Both Tables and Relations raise
        /// this event, and only removals are acted on.
        /// </summary>
        private void SchemaChanged(object sender, global::System.ComponentModel.CollectionChangeEventArgs e) {
            // Only a removal triggers the refresh, and it re-reads every handle. Additions are
            // ignored, so a table added later under one of the fixed names is not picked up until
            // InitVars runs for some other reason.
            if ((e.Action == global::System.ComponentModel.CollectionChangeAction.Remove)) { this.InitVars(); }
        }


        /// <summary>The Timetables table.</summary>
        [global::System.Serializable()]
        public partial class TimetablesDataTable : global::System.Data.TypedTableBase<TimetablesRow> {
            /// <summary>
            /// Cached handles for the fourteen columns. InitClass creates them, and InitVars
            /// re-reads them by name after cloning or deserialisation; the typed row properties all
            /// read through these handles.
            /// </summary>
            private global::System.Data.DataColumn columnTimetableID;
            private global::System.Data.DataColumn columnDescription;
            private global::System.Data.DataColumn columnCalendarName;
            private global::System.Data.DataColumn columnEntryID;
            private global::System.Data.DataColumn columnStoreID;
            private global::System.Data.DataColumn columnDefaultLocation;
            private global::System.Data.DataColumn columnDefaultReminder;
            private global::System.Data.DataColumn columnDefaultTemplate;
            private global::System.Data.DataColumn columnSelected;
            private global::System.Data.DataColumn columnEntries;
            private global::System.Data.DataColumn columnIsShared;
            private global::System.Data.DataColumn columnUserName;
            private global::System.Data.DataColumn columnTabLabel;
            private global::System.Data.DataColumn columnCreateFreePeriods;

            /// <summary>
            /// Sets the table name first, so the name is in place before InitClass adds the columns
            /// and key constraint inside the BeginInit/EndInit pair.
            /// </summary>
            public TimetablesDataTable() {
                this.TableName = "Timetables";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Copies only table-level settings from an existing table: the name, the prefix, the
            /// minimum capacity, and any case, locale or namespace setting that differs from its
            /// set. It adds no columns and does not call InitVars, so the column handles stay null.
            /// The source table must belong to a set, because table.DataSet is read.
            /// </summary>
            internal TimetablesDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                // Copied only when the source differs from its set; when they match, the new table
                // keeps inheriting the setting instead of pinning a copy.
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                // Locales are compared by their culture names, for example "en-GB" against
                // "en-US", and the locale is copied only when the names differ.
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// Used when the table is deserialised: the base restores the columns, and InitVars
            /// then binds the cached handles to them by name.
            /// </summary>
            protected TimetablesDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            /// <summary>
            /// Column handles for building DataView filters or calling the base DataRow methods;
            /// the typed row properties use these same handles.
            /// </summary>
            public global::System.Data.DataColumn TimetableIDColumn { get { return this.columnTimetableID; } }
            public global::System.Data.DataColumn DescriptionColumn { get { return this.columnDescription; } }
            public global::System.Data.DataColumn CalendarNameColumn { get { return this.columnCalendarName; } }
            public global::System.Data.DataColumn EntryIDColumn { get { return this.columnEntryID; } }
            public global::System.Data.DataColumn StoreIDColumn { get { return this.columnStoreID; } }
            public global::System.Data.DataColumn DefaultLocationColumn { get { return this.columnDefaultLocation; } }
            public global::System.Data.DataColumn DefaultReminderColumn { get { return this.columnDefaultReminder; } }
            public global::System.Data.DataColumn DefaultTemplateColumn { get { return this.columnDefaultTemplate; } }
            public global::System.Data.DataColumn SelectedColumn { get { return this.columnSelected; } }
            public global::System.Data.DataColumn EntriesColumn { get { return this.columnEntries; } }
            public global::System.Data.DataColumn IsSharedColumn { get { return this.columnIsShared; } }
            public global::System.Data.DataColumn UserNameColumn { get { return this.columnUserName; } }
            public global::System.Data.DataColumn TabLabelColumn { get { return this.columnTabLabel; } }
            public global::System.Data.DataColumn CreateFreePeriodsColumn { get { return this.columnCreateFreePeriods; } }

            /// <summary>
            /// Counts every row in Rows, which includes rows marked Deleted until changes are
            /// accepted, so it can exceed the number of live rows.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            /// <summary>
            /// Returns the row at that position in Rows. A position outside 0 to Count minus 1
            /// throws, and reading a field of a row marked Deleted throws as well.
            /// </summary>
            public TimetablesRow this[int index] { get { return ((TimetablesRow)(this.Rows[index])); } }

            /// <summary>
            /// Adding checks the row against the table's constraints at once, so a repeated
            /// TimetableID throws. The row must have come from NewTimetablesRow on this table.
            /// </summary>
            public void AddTimetablesRow(TimetablesRow row) { this.Rows.Add(row); }

            /// <summary>
            /// Returns a detached row that already holds the column defaults: Selected true,
            /// Entries 0, IsShared false, CreateFreePeriods false, and an auto-increment
            /// TimetableID. The row is not in the table until it is passed to AddTimetablesRow.
            /// </summary>
            public TimetablesRow NewTimetablesRow() { return ((TimetablesRow)(this.NewRow())); }

            /// <summary>
            /// The base clone copies the schema into a fresh instance from CreateInstance, and
            /// InitVars then binds the copy's column handles by name; the copy holds no rows.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                TimetablesDataTable cln = ((TimetablesDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            /// <summary>
            /// Ensures that clones and copies made by the base table are typed TimetablesDataTable
            /// instances rather than plain tables.
            /// </summary>
            protected override global::System.Data.DataTable CreateInstance() { return new TimetablesDataTable(); }

            /// <summary>
            /// Each name must match the one given in InitClass; a missing name leaves that handle
            /// null, and the typed row property using it then fails.
            /// </summary>
            internal void InitVars() {
                this.columnTimetableID = base.Columns["TimetableID"];
                this.columnDescription = base.Columns["Description"];
                this.columnCalendarName = base.Columns["CalendarName"];
                this.columnEntryID = base.Columns["EntryID"];
                this.columnStoreID = base.Columns["StoreID"];
                this.columnDefaultLocation = base.Columns["DefaultLocation"];
                this.columnDefaultReminder = base.Columns["DefaultReminder"];
                this.columnDefaultTemplate = base.Columns["DefaultTemplate"];
                this.columnSelected = base.Columns["Selected"];
                this.columnEntries = base.Columns["Entries"];
                this.columnIsShared = base.Columns["IsShared"];
                this.columnUserName = base.Columns["UserName"];
                this.columnTabLabel = base.Columns["TabLabel"];
                this.columnCreateFreePeriods = base.Columns["CreateFreePeriods"];
            }

            /// <summary>
            /// Adds the fourteen columns in a fixed order, then sets the key and defaults.
            /// TimetableID is an int; Selected, IsShared and CreateFreePeriods are bool; Entries is
            /// an int; the rest are strings with no default, so they start as DBNull.
            /// </summary>
            private void InitClass() {
                this.columnTimetableID = new global::System.Data.DataColumn("TimetableID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTimetableID);
                this.columnDescription = new global::System.Data.DataColumn("Description", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDescription);
                this.columnCalendarName = new global::System.Data.DataColumn("CalendarName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCalendarName);
                this.columnEntryID = new global::System.Data.DataColumn("EntryID", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEntryID);
                this.columnStoreID = new global::System.Data.DataColumn("StoreID", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStoreID);
                this.columnDefaultLocation = new global::System.Data.DataColumn("DefaultLocation", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDefaultLocation);
                this.columnDefaultReminder = new global::System.Data.DataColumn("DefaultReminder", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDefaultReminder);
                this.columnDefaultTemplate = new global::System.Data.DataColumn("DefaultTemplate", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDefaultTemplate);
                this.columnSelected = new global::System.Data.DataColumn("Selected", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSelected);
                this.columnEntries = new global::System.Data.DataColumn("Entries", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEntries);
                this.columnIsShared = new global::System.Data.DataColumn("IsShared", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnIsShared);
                this.columnUserName = new global::System.Data.DataColumn("UserName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnUserName);
                this.columnTabLabel = new global::System.Data.DataColumn("TabLabel", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTabLabel);
                this.columnCreateFreePeriods = new global::System.Data.DataColumn("CreateFreePeriods", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCreateFreePeriods);
                // The true flag makes TimetableID the table's primary key, so lookups by key use
                // it and two rows with the same TimetableID cannot both be in the table.
                this.Constraints.Add(new global::System.Data.UniqueConstraint("ACalTimetableKey_Timetables", new global::System.Data.DataColumn[] { this.columnTimetableID }, true));
                // IDs are handed out 1, 2, 3 and so on for new rows, matching the seed and step
                // set just below.
                this.columnTimetableID.AutoIncrement = true;
                this.columnTimetableID.AutoIncrementSeed = 1;
                this.columnTimetableID.AutoIncrementStep = 1;
                // A timetable row may never lack an ID; this is also the parent side of the
                // cascade link to TimetableSessions.
                this.columnTimetableID.AllowDBNull = false;
                this.columnTimetableID.Unique = true;
                // New rows start as Selected. Every column without a default starts as DBNull, and
                // its typed getter throws until a value is set.
                this.columnSelected.DefaultValue = true;
                this.columnEntries.DefaultValue = ((int)(0));
                this.columnIsShared.DefaultValue = false;
                this.columnCreateFreePeriods.DefaultValue = false;
            }

            /// <summary>
            /// Called by the base table whenever a row is created, so every row in this table is a
            /// TimetablesRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new TimetablesRow(builder); }

            /// <summary>
            /// Tells the base table which row type to use when it builds arrays of rows.
            /// </summary>
            protected override global::System.Type GetRowType() { return typeof(TimetablesRow); }
        }

        /// <summary>A row of the Timetables table.</summary>
        public partial class TimetablesRow : global::System.Data.DataRow {
            /// <summary>
            /// The owning table is cached once in the constructor so each property can reach its
            /// column handle without casting Table again.
            /// </summary>
            private TimetablesDataTable tableTimetables;

            /// <summary>
            /// The row builder links the row to its table, so Table is already set when it is cast
            /// here.
            /// </summary>
            internal TimetablesRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableTimetables = ((TimetablesDataTable)(this.Table));
            }

            /// <summary>
            /// The value is always present once the row is added, because the column is
            /// auto-increment and non-null. Setting it on a row that has sessions rewrites their
            /// TimetableID through the cascade update rule.
            /// </summary>
            public int TimetableID {
                get {
                    // A DBNull value cannot be cast to the property's type; the resulting
                    // InvalidCastException is rethrown as StrongTypingException naming the column,
                    // with the cast error kept as the inner exception.
                    try {
                        return ((int)(this[this.tableTimetables.TimetableIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TimetableID\' in table \'Timetables\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetables.TimetableIDColumn] = value; }
            }

            /// <summary>
            /// This string column has no default and no typed null check, so on a new row the
            /// getter throws until a value is set. Test with the base IsNull and DescriptionColumn
            /// first when the value may be missing.
            /// </summary>
            public string Description {
                get {
                    try {
                        return ((string)(this[this.tableTimetables.DescriptionColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Description\' in table \'Timetables\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetables.DescriptionColumn] = value; }
            }

            public string CalendarName {
                get {
                    try {
                        return ((string)(this[this.tableTimetables.CalendarNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CalendarName\' in table \'Timetables\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetables.CalendarNameColumn] = value; }
            }

            public string EntryID {
                get {
                    try {
                        return ((string)(this[this.tableTimetables.EntryIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'EntryID\' in table \'Timetables\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetables.EntryIDColumn] = value; }
            }

            public string StoreID {
                get {
                    try {
                        return ((string)(this[this.tableTimetables.StoreIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StoreID\' in table \'Timetables\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetables.StoreIDColumn] = value; }
            }

            public string DefaultLocation {
                get {
                    try {
                        return ((string)(this[this.tableTimetables.DefaultLocationColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'DefaultLocation\' in table \'Timetables\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetables.DefaultLocationColumn] = value; }
            }

            public string DefaultReminder {
                get {
                    try {
                        return ((string)(this[this.tableTimetables.DefaultReminderColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'DefaultReminder\' in table \'Timetables\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetables.DefaultReminderColumn] = value; }
            }

            public string DefaultTemplate {
                get {
                    try {
                        return ((string)(this[this.tableTimetables.DefaultTemplateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'DefaultTemplate\' in table \'Timetables\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetables.DefaultTemplateColumn] = value; }
            }

            /// <summary>
            /// Reads true on a freshly made row because of the column default; it throws only if
            /// the value is explicitly set to DBNull.
            /// </summary>
            public bool Selected {
                get {
                    try {
                        return ((bool)(this[this.tableTimetables.SelectedColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Selected\' in table \'Timetables\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetables.SelectedColumn] = value; }
            }

            /// <summary>
            /// Starts at 0 on a new row. Nothing in this table ties the number to the count of
            /// related TimetableSessions rows.
            /// </summary>
            public int Entries {
                get {
                    try {
                        return ((int)(this[this.tableTimetables.EntriesColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Entries\' in table \'Timetables\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetables.EntriesColumn] = value; }
            }

            public bool IsShared {
                get {
                    try {
                        return ((bool)(this[this.tableTimetables.IsSharedColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'IsShared\' in table \'Timetables\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetables.IsSharedColumn] = value; }
            }

            public string UserName {
                get {
                    try {
                        return ((string)(this[this.tableTimetables.UserNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'UserName\' in table \'Timetables\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetables.UserNameColumn] = value; }
            }

            public string TabLabel {
                get {
                    try {
                        return ((string)(this[this.tableTimetables.TabLabelColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TabLabel\' in table \'Timetables\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetables.TabLabelColumn] = value; }
            }

            public bool CreateFreePeriods {
                get {
                    try {
                        return ((bool)(this[this.tableTimetables.CreateFreePeriodsColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CreateFreePeriods\' in table \'Timetables\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetables.CreateFreePeriodsColumn] = value; }
            }
        }

        /// <summary>The TimetableSessions table.</summary>
        [global::System.Serializable()]
        public partial class TimetableSessionsDataTable : global::System.Data.TypedTableBase<TimetableSessionsRow> {
            /// <summary>
            /// Cached handles for the fifteen session columns; InitVars refreshes them by name
            /// after cloning or deserialisation, and the typed row properties read through them.
            /// </summary>
            private global::System.Data.DataColumn columnTimetableSessionID;
            private global::System.Data.DataColumn columnTimetableID;
            private global::System.Data.DataColumn columnWeekType;
            private global::System.Data.DataColumn columnDayOfWeekName;
            private global::System.Data.DataColumn columnCycleDay;
            private global::System.Data.DataColumn columnSessionName;
            private global::System.Data.DataColumn columnFullSessionName;
            private global::System.Data.DataColumn columnStartTime;
            private global::System.Data.DataColumn columnEndTime;
            private global::System.Data.DataColumn columnSubject;
            private global::System.Data.DataColumn columnLocation;
            private global::System.Data.DataColumn columnReminder;
            private global::System.Data.DataColumn columnBody;
            private global::System.Data.DataColumn columnImportedTTSession;
            private global::System.Data.DataColumn columnStatus;

            /// <summary>
            /// Names the table and then, inside the init bracket, adds its columns, its key and its
            /// defaults.
            /// </summary>
            public TimetableSessionsDataTable() {
                this.TableName = "TimetableSessions";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Same table-level copy as for the other tables: no columns are created and no handles
            /// are bound, and the source must belong to a set.
            /// </summary>
            internal TimetableSessionsDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// Deserialisation path: the base restores the columns, and InitVars binds the handles
            /// to them by name.
            /// </summary>
            protected TimetableSessionsDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            /// <summary>
            /// TimetableIDColumn is the child end of the cascade relation. Its values must match an
            /// existing Timetables row whenever they are not null.
            /// </summary>
            public global::System.Data.DataColumn TimetableSessionIDColumn { get { return this.columnTimetableSessionID; } }
            public global::System.Data.DataColumn TimetableIDColumn { get { return this.columnTimetableID; } }
            public global::System.Data.DataColumn WeekTypeColumn { get { return this.columnWeekType; } }
            public global::System.Data.DataColumn DayOfWeekNameColumn { get { return this.columnDayOfWeekName; } }
            public global::System.Data.DataColumn CycleDayColumn { get { return this.columnCycleDay; } }
            public global::System.Data.DataColumn SessionNameColumn { get { return this.columnSessionName; } }
            public global::System.Data.DataColumn FullSessionNameColumn { get { return this.columnFullSessionName; } }
            public global::System.Data.DataColumn StartTimeColumn { get { return this.columnStartTime; } }
            public global::System.Data.DataColumn EndTimeColumn { get { return this.columnEndTime; } }
            public global::System.Data.DataColumn SubjectColumn { get { return this.columnSubject; } }
            public global::System.Data.DataColumn LocationColumn { get { return this.columnLocation; } }
            public global::System.Data.DataColumn ReminderColumn { get { return this.columnReminder; } }
            public global::System.Data.DataColumn BodyColumn { get { return this.columnBody; } }
            public global::System.Data.DataColumn ImportedTTSessionColumn { get { return this.columnImportedTTSession; } }
            public global::System.Data.DataColumn StatusColumn { get { return this.columnStatus; } }

            /// <summary>
            /// Includes rows marked Deleted until changes are accepted, the same as the other
            /// tables.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            /// <summary>
            /// Positional access into Rows; an index at or past Count throws.
            /// </summary>
            public TimetableSessionsRow this[int index] { get { return ((TimetableSessionsRow)(this.Rows[index])); } }

            /// <summary>
            /// Adding runs both the session key check and the foreign key check, so the row's
            /// TimetableID must already exist in Timetables or be null.
            /// </summary>
            public void AddTimetableSessionsRow(TimetableSessionsRow row) { this.Rows.Add(row); }

            /// <summary>
            /// The new row holds WeekType "", CycleDay 0 and an auto-increment TimetableSessionID.
            /// TimetableID and every other column are DBNull until set.
            /// </summary>
            public TimetableSessionsRow NewTimetableSessionsRow() { return ((TimetableSessionsRow)(this.NewRow())); }

            /// <summary>
            /// Schema-only copy followed by rebinding of the column handles by name.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                TimetableSessionsDataTable cln = ((TimetableSessionsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            /// <summary>
            /// Keeps base clones and copies typed as TimetableSessionsDataTable.
            /// </summary>
            protected override global::System.Data.DataTable CreateInstance() { return new TimetableSessionsDataTable(); }

            /// <summary>
            /// Name lookups must match InitClass exactly; TimetableID here is the child column the
            /// relation was built on.
            /// </summary>
            internal void InitVars() {
                this.columnTimetableSessionID = base.Columns["TimetableSessionID"];
                this.columnTimetableID = base.Columns["TimetableID"];
                this.columnWeekType = base.Columns["WeekType"];
                this.columnDayOfWeekName = base.Columns["DayOfWeekName"];
                this.columnCycleDay = base.Columns["CycleDay"];
                this.columnSessionName = base.Columns["SessionName"];
                this.columnFullSessionName = base.Columns["FullSessionName"];
                this.columnStartTime = base.Columns["StartTime"];
                this.columnEndTime = base.Columns["EndTime"];
                this.columnSubject = base.Columns["Subject"];
                this.columnLocation = base.Columns["Location"];
                this.columnReminder = base.Columns["Reminder"];
                this.columnBody = base.Columns["Body"];
                this.columnImportedTTSession = base.Columns["ImportedTTSession"];
                this.columnStatus = base.Columns["Status"];
            }

            /// <summary>
            /// Adds fifteen columns: ints for the two IDs, CycleDay and Reminder; DateTime for
            /// StartTime and EndTime; strings for the rest. It then sets the key and two defaults.
            /// </summary>
            private void InitClass() {
                this.columnTimetableSessionID = new global::System.Data.DataColumn("TimetableSessionID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTimetableSessionID);
                // No AllowDBNull setting is made here, so a session may hold a null TimetableID;
                // the foreign key check skips rows whose TimetableID is null.
                this.columnTimetableID = new global::System.Data.DataColumn("TimetableID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTimetableID);
                this.columnWeekType = new global::System.Data.DataColumn("WeekType", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnWeekType);
                this.columnDayOfWeekName = new global::System.Data.DataColumn("DayOfWeekName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDayOfWeekName);
                this.columnCycleDay = new global::System.Data.DataColumn("CycleDay", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCycleDay);
                this.columnSessionName = new global::System.Data.DataColumn("SessionName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSessionName);
                this.columnFullSessionName = new global::System.Data.DataColumn("FullSessionName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFullSessionName);
                // Start and end are stored as full DateTime values with no default. Nothing here
                // checks that EndTime comes after StartTime.
                this.columnStartTime = new global::System.Data.DataColumn("StartTime", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStartTime);
                this.columnEndTime = new global::System.Data.DataColumn("EndTime", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEndTime);
                this.columnSubject = new global::System.Data.DataColumn("Subject", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSubject);
                this.columnLocation = new global::System.Data.DataColumn("Location", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLocation);
                // Reminder is an int here, while Timetables.DefaultReminder is a string, so values
                // moved between them need a conversion.
                this.columnReminder = new global::System.Data.DataColumn("Reminder", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnReminder);
                this.columnBody = new global::System.Data.DataColumn("Body", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBody);
                this.columnImportedTTSession = new global::System.Data.DataColumn("ImportedTTSession", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnImportedTTSession);
                this.columnStatus = new global::System.Data.DataColumn("Status", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStatus);
                // Makes TimetableSessionID the primary key, so a repeated session ID throws when
                // the row is added.
                this.Constraints.Add(new global::System.Data.UniqueConstraint("ACalTimetableKey_TimetableSessions", new global::System.Data.DataColumn[] { this.columnTimetableSessionID }, true));
                // Session IDs run 1, 2, 3 and so on, counted separately from the Timetables IDs.
                this.columnTimetableSessionID.AutoIncrement = true;
                this.columnTimetableSessionID.AutoIncrementSeed = 1;
                this.columnTimetableSessionID.AutoIncrementStep = 1;
                this.columnTimetableSessionID.AllowDBNull = false;
                this.columnTimetableSessionID.Unique = true;
                // WeekType starts as an empty string rather than DBNull, so its getter does not
                // throw on a new row.
                this.columnWeekType.DefaultValue = "";
                // CycleDay starts at 0 on a new row.
                this.columnCycleDay.DefaultValue = ((int)(0));
            }

            /// <summary>
            /// Ensures every row this table creates is a TimetableSessionsRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new TimetableSessionsRow(builder); }

            /// <summary>
            /// Row type the base table uses when it builds arrays of rows.
            /// </summary>
            protected override global::System.Type GetRowType() { return typeof(TimetableSessionsRow); }
        }

        /// <summary>A row of the TimetableSessions table.</summary>
        public partial class TimetableSessionsRow : global::System.Data.DataRow {
            /// <summary>
            /// Owning table cached once so that each typed property can reach its column handle
            /// directly.
            /// </summary>
            private TimetableSessionsDataTable tableTimetableSessions;

            /// <summary>
            /// The builder has already attached the row to its table, so the cast of Table
            /// succeeds.
            /// </summary>
            internal TimetableSessionsRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableTimetableSessions = ((TimetableSessionsDataTable)(this.Table));
            }

            /// <summary>
            /// Assigned automatically and never null once the row is added. Setting a value that
            /// another session already uses throws when the key is checked.
            /// </summary>
            public int TimetableSessionID {
                get {
                    try {
                        return ((int)(this[this.tableTimetableSessions.TimetableSessionIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TimetableSessionID\' in table \'TimetableSessions\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableSessions.TimetableSessionIDColumn] = value; }
            }

            /// <summary>
            /// Throws StrongTypingException if the session has no timetable set. Changing it to an
            /// ID that does not exist in Timetables is rejected by the foreign key.
            /// </summary>
            public int TimetableID {
                get {
                    try {
                        return ((int)(this[this.tableTimetableSessions.TimetableIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TimetableID\' in table \'TimetableSessions\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableSessions.TimetableIDColumn] = value; }
            }

            /// <summary>
            /// Never throws on a new row because of the empty-string default; it throws only if the
            /// value is later set to DBNull.
            /// </summary>
            public string WeekType {
                get {
                    try {
                        return ((string)(this[this.tableTimetableSessions.WeekTypeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'WeekType\' in table \'TimetableSessions\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableSessions.WeekTypeColumn] = value; }
            }

            public string DayOfWeekName {
                get {
                    try {
                        return ((string)(this[this.tableTimetableSessions.DayOfWeekNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'DayOfWeekName\' in table \'TimetableSessions\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableSessions.DayOfWeekNameColumn] = value; }
            }

            /// <summary>
            /// Reads 0 until set, because of the column default.
            /// </summary>
            public int CycleDay {
                get {
                    try {
                        return ((int)(this[this.tableTimetableSessions.CycleDayColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CycleDay\' in table \'TimetableSessions\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableSessions.CycleDayColumn] = value; }
            }

            public string SessionName {
                get {
                    try {
                        return ((string)(this[this.tableTimetableSessions.SessionNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'SessionName\' in table \'TimetableSessions\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableSessions.SessionNameColumn] = value; }
            }

            public string FullSessionName {
                get {
                    try {
                        return ((string)(this[this.tableTimetableSessions.FullSessionNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'FullSessionName\' in table \'TimetableSessions\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableSessions.FullSessionNameColumn] = value; }
            }

            /// <summary>
            /// StartTime and EndTime have no typed null check, so on a new row the getters throw
            /// until set; use the base IsNull with the column handle to test first.
            /// </summary>
            public global::System.DateTime StartTime {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableTimetableSessions.StartTimeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StartTime\' in table \'TimetableSessions\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableSessions.StartTimeColumn] = value; }
            }

            public global::System.DateTime EndTime {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableTimetableSessions.EndTimeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'EndTime\' in table \'TimetableSessions\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableSessions.EndTimeColumn] = value; }
            }

            public string Subject {
                get {
                    try {
                        return ((string)(this[this.tableTimetableSessions.SubjectColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Subject\' in table \'TimetableSessions\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableSessions.SubjectColumn] = value; }
            }

            public string Location {
                get {
                    try {
                        return ((string)(this[this.tableTimetableSessions.LocationColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Location\' in table \'TimetableSessions\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableSessions.LocationColumn] = value; }
            }

            /// <summary>
            /// Throws StrongTypingException when no reminder is stored; call IsReminderNull first,
            /// since no typed setter exists to clear it.
            /// </summary>
            public int Reminder {
                get {
                    try {
                        return ((int)(this[this.tableTimetableSessions.ReminderColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Reminder\' in table \'TimetableSessions\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableSessions.ReminderColumn] = value; }
            }

            public string Body {
                get {
                    try {
                        return ((string)(this[this.tableTimetableSessions.BodyColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Body\' in table \'TimetableSessions\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableSessions.BodyColumn] = value; }
            }

            public string ImportedTTSession {
                get {
                    try {
                        return ((string)(this[this.tableTimetableSessions.ImportedTTSessionColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ImportedTTSession\' in table \'TimetableSessions\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableSessions.ImportedTTSessionColumn] = value; }
            }

            public string Status {
                get {
                    try {
                        return ((string)(this[this.tableTimetableSessions.StatusColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Status\' in table \'TimetableSessions\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableSessions.StatusColumn] = value; }
            }

            /// <summary>
            /// The Is...Null methods test for DBNull without the exception that the typed getter
            /// raises.
            /// </summary>
            public bool IsSessionNameNull() { return this.IsNull(this.tableTimetableSessions.SessionNameColumn); }

            /// <summary>
            /// Clears SessionName by storing DBNull; the typed getter throws after this until a new
            /// value is set.
            /// </summary>
            public void SetSessionNameNull() { this[this.tableTimetableSessions.SessionNameColumn] = global::System.Convert.DBNull; }

            public bool IsSubjectNull() { return this.IsNull(this.tableTimetableSessions.SubjectColumn); }

            public void SetSubjectNull() { this[this.tableTimetableSessions.SubjectColumn] = global::System.Convert.DBNull; }

            /// <summary>
            /// Location, Reminder, ImportedTTSession and Status have null tests but no typed setter
            /// to clear them; assigning Convert.DBNull through the row indexer clears them.
            /// </summary>
            public bool IsLocationNull() { return this.IsNull(this.tableTimetableSessions.LocationColumn); }

            public bool IsReminderNull() { return this.IsNull(this.tableTimetableSessions.ReminderColumn); }

            public bool IsBodyNull() { return this.IsNull(this.tableTimetableSessions.BodyColumn); }

            /// <summary>
            /// Clears Body; IsBodyNull then returns true and the Body getter throws.
            /// </summary>
            public void SetBodyNull() { this[this.tableTimetableSessions.BodyColumn] = global::System.Convert.DBNull; }

            public bool IsImportedTTSessionNull() { return this.IsNull(this.tableTimetableSessions.ImportedTTSessionColumn); }

            /// <summary>
            /// A new row has a null Status, because the column has no default.
            /// </summary>
            public bool IsStatusNull() { return this.IsNull(this.tableTimetableSessions.StatusColumn); }
        }

        /// <summary>The Settings table.</summary>
        [global::System.Serializable()]
        public partial class SettingsDataTable : global::System.Data.TypedTableBase<SettingsRow> {
            /// <summary>
            /// Handles for the four settings columns. This table has no key and no relation, so
            /// nothing limits how many rows it holds or ties CurrentTimetableID to the Timetables
            /// table.
            /// </summary>
            private global::System.Data.DataColumn columnCurrentTimetableID;
            private global::System.Data.DataColumn columnInitialEntiresMade;
            private global::System.Data.DataColumn columnUpdateFrom;
            private global::System.Data.DataColumn columnUpdateTo;

            /// <summary>
            /// Builds the settings columns and defaults inside the init bracket.
            /// </summary>
            public SettingsDataTable() {
                this.TableName = "Settings";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Copies table-level settings only; the source must belong to a set.
            /// </summary>
            internal SettingsDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// After deserialisation, binds the four column handles to the restored columns by
            /// name.
            /// </summary>
            protected SettingsDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            /// <summary>
            /// Column handles used by the typed row properties and by the null checks on the two
            /// date columns.
            /// </summary>
            public global::System.Data.DataColumn CurrentTimetableIDColumn { get { return this.columnCurrentTimetableID; } }
            public global::System.Data.DataColumn InitialEntiresMadeColumn { get { return this.columnInitialEntiresMade; } }
            public global::System.Data.DataColumn UpdateFromColumn { get { return this.columnUpdateFrom; } }
            public global::System.Data.DataColumn UpdateToColumn { get { return this.columnUpdateTo; } }

            /// <summary>
            /// Row count including rows marked Deleted until changes are accepted.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            /// <summary>
            /// Returns the row at that position; with no key, the index is the only typed way to
            /// reach a row.
            /// </summary>
            public SettingsRow this[int index] { get { return ((SettingsRow)(this.Rows[index])); } }

            /// <summary>
            /// Only type checks apply on add, since the table has no unique or foreign key
            /// constraints.
            /// </summary>
            public void AddSettingsRow(SettingsRow row) { this.Rows.Add(row); }

            /// <summary>
            /// A new row starts with CurrentTimetableID 0 and InitialEntiresMade false, and with
            /// both dates null.
            /// </summary>
            public SettingsRow NewSettingsRow() { return ((SettingsRow)(this.NewRow())); }

            /// <summary>
            /// Schema copy with no rows, then rebinding of the handles by name.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                SettingsDataTable cln = ((SettingsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            /// <summary>
            /// Keeps base clones typed as SettingsDataTable.
            /// </summary>
            protected override global::System.Data.DataTable CreateInstance() { return new SettingsDataTable(); }

            /// <summary>
            /// The lookup strings must match the names given in InitClass.
            /// </summary>
            internal void InitVars() {
                this.columnCurrentTimetableID = base.Columns["CurrentTimetableID"];
                this.columnInitialEntiresMade = base.Columns["InitialEntiresMade"];
                this.columnUpdateFrom = base.Columns["UpdateFrom"];
                this.columnUpdateTo = base.Columns["UpdateTo"];
            }

            /// <summary>
            /// Adds two typed flags and two date columns, then gives defaults to the first two
            /// only.
            /// </summary>
            private void InitClass() {
                this.columnCurrentTimetableID = new global::System.Data.DataColumn("CurrentTimetableID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCurrentTimetableID);
                this.columnInitialEntiresMade = new global::System.Data.DataColumn("InitialEntiresMade", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnInitialEntiresMade);
                this.columnUpdateFrom = new global::System.Data.DataColumn("UpdateFrom", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnUpdateFrom);
                this.columnUpdateTo = new global::System.Data.DataColumn("UpdateTo", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnUpdateTo);
                // The default 0 matches none of the IDs the Timetables counter hands out, since
                // that counter starts at 1.
                this.columnCurrentTimetableID.DefaultValue = ((int)(0));
                // InitialEntiresMade reads false on a new row.
                this.columnInitialEntiresMade.DefaultValue = false;
            }

            /// <summary>
            /// Ensures every settings row is a SettingsRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new SettingsRow(builder); }

            /// <summary>
            /// Row type used when the base table builds arrays of rows.
            /// </summary>
            protected override global::System.Type GetRowType() { return typeof(SettingsRow); }
        }

        /// <summary>A row of the Settings table.</summary>
        public partial class SettingsRow : global::System.Data.DataRow {
            /// <summary>
            /// Owning table cached for the column handles.
            /// </summary>
            private SettingsDataTable tableSettings;

            /// <summary>
            /// The Table property is already set by the builder before this cast.
            /// </summary>
            internal SettingsRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableSettings = ((SettingsDataTable)(this.Table));
            }

            /// <summary>
            /// Reads 0 on a new row. No constraint checks this value against Timetables, so it can
            /// name a timetable that does not exist.
            /// </summary>
            public int CurrentTimetableID {
                get {
                    try {
                        return ((int)(this[this.tableSettings.CurrentTimetableIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CurrentTimetableID\' in table \'Settings\' is DBNull.", e);
                    }
                }
                set { this[this.tableSettings.CurrentTimetableIDColumn] = value; }
            }

            /// <summary>
            /// Defaults to false; it throws only if explicitly set to DBNull.
            /// </summary>
            public bool InitialEntiresMade {
                get {
                    try {
                        return ((bool)(this[this.tableSettings.InitialEntiresMadeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'InitialEntiresMade\' in table \'Settings\' is DBNull.", e);
                    }
                }
                set { this[this.tableSettings.InitialEntiresMadeColumn] = value; }
            }

            /// <summary>
            /// No default exists, so this getter throws on a new row; check IsUpdateFromNull first.
            /// </summary>
            public global::System.DateTime UpdateFrom {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableSettings.UpdateFromColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'UpdateFrom\' in table \'Settings\' is DBNull.", e);
                    }
                }
                set { this[this.tableSettings.UpdateFromColumn] = value; }
            }

            public global::System.DateTime UpdateTo {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableSettings.UpdateToColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'UpdateTo\' in table \'Settings\' is DBNull.", e);
                    }
                }
                set { this[this.tableSettings.UpdateToColumn] = value; }
            }

            /// <summary>
            /// True until a date is stored. UpdateFrom and UpdateTo are tested separately, and no
            /// typed setter exists to clear either of them.
            /// </summary>
            public bool IsUpdateFromNull() { return this.IsNull(this.tableSettings.UpdateFromColumn); }

            public bool IsUpdateToNull() { return this.IsNull(this.tableSettings.UpdateToColumn); }
        }

        /// <summary>The Categories table.</summary>
        [global::System.Serializable()]
        public partial class CategoriesDataTable : global::System.Data.TypedTableBase<CategoriesRow> {
            /// <summary>
            /// Handles for the two category columns; Name doubles as the table's key.
            /// </summary>
            private global::System.Data.DataColumn columnName;
            private global::System.Data.DataColumn columnColourName;

            /// <summary>
            /// Builds the two columns and the Name key inside the init bracket.
            /// </summary>
            public CategoriesDataTable() {
                this.TableName = "Categories";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Table-level copy only, with no columns; the source must belong to a set.
            /// </summary>
            internal CategoriesDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// After deserialisation, binds the two handles by name.
            /// </summary>
            protected CategoriesDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            /// <summary>
            /// NameColumn is the primary key column, so it can be used with the base Rows.Find to
            /// look up a category.
            /// </summary>
            public global::System.Data.DataColumn NameColumn { get { return this.columnName; } }
            public global::System.Data.DataColumn ColourNameColumn { get { return this.columnColourName; } }

            /// <summary>
            /// Includes rows marked Deleted until changes are accepted.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            /// <summary>
            /// Positional access; lookup by name goes through the key rather than this indexer.
            /// </summary>
            public CategoriesRow this[int index] { get { return ((CategoriesRow)(this.Rows[index])); } }

            /// <summary>
            /// A repeated Name throws on add. With the set's default case-insensitive comparison,
            /// adding "Red" after "red" also throws.
            /// </summary>
            public void AddCategoriesRow(CategoriesRow row) { this.Rows.Add(row); }

            /// <summary>
            /// The new row has ColourName "" and Name DBNull; Name must be set before the row is
            /// added, because it may not be null.
            /// </summary>
            public CategoriesRow NewCategoriesRow() { return ((CategoriesRow)(this.NewRow())); }

            /// <summary>
            /// Schema-only copy followed by rebinding of the handles.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                CategoriesDataTable cln = ((CategoriesDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            /// <summary>
            /// Keeps base clones typed as CategoriesDataTable.
            /// </summary>
            protected override global::System.Data.DataTable CreateInstance() { return new CategoriesDataTable(); }

            /// <summary>
            /// The names must match those given in InitClass.
            /// </summary>
            internal void InitVars() {
                this.columnName = base.Columns["Name"];
                this.columnColourName = base.Columns["ColourName"];
            }

            /// <summary>
            /// Adds the two string columns, makes Name the non-null primary key, and gives
            /// ColourName an empty-string default.
            /// </summary>
            private void InitClass() {
                this.columnName = new global::System.Data.DataColumn("Name", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnName);
                this.columnColourName = new global::System.Data.DataColumn("ColourName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnColourName);
                // The true flag sets Name as the primary key, so no two categories may share a
                // name.
                this.Constraints.Add(new global::System.Data.UniqueConstraint("ACalTimetableKey_Categories", new global::System.Data.DataColumn[] { this.columnName }, true));
                // A category row cannot be added without a name.
                this.columnName.AllowDBNull = false;
                this.columnName.Unique = true;
                // ColourName reads as an empty string rather than throwing when no colour is set.
                this.columnColourName.DefaultValue = "";
            }

            /// <summary>
            /// Ensures every category row is a CategoriesRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new CategoriesRow(builder); }

            /// <summary>
            /// Row type used when the base table builds arrays of rows.
            /// </summary>
            protected override global::System.Type GetRowType() { return typeof(CategoriesRow); }
        }

        /// <summary>A row of the Categories table.</summary>
        public partial class CategoriesRow : global::System.Data.DataRow {
            /// <summary>
            /// Owning table cached once for column access.
            /// </summary>
            private CategoriesDataTable tableCategories;

            /// <summary>
            /// The builder has already linked the row to its table before the cast.
            /// </summary>
            internal CategoriesRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableCategories = ((CategoriesDataTable)(this.Table));
            }

            /// <summary>
            /// Setting a name already used by another row throws once the row is in the table,
            /// because of the key constraint.
            /// </summary>
            public string Name {
                get {
                    try {
                        return ((string)(this[this.tableCategories.NameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Name\' in table \'Categories\' is DBNull.", e);
                    }
                }
                set { this[this.tableCategories.NameColumn] = value; }
            }

            /// <summary>
            /// Reads "" on a new row; it throws only if the value is explicitly set to DBNull.
            /// </summary>
            public string ColourName {
                get {
                    try {
                        return ((string)(this[this.tableCategories.ColourNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ColourName\' in table \'Categories\' is DBNull.", e);
                    }
                }
                set { this[this.tableCategories.ColourNameColumn] = value; }
            }
        }
    }
}
