// Tables, rows and schema set-up of ACalDummyData; its logic is in ACalDummyData.cs.
#pragma warning disable 1591
namespace CyviTia.ACalWinFormLib.Data {

    public partial class ACalDummyData : global::System.Data.DataSet {
        private AppointmentsDataTable tableAppointments;
        private FreePeriodsDataTable tableFreePeriods;

        /// <summary>
        /// Builds both tables between BeginInit and EndInit, then hooks SchemaChanged to the Tables
        /// and Relations collections. From then on, removing a table or a relation re-reads the
        /// cached table fields.
        /// </summary>
        public ACalDummyData() {
            this.BeginInit();
            this.InitClass();
            // One handler instance serves both collections. It is attached after InitClass, so the
            // two Add calls made there never reach it; SchemaChanged ignores Add actions in any
            // case.
            global::System.ComponentModel.CollectionChangeEventHandler schemaChangedHandler = new global::System.ComponentModel.CollectionChangeEventHandler(this.SchemaChanged);
            base.Tables.CollectionChanged += schemaChangedHandler;
            base.Relations.CollectionChanged += schemaChangedHandler;
            this.EndInit();
        }

        /// <summary>
        /// Returns the cached field rather than looking the table up by name. After a table named
        /// "Appointments" is removed, SchemaChanged runs InitVars and this property becomes null.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public AppointmentsDataTable Appointments { get { return this.tableAppointments; } }

        /// <summary>
        /// Returns the cached field as it was last set by InitClass or InitVars. It is null once no
        /// table named "FreePeriods" remains in Tables.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public FreePeriodsDataTable FreePeriods { get { return this.tableFreePeriods; } }

        /// <summary>
        /// base.Clone gives a new ACalDummyData carrying the schema but no rows. InitVars then
        /// rebinds the clone's table fields, and each table's column fields, by name in the clone's
        /// own collections, so its typed properties point at its own objects.
        /// </summary>
        public override global::System.Data.DataSet Clone() {
            ACalDummyData cln = ((ACalDummyData)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        /// <summary>
        /// Together with ShouldSerializeRelations, this stops the base class from writing the
        /// Tables and Relations collections out as properties. Every instance rebuilds its schema
        /// in InitClass when it is constructed.
        /// </summary>
        protected override bool ShouldSerializeTables() { return false; }

        protected override bool ShouldSerializeRelations() { return false; }

        /// <summary>
        /// Rebinds the table fields and also each table's column fields.
        /// </summary>
        internal void InitVars() { this.InitVars(true); }

        /// <summary>
        /// Each table is found by its fixed name. Tables[name] returns null for a missing table, so
        /// the field becomes null and that table's column rebind is skipped. A table with the right
        /// name but a different class makes the cast throw InvalidCastException. When initTable is
        /// false, only the two table fields are refreshed.
        /// </summary>
        internal void InitVars(bool initTable) {
            this.tableAppointments = ((AppointmentsDataTable)(base.Tables["Appointments"]));
            if ((initTable == true) && (this.tableAppointments != null)) { this.tableAppointments.InitVars(); }
            this.tableFreePeriods = ((FreePeriodsDataTable)(base.Tables["FreePeriods"]));
            if ((initTable == true) && (this.tableFreePeriods != null)) { this.tableFreePeriods.InitVars(); }
        }

        /// <summary>
        /// Sets the set name, turns on constraint checking, and creates the two tables.
        /// Appointments is added to Tables first and FreePeriods second. Each field is assigned
        /// before its Add, so the cached reference and the collection entry always hold the same
        /// object.
        /// </summary>
        private void InitClass() {
            this.DataSetName = "ACalDummyData";
            // No unique or foreign-key constraint is declared for either table here, so this
            // setting only has an effect on constraints added later.
            this.EnforceConstraints = true;
            this.tableAppointments = new AppointmentsDataTable();
            base.Tables.Add(this.tableAppointments);
            this.tableFreePeriods = new FreePeriodsDataTable();
            base.Tables.Add(this.tableFreePeriods);
        }

        /// <summary>
        /// Only Remove actions matter. After a removal, a cached field could still point at a table
        /// that is no longer in the set, so InitVars re-reads both fields by name. Add and Refresh
        /// actions leave the fields untouched.
        /// </summary>
        private void SchemaChanged(object sender, global::System.ComponentModel.CollectionChangeEventArgs e) {
            if ((e.Action == global::System.ComponentModel.CollectionChangeAction.Remove)) { this.InitVars(); }
        }


        /// <summary>The Appointments table.</summary>
        [global::System.Serializable()]
        public partial class AppointmentsDataTable : global::System.Data.TypedTableBase<AppointmentsRow> {
            /// <summary>
            /// The column fields are set when InitClass builds the columns and again by InitVars
            /// through name lookups. The row accessors reach them through the *Column properties.
            /// </summary>
            private global::System.Data.DataColumn columnDay;
            private global::System.Data.DataColumn columnTerm;
            private global::System.Data.DataColumn columnDateAndTime;
            private global::System.Data.DataColumn columnSubject;
            private global::System.Data.DataColumn columnLocation;
            private global::System.Data.DataColumn columnNotes;
            private global::System.Data.DataColumn columnEntryID;
            private global::System.Data.DataColumn columnColour;
            private global::System.Data.DataColumn columnMainCategory;
            private global::System.Data.DataColumn columnAllDay;
            private global::System.Data.DataColumn columnTTSlot;

            /// <summary>
            /// The table name is set before InitClass runs. The eleven columns are added inside
            /// BeginInit and EndInit.
            /// </summary>
            public AppointmentsDataTable() {
                this.TableName = "Appointments";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Copies table-level settings from another table but adds no columns. The source table
            /// must belong to a DataSet, because its CaseSensitive, Locale and Namespace are
            /// compared against that set's values. Each is copied only where it differs, for
            /// example locale "fr-FR" on the table against "en-US" on the set, and otherwise the
            /// value is left to the parent set.
            /// </summary>
            internal AppointmentsDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// On deserialization, the base constructor restores the columns from the stream.
            /// InitVars then binds the fields by name; InitClass is not run, so no column is added
            /// twice.
            /// </summary>
            protected AppointmentsDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            /// <summary>
            /// Each accessor returns the bound field. It is null if InitVars found no column with
            /// that name.
            /// </summary>
            public global::System.Data.DataColumn DayColumn { get { return this.columnDay; } }
            public global::System.Data.DataColumn TermColumn { get { return this.columnTerm; } }
            public global::System.Data.DataColumn DateAndTimeColumn { get { return this.columnDateAndTime; } }
            public global::System.Data.DataColumn SubjectColumn { get { return this.columnSubject; } }
            public global::System.Data.DataColumn LocationColumn { get { return this.columnLocation; } }
            public global::System.Data.DataColumn NotesColumn { get { return this.columnNotes; } }
            public global::System.Data.DataColumn EntryIDColumn { get { return this.columnEntryID; } }
            public global::System.Data.DataColumn ColourColumn { get { return this.columnColour; } }
            public global::System.Data.DataColumn MainCategoryColumn { get { return this.columnMainCategory; } }
            public global::System.Data.DataColumn AllDayColumn { get { return this.columnAllDay; } }
            public global::System.Data.DataColumn TTSlotColumn { get { return this.columnTTSlot; } }

            /// <summary>
            /// Mirrors Rows.Count and is hidden from the property grid.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            /// <summary>
            /// Indexes Rows directly and casts the result. An index outside 0 to Count-1 throws
            /// from Rows.
            /// </summary>
            public AppointmentsRow this[int index] { get { return ((AppointmentsRow)(this.Rows[index])); } }

            /// <summary>
            /// The row should come from NewAppointmentsRow on this same table, because Rows.Add
            /// rejects a row that belongs to another table or is already attached.
            /// </summary>
            public void AddAppointmentsRow(AppointmentsRow row) { this.Rows.Add(row); }

            /// <summary>
            /// NewRow goes through NewRowFromBuilder, so the result is a detached AppointmentsRow.
            /// AllDay and TTSlot hold false and every other column holds DBNull until a value is
            /// assigned.
            /// </summary>
            public AppointmentsRow NewAppointmentsRow() { return ((AppointmentsRow)(this.NewRow())); }

            /// <summary>
            /// base.Clone copies the columns into a new table and InitVars rebinds the clone's
            /// column fields. Without that step, the clone's accessors would resolve to this
            /// table's DataColumn objects.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                AppointmentsDataTable cln = ((AppointmentsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            /// <summary>
            /// DataTable calls this when it needs a fresh instance, as Clone does. Returning the
            /// typed class is what makes the cast in Clone succeed.
            /// </summary>
            protected override global::System.Data.DataTable CreateInstance() { return new AppointmentsDataTable(); }

            /// <summary>
            /// The names here must match the names InitClass gives the columns. A column that is
            /// not found leaves its field null, and the matching row property then fails.
            /// </summary>
            internal void InitVars() {
                this.columnDay = base.Columns["Day"];
                this.columnTerm = base.Columns["Term"];
                this.columnDateAndTime = base.Columns["DateAndTime"];
                this.columnSubject = base.Columns["Subject"];
                this.columnLocation = base.Columns["Location"];
                this.columnNotes = base.Columns["Notes"];
                this.columnEntryID = base.Columns["EntryID"];
                this.columnColour = base.Columns["Colour"];
                this.columnMainCategory = base.Columns["MainCategory"];
                this.columnAllDay = base.Columns["AllDay"];
                this.columnTTSlot = base.Columns["TTSlot"];
            }

            /// <summary>
            /// Creates eleven element-mapped columns with no expressions: eight strings, one
            /// DateTime and two bools. Column order in the table follows the order of the Add
            /// calls.
            /// </summary>
            private void InitClass() {
                this.columnDay = new global::System.Data.DataColumn("Day", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDay);
                this.columnTerm = new global::System.Data.DataColumn("Term", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTerm);
                this.columnDateAndTime = new global::System.Data.DataColumn("DateAndTime", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDateAndTime);
                this.columnSubject = new global::System.Data.DataColumn("Subject", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSubject);
                this.columnLocation = new global::System.Data.DataColumn("Location", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLocation);
                this.columnNotes = new global::System.Data.DataColumn("Notes", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNotes);
                this.columnEntryID = new global::System.Data.DataColumn("EntryID", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEntryID);
                this.columnColour = new global::System.Data.DataColumn("Colour", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnColour);
                this.columnMainCategory = new global::System.Data.DataColumn("MainCategory", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMainCategory);
                this.columnAllDay = new global::System.Data.DataColumn("AllDay", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAllDay);
                this.columnTTSlot = new global::System.Data.DataColumn("TTSlot", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTTSlot);
                // These defaults mean a new row reads AllDay and TTSlot as false instead of
                // throwing. The other nine columns start as DBNull.
                this.columnAllDay.DefaultValue = false;
                this.columnTTSlot.DefaultValue = false;
            }

            /// <summary>
            /// Ties NewRow to the typed row class, so every row this table creates is an
            /// AppointmentsRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new AppointmentsRow(builder); }

            /// <summary>
            /// Reports the typed row class to the base, matching what NewRowFromBuilder creates.
            /// </summary>
            protected override global::System.Type GetRowType() { return typeof(AppointmentsRow); }
        }

        /// <summary>A row of the Appointments table.</summary>
        public partial class AppointmentsRow : global::System.Data.DataRow {
            /// <summary>
            /// The owning table is captured once, when the row is created. Every property reads its
            /// column through this reference.
            /// </summary>
            private AppointmentsDataTable tableAppointments;

            internal AppointmentsRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableAppointments = ((AppointmentsDataTable)(this.Table));
            }

            /// <summary>
            /// Casting DBNull to string throws InvalidCastException, which is rethrown as
            /// StrongTypingException with the original as its inner exception. Reading Day on a
            /// fresh row from NewAppointmentsRow therefore throws until Day is assigned.
            /// </summary>
            public string Day {
                get {
                    try {
                        return ((string)(this[this.tableAppointments.DayColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Day\' in table \'Appointments\' is DBNull.", e);
                    }
                }
                set { this[this.tableAppointments.DayColumn] = value; }
            }

            /// <summary>
            /// Follows the same pattern as Day: it throws StrongTypingException while the cell
            /// holds DBNull.
            /// </summary>
            public string Term {
                get {
                    try {
                        return ((string)(this[this.tableAppointments.TermColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Term\' in table \'Appointments\' is DBNull.", e);
                    }
                }
                set { this[this.tableAppointments.TermColumn] = value; }
            }

            /// <summary>
            /// A fresh row holds DBNull here, so this getter throws StrongTypingException until a
            /// DateTime is stored.
            /// </summary>
            public global::System.DateTime DateAndTime {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableAppointments.DateAndTimeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'DateAndTime\' in table \'Appointments\' is DBNull.", e);
                    }
                }
                set { this[this.tableAppointments.DateAndTimeColumn] = value; }
            }

            /// <summary>
            /// Call IsSubjectNull first when the cell may be empty, because this getter throws on
            /// DBNull.
            /// </summary>
            public string Subject {
                get {
                    try {
                        return ((string)(this[this.tableAppointments.SubjectColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Subject\' in table \'Appointments\' is DBNull.", e);
                    }
                }
                set { this[this.tableAppointments.SubjectColumn] = value; }
            }

            /// <summary>
            /// Call IsLocationNull first when the cell may be empty, because this getter throws on
            /// DBNull.
            /// </summary>
            public string Location {
                get {
                    try {
                        return ((string)(this[this.tableAppointments.LocationColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Location\' in table \'Appointments\' is DBNull.", e);
                    }
                }
                set { this[this.tableAppointments.LocationColumn] = value; }
            }

            /// <summary>
            /// Throws StrongTypingException while Notes holds DBNull, which is its starting value.
            /// </summary>
            public string Notes {
                get {
                    try {
                        return ((string)(this[this.tableAppointments.NotesColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Notes\' in table \'Appointments\' is DBNull.", e);
                    }
                }
                set { this[this.tableAppointments.NotesColumn] = value; }
            }

            /// <summary>
            /// Throws StrongTypingException until an EntryID string is stored.
            /// </summary>
            public string EntryID {
                get {
                    try {
                        return ((string)(this[this.tableAppointments.EntryIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'EntryID\' in table \'Appointments\' is DBNull.", e);
                    }
                }
                set { this[this.tableAppointments.EntryIDColumn] = value; }
            }

            /// <summary>
            /// Throws StrongTypingException until a Colour string is stored.
            /// </summary>
            public string Colour {
                get {
                    try {
                        return ((string)(this[this.tableAppointments.ColourColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Colour\' in table \'Appointments\' is DBNull.", e);
                    }
                }
                set { this[this.tableAppointments.ColourColumn] = value; }
            }

            /// <summary>
            /// Throws StrongTypingException until a MainCategory string is stored.
            /// </summary>
            public string MainCategory {
                get {
                    try {
                        return ((string)(this[this.tableAppointments.MainCategoryColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'MainCategory\' in table \'Appointments\' is DBNull.", e);
                    }
                }
                set { this[this.tableAppointments.MainCategoryColumn] = value; }
            }

            /// <summary>
            /// The column defaults to false, so this getter only throws if DBNull has been stored
            /// in the cell explicitly.
            /// </summary>
            public bool AllDay {
                get {
                    try {
                        return ((bool)(this[this.tableAppointments.AllDayColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'AllDay\' in table \'Appointments\' is DBNull.", e);
                    }
                }
                set { this[this.tableAppointments.AllDayColumn] = value; }
            }

            /// <summary>
            /// Like AllDay, this starts as false through the column default and only throws after
            /// DBNull is written.
            /// </summary>
            public bool TTSlot {
                get {
                    try {
                        return ((bool)(this[this.tableAppointments.TTSlotColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TTSlot\' in table \'Appointments\' is DBNull.", e);
                    }
                }
                set { this[this.tableAppointments.TTSlotColumn] = value; }
            }

            /// <summary>
            /// Returns true while Subject holds DBNull. Check it before reading Subject to avoid
            /// the exception.
            /// </summary>
            public bool IsSubjectNull() { return this.IsNull(this.tableAppointments.SubjectColumn); }

            /// <summary>
            /// Stores DBNull, after which the Subject getter throws and IsSubjectNull returns true.
            /// </summary>
            public void SetSubjectNull() { this[this.tableAppointments.SubjectColumn] = global::System.Convert.DBNull; }

            /// <summary>
            /// Returns true while Location holds DBNull, which is also its starting value.
            /// </summary>
            public bool IsLocationNull() { return this.IsNull(this.tableAppointments.LocationColumn); }
        }

        /// <summary>The FreePeriods table.</summary>
        [global::System.Serializable()]
        public partial class FreePeriodsDataTable : global::System.Data.TypedTableBase<FreePeriodsRow> {
            /// <summary>
            /// Start and End are bound here and by InitVars, and FreePeriodsRow reads them through
            /// the *Column properties.
            /// </summary>
            private global::System.Data.DataColumn columnStart;
            private global::System.Data.DataColumn columnEnd;
            private global::System.Data.DataColumn columnSubject;

            /// <summary>
            /// Sets the table name, then adds Start, End and Subject inside BeginInit and EndInit.
            /// </summary>
            public FreePeriodsDataTable() {
                this.TableName = "FreePeriods";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Follows the same rules as the Appointments copy constructor: the source table must
            /// belong to a DataSet, and only the settings that differ from that set are copied. No
            /// columns are created.
            /// </summary>
            internal FreePeriodsDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// The base constructor restores the columns from the stream, and InitVars binds the
            /// three fields by name.
            /// </summary>
            protected FreePeriodsDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            /// <summary>
            /// Each accessor returns the bound field, which is null when that name was not found.
            /// </summary>
            public global::System.Data.DataColumn StartColumn { get { return this.columnStart; } }
            public global::System.Data.DataColumn EndColumn { get { return this.columnEnd; } }
            public global::System.Data.DataColumn SubjectColumn { get { return this.columnSubject; } }

            /// <summary>
            /// Mirrors Rows.Count and is hidden from the property grid.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            /// <summary>
            /// Indexes Rows and casts the result. An index outside range throws from Rows.
            /// </summary>
            public FreePeriodsRow this[int index] { get { return ((FreePeriodsRow)(this.Rows[index])); } }

            /// <summary>
            /// The row must be detached and must have been created by this table's
            /// NewFreePeriodsRow.
            /// </summary>
            public void AddFreePeriodsRow(FreePeriodsRow row) { this.Rows.Add(row); }

            /// <summary>
            /// Returns a detached FreePeriodsRow with Start, End and Subject all holding DBNull.
            /// </summary>
            public FreePeriodsRow NewFreePeriodsRow() { return ((FreePeriodsRow)(this.NewRow())); }

            /// <summary>
            /// Rebinds the clone's three column fields so its rows read the clone's own columns.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                FreePeriodsDataTable cln = ((FreePeriodsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            /// <summary>
            /// Lets base operations such as Clone create the typed class, so the cast in Clone
            /// holds.
            /// </summary>
            protected override global::System.Data.DataTable CreateInstance() { return new FreePeriodsDataTable(); }

            /// <summary>
            /// The lookup names must match those used in InitClass. A column that is not found
            /// leaves its field null.
            /// </summary>
            internal void InitVars() {
                this.columnStart = base.Columns["Start"];
                this.columnEnd = base.Columns["End"];
                this.columnSubject = base.Columns["Subject"];
            }

            /// <summary>
            /// No column gets a default value, so every new row starts with all three cells set to
            /// DBNull.
            /// </summary>
            private void InitClass() {
                this.columnStart = new global::System.Data.DataColumn("Start", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStart);
                this.columnEnd = new global::System.Data.DataColumn("End", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEnd);
                this.columnSubject = new global::System.Data.DataColumn("Subject", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSubject);
            }

            /// <summary>
            /// Makes NewRow produce FreePeriodsRow instances.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new FreePeriodsRow(builder); }

            /// <summary>
            /// Matches the class created in NewRowFromBuilder.
            /// </summary>
            protected override global::System.Type GetRowType() { return typeof(FreePeriodsRow); }
        }

        /// <summary>A row of the FreePeriods table.</summary>
        public partial class FreePeriodsRow : global::System.Data.DataRow {
            /// <summary>
            /// The owning table is captured at creation, and the three properties go through it.
            /// </summary>
            private FreePeriodsDataTable tableFreePeriods;

            internal FreePeriodsRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableFreePeriods = ((FreePeriodsDataTable)(this.Table));
            }

            /// <summary>
            /// Throws StrongTypingException while Start holds DBNull. IsStartNull tests for that
            /// case first.
            /// </summary>
            public global::System.DateTime Start {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableFreePeriods.StartColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Start\' in table \'FreePeriods\' is DBNull.", e);
                    }
                }
                set { this[this.tableFreePeriods.StartColumn] = value; }
            }

            /// <summary>
            /// Throws StrongTypingException until End is assigned. This getter has no matching null
            /// test in this class.
            /// </summary>
            public global::System.DateTime End {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableFreePeriods.EndColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'End\' in table \'FreePeriods\' is DBNull.", e);
                    }
                }
                set { this[this.tableFreePeriods.EndColumn] = value; }
            }

            /// <summary>
            /// Throws StrongTypingException while Subject holds DBNull. IsSubjectNull tests for
            /// that case first.
            /// </summary>
            public string Subject {
                get {
                    try {
                        return ((string)(this[this.tableFreePeriods.SubjectColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Subject\' in table \'FreePeriods\' is DBNull.", e);
                    }
                }
                set { this[this.tableFreePeriods.SubjectColumn] = value; }
            }

            /// <summary>
            /// Returns true for a fresh row or after SetStartNull.
            /// </summary>
            public bool IsStartNull() { return this.IsNull(this.tableFreePeriods.StartColumn); }

            /// <summary>
            /// Stores DBNull, so a later read of Start throws.
            /// </summary>
            public void SetStartNull() { this[this.tableFreePeriods.StartColumn] = global::System.Convert.DBNull; }

            /// <summary>
            /// Returns true while Subject holds DBNull.
            /// </summary>
            public bool IsSubjectNull() { return this.IsNull(this.tableFreePeriods.SubjectColumn); }

            /// <summary>
            /// Stores DBNull, so a later read of Subject throws.
            /// </summary>
            public void SetSubjectNull() { this[this.tableFreePeriods.SubjectColumn] = global::System.Convert.DBNull; }
        }
    }
}
