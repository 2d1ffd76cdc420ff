// The old AcademicCalendar.xml format, read once by Logic/OldDataUpdater.cs to carry old data over.
#pragma warning disable 1591
namespace CyviTia.ACalWinFormLib.Data.Old_data {

    public partial class SchoolCalendar : global::System.Data.DataSet {
        /// <summary>
        /// These four fields cache the tables in the order InitClass adds them, and the typed
        /// properties return them, so InitVars must refresh them whenever a table is removed or the
        /// set is cloned.
        /// </summary>
        private TermDatesDataTable tableTermDates;
        private EventsDataTable tableEvents;
        private SchoolDaySlotsDataTable tableSchoolDaySlots;
        private SchoolYearsDataTable tableSchoolYears;

        public SchoolCalendar() {
            // The schema is built between BeginInit and EndInit, and the handler is attached after
            // InitClass, so the four initial Adds never reach SchemaChanged.
            this.BeginInit();
            this.InitClass();
            global::System.ComponentModel.CollectionChangeEventHandler schemaChangedHandler = new global::System.ComponentModel.CollectionChangeEventHandler(this.SchemaChanged);
            // One handler instance serves both collections and does not check the sender, so
            // removing a relation causes the same full refresh as removing a table.
            base.Tables.CollectionChanged += schemaChangedHandler;
            base.Relations.CollectionChanged += schemaChangedHandler;
            this.EndInit();
        }

        /// <summary>
        /// Browsable(false) hides the table from property grids, and Content asks a designer to
        /// serialize the table's contents rather than a reference; all four table properties carry
        /// the same pair.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public TermDatesDataTable TermDates { get { return this.tableTermDates; } }

        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public EventsDataTable Events { get { return this.tableEvents; } }

        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public SchoolDaySlotsDataTable SchoolDaySlots { get { return this.tableSchoolDaySlots; } }

        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public SchoolYearsDataTable SchoolYears { get { return this.tableSchoolYears; } }

        /// <summary>
        /// InitVars re-reads all four table fields, and through them their column fields, from the
        /// clone's Tables collection, so the clone's properties return its own tables.
        /// </summary>
        public override global::System.Data.DataSet Clone() {
            SchoolCalendar cln = ((SchoolCalendar)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        /// <summary>
        /// Returning false here and in ShouldSerializeRelations keeps a designer from writing those
        /// collections directly, leaving the typed table properties to carry the content.
        /// </summary>
        protected override bool ShouldSerializeTables() { return false; }

        protected override bool ShouldSerializeRelations() { return false; }

        /// <summary>
        /// Passing true refreshes each table's column fields as well as the table fields.
        /// </summary>
        internal void InitVars() { this.InitVars(true); }

        /// <summary>
        /// Each table is found by its fixed name and cast to its typed class. A missing name leaves
        /// that field null and skips its column refresh, while a same-named table of plain
        /// DataTable type makes the cast throw InvalidCastException. With initTable false, the
        /// column fields inside each table keep their previous values.
        /// </summary>
        internal void InitVars(bool initTable) {
            this.tableTermDates = ((TermDatesDataTable)(base.Tables["TermDates"]));
            // The null test lets a refresh run after SchemaChanged reports a removed table without
            // failing on the gap.
            if ((initTable == true) && (this.tableTermDates != null)) { this.tableTermDates.InitVars(); }
            this.tableEvents = ((EventsDataTable)(base.Tables["Events"]));
            if ((initTable == true) && (this.tableEvents != null)) { this.tableEvents.InitVars(); }
            this.tableSchoolDaySlots = ((SchoolDaySlotsDataTable)(base.Tables["SchoolDaySlots"]));
            if ((initTable == true) && (this.tableSchoolDaySlots != null)) { this.tableSchoolDaySlots.InitVars(); }
            this.tableSchoolYears = ((SchoolYearsDataTable)(base.Tables["SchoolYears"]));
            if ((initTable == true) && (this.tableSchoolYears != null)) { this.tableSchoolYears.InitVars(); }
        }

        private void InitClass() {
            // DataSetName becomes the root element name when the set is written to or read from
            // XML.
            this.DataSetName = "SchoolCalendar";
            this.EnforceConstraints = true;
            // InitClass adds no keys, unique constraints or relations, so the four tables do not
            // depend on each other's rows.
            this.tableTermDates = new TermDatesDataTable();
            base.Tables.Add(this.tableTermDates);
            this.tableEvents = new EventsDataTable();
            base.Tables.Add(this.tableEvents);
            this.tableSchoolDaySlots = new SchoolDaySlotsDataTable();
            base.Tables.Add(this.tableSchoolDaySlots);
            this.tableSchoolYears = new SchoolYearsDataTable();
            base.Tables.Add(this.tableSchoolYears);
        }

        private void SchemaChanged(object sender, global::System.ComponentModel.CollectionChangeEventArgs e) {
            // Only Remove triggers a refresh. After an Add or a Refresh action the cached fields
            // stay as they were, so a table added later is not returned by the typed properties
            // until InitVars runs.
            if ((e.Action == global::System.ComponentModel.CollectionChangeAction.Remove)) { this.InitVars(); }
        }


        /// <summary>The TermDates table.</summary>
        [global::System.Serializable()]
        public partial class TermDatesDataTable : global::System.Data.TypedTableBase<TermDatesRow> {
            /// <summary>
            /// These seven fields are assigned in InitClass for a new table or by name in InitVars
            /// after cloning or deserializing, and every TermDatesRow property indexes the row
            /// through them.
            /// </summary>
            private global::System.Data.DataColumn columnFirstday;
            private global::System.Data.DataColumn columnLastday;
            private global::System.Data.DataColumn columnTimetabled;
            private global::System.Data.DataColumn columnNumbering;
            private global::System.Data.DataColumn columnRestartNumbering;
            private global::System.Data.DataColumn columnName;
            private global::System.Data.DataColumn columnStartWithWeek;

            public TermDatesDataTable() {
                // The name is set before InitClass, and it matches the name that the dataset's
                // InitVars looks up.
                this.TableName = "TermDates";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Copies only table-level settings: CaseSensitive, Locale and Namespace where they
            /// differ from the source table's DataSet, then Prefix and MinimumCapacity. No columns
            /// are added, so the column fields stay null until InitVars runs. The source table must
            /// belong to a DataSet, because table.DataSet is dereferenced in each comparison.
            /// </summary>
            internal TermDatesDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                // Locales are compared by their ToString names, so two culture objects with the
                // same name count as equal and the locale is not copied.
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// base restores columns and rows from the serialized data, and InitVars links the
            /// fields by column name, since InitClass is not called on this path.
            /// </summary>
            protected TermDatesDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            public global::System.Data.DataColumn FirstdayColumn { get { return this.columnFirstday; } }
            public global::System.Data.DataColumn LastdayColumn { get { return this.columnLastday; } }
            public global::System.Data.DataColumn TimetabledColumn { get { return this.columnTimetabled; } }
            public global::System.Data.DataColumn NumberingColumn { get { return this.columnNumbering; } }
            public global::System.Data.DataColumn RestartNumberingColumn { get { return this.columnRestartNumbering; } }
            public global::System.Data.DataColumn NameColumn { get { return this.columnName; } }
            public global::System.Data.DataColumn StartWithWeekColumn { get { return this.columnStartWithWeek; } }

            /// <summary>
            /// Rows.Count includes rows in the Deleted state until changes are accepted, so it can
            /// exceed the number of live terms.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            /// <summary>
            /// The position indexes straight into Rows, so an index outside 0 to Count - 1 throws
            /// IndexOutOfRangeException from the collection.
            /// </summary>
            public TermDatesRow this[int index] { get { return ((TermDatesRow)(this.Rows[index])); } }

            /// <summary>
            /// Rows.Add throws if the row already belongs to a table, so the argument should be a
            /// detached row from NewTermDatesRow.
            /// </summary>
            public void AddTermDatesRow(TermDatesRow row) { this.Rows.Add(row); }

            /// <summary>
            /// The detached row comes from NewRowFromBuilder with Timetabled and Numbering true and
            /// RestartNumbering false from the column defaults, and the other four columns DBNull.
            /// </summary>
            public TermDatesRow NewTermDatesRow() { return ((TermDatesRow)(this.NewRow())); }

            public override global::System.Data.DataTable Clone() {
                // The DataTable clone copies the schema without rows, and InitVars links the seven
                // fields to the clone's own column objects.
                TermDatesDataTable cln = ((TermDatesDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            /// <summary>
            /// DataTable.Clone and Copy create their new table through this method, so both return
            /// a TermDatesDataTable rather than a plain DataTable.
            /// </summary>
            protected override global::System.Data.DataTable CreateInstance() { return new TermDatesDataTable(); }

            /// <summary>
            /// Lookups are by name. A column absent from the table leaves its field null, and the
            /// matching row property then throws when it indexes the row with the null column.
            /// </summary>
            internal void InitVars() {
                this.columnFirstday = base.Columns["Firstday"];
                this.columnLastday = base.Columns["Lastday"];
                this.columnTimetabled = base.Columns["Timetabled"];
                this.columnNumbering = base.Columns["Numbering"];
                this.columnRestartNumbering = base.Columns["RestartNumbering"];
                this.columnName = base.Columns["Name"];
                this.columnStartWithWeek = base.Columns["StartWithWeek"];
            }

            private void InitClass() {
                // Each column uses MappingType.Element, so when rows are written as XML every
                // value becomes a child element named after its column.
                this.columnFirstday = new global::System.Data.DataColumn("Firstday", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFirstday);
                this.columnLastday = new global::System.Data.DataColumn("Lastday", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLastday);
                this.columnTimetabled = new global::System.Data.DataColumn("Timetabled", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTimetabled);
                this.columnNumbering = new global::System.Data.DataColumn("Numbering", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNumbering);
                this.columnRestartNumbering = new global::System.Data.DataColumn("RestartNumbering", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRestartNumbering);
                this.columnName = new global::System.Data.DataColumn("Name", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnName);
                // StartWithWeek is a string column with no default; its getter is the only one in
                // this table that returns null for DBNull instead of throwing.
                this.columnStartWithWeek = new global::System.Data.DataColumn("StartWithWeek", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStartWithWeek);
                // With these defaults a new row reads Timetabled and Numbering as true and
                // RestartNumbering as false before any assignment.
                this.columnTimetabled.DefaultValue = true;
                this.columnNumbering.DefaultValue = true;
                this.columnRestartNumbering.DefaultValue = false;
            }

            /// <summary>
            /// Every row this table creates, whether from NewRow or from loading XML, is built here
            /// as a TermDatesRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new TermDatesRow(builder); }

            /// <summary>
            /// Reports the typed row class so the base table knows which row type it holds.
            /// </summary>
            protected override global::System.Type GetRowType() { return typeof(TermDatesRow); }
        }

        /// <summary>A row of the TermDates table.</summary>
        public partial class TermDatesRow : global::System.Data.DataRow {
            /// <summary>
            /// The row's table is cast once in the constructor, so each property reads its column
            /// objects from the table that built the row.
            /// </summary>
            private TermDatesDataTable tableTermDates;

            internal TermDatesRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableTermDates = ((TermDatesDataTable)(this.Table));
            }

            /// <summary>
            /// A DBNull value fails the DateTime cast, and the InvalidCastException is rethrown as
            /// StrongTypingException with the original as its inner exception. There is no
            /// IsFirstdayNull helper, so the only check beforehand is row.IsNull on FirstdayColumn.
            /// </summary>
            public global::System.DateTime Firstday {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableTermDates.FirstdayColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Firstday\' in table \'TermDates\' is DBNull.", e);
                    }
                }
                // Assigning through the DataRow indexer marks an attached Unchanged row as
                // Modified.
                set { this[this.tableTermDates.FirstdayColumn] = value; }
            }

            public global::System.DateTime Lastday {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableTermDates.LastdayColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Lastday\' in table \'TermDates\' is DBNull.", e);
                    }
                }
                set { this[this.tableTermDates.LastdayColumn] = value; }
            }

            /// <summary>
            /// The default of true means this read succeeds on new rows; it throws only after the
            /// value has been set to DBNull, for example by SetTimetabledNull.
            /// </summary>
            public bool Timetabled {
                get {
                    try {
                        return ((bool)(this[this.tableTermDates.TimetabledColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Timetabled\' in table \'TermDates\' is DBNull.", e);
                    }
                }
                set { this[this.tableTermDates.TimetabledColumn] = value; }
            }

            public bool Numbering {
                get {
                    try {
                        return ((bool)(this[this.tableTermDates.NumberingColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Numbering\' in table \'TermDates\' is DBNull.", e);
                    }
                }
                set { this[this.tableTermDates.NumberingColumn] = value; }
            }

            /// <summary>
            /// Defaults to false, so a new term reads as not restarting numbering unless this is
            /// set.
            /// </summary>
            public bool RestartNumbering {
                get {
                    try {
                        return ((bool)(this[this.tableTermDates.RestartNumberingColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'RestartNumbering\' in table \'TermDates\' is DBNull.", e);
                    }
                }
                set { this[this.tableTermDates.RestartNumberingColumn] = value; }
            }

            /// <summary>
            /// Name has no default and no null helper, so a new row throws here until a name is
            /// assigned.
            /// </summary>
            public string Name {
                get {
                    try {
                        return ((string)(this[this.tableTermDates.NameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Name\' in table \'TermDates\' is DBNull.", e);
                    }
                }
                set { this[this.tableTermDates.NameColumn] = value; }
            }

            public string StartWithWeek {
                get {
                    // Unlike the other TermDates properties, a DBNull value returns null instead
                    // of throwing, so terms without a starting week read as null.
                    if (this.IsNull(this.tableTermDates.StartWithWeekColumn)) return null;
                    return ((string)(this[this.tableTermDates.StartWithWeekColumn]));
                }
                set { this[this.tableTermDates.StartWithWeekColumn] = value; }
            }

            /// <summary>
            /// Timetabled is the only TermDates column with its own null test and null setter.
            /// </summary>
            public bool IsTimetabledNull() { return this.IsNull(this.tableTermDates.TimetabledColumn); }

            /// <summary>
            /// After this, Timetabled throws StrongTypingException until a bool is assigned again.
            /// </summary>
            public void SetTimetabledNull() { this[this.tableTermDates.TimetabledColumn] = global::System.Convert.DBNull; }
        }

        /// <summary>The Events table.</summary>
        [global::System.Serializable()]
        public partial class EventsDataTable : global::System.Data.TypedTableBase<EventsRow> {
            /// <summary>
            /// Name, StartTime and EndTime share their names with SchoolDaySlots columns, but each
            /// table holds its own DataColumn objects and looks them up only within itself.
            /// </summary>
            private global::System.Data.DataColumn columnStartDate;
            private global::System.Data.DataColumn columnEndDate;
            private global::System.Data.DataColumn columnName;
            private global::System.Data.DataColumn columnCategory;
            private global::System.Data.DataColumn columnAllDay;
            private global::System.Data.DataColumn columnStartTime;
            private global::System.Data.DataColumn columnEndTime;

            public EventsDataTable() {
                // The name is set before InitClass and matches the "Events" lookup in the
                // dataset's InitVars.
                this.TableName = "Events";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Like the other tables' copy constructors, this copies table-level settings only and
            /// adds no columns, so the seven fields stay null until InitVars; table.DataSet must
            /// not be null.
            /// </summary>
            internal EventsDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// base restores columns and rows from the serialized data, and InitVars then links the
            /// seven fields by name.
            /// </summary>
            protected EventsDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            public global::System.Data.DataColumn StartDateColumn { get { return this.columnStartDate; } }
            public global::System.Data.DataColumn EndDateColumn { get { return this.columnEndDate; } }
            public global::System.Data.DataColumn NameColumn { get { return this.columnName; } }
            public global::System.Data.DataColumn CategoryColumn { get { return this.columnCategory; } }
            public global::System.Data.DataColumn AllDayColumn { get { return this.columnAllDay; } }
            public global::System.Data.DataColumn StartTimeColumn { get { return this.columnStartTime; } }
            public global::System.Data.DataColumn EndTimeColumn { get { return this.columnEndTime; } }

            /// <summary>
            /// Includes Deleted rows until changes are accepted.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public EventsRow this[int index] { get { return ((EventsRow)(this.Rows[index])); } }

            /// <summary>
            /// Rows.Add throws if the row already belongs to a table.
            /// </summary>
            public void AddEventsRow(EventsRow row) { this.Rows.Add(row); }

            /// <summary>
            /// A new row has AllDay false and all six other columns DBNull, so their getters throw
            /// until they are set.
            /// </summary>
            public EventsRow NewEventsRow() { return ((EventsRow)(this.NewRow())); }

            public override global::System.Data.DataTable Clone() {
                // The clone has the schema but no rows, and InitVars points its fields at the
                // clone's own columns.
                EventsDataTable cln = ((EventsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            /// <summary>
            /// Used by DataTable.Clone and Copy, so copies of this table keep the EventsDataTable
            /// class.
            /// </summary>
            protected override global::System.Data.DataTable CreateInstance() { return new EventsDataTable(); }

            /// <summary>
            /// An absent column leaves its field null, and the matching EventsRow property then
            /// throws when it indexes with that null column.
            /// </summary>
            internal void InitVars() {
                this.columnStartDate = base.Columns["StartDate"];
                this.columnEndDate = base.Columns["EndDate"];
                this.columnName = base.Columns["Name"];
                this.columnCategory = base.Columns["Category"];
                this.columnAllDay = base.Columns["AllDay"];
                this.columnStartTime = base.Columns["StartTime"];
                this.columnEndTime = base.Columns["EndTime"];
            }

            private void InitClass() {
                this.columnStartDate = new global::System.Data.DataColumn("StartDate", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStartDate);
                this.columnEndDate = new global::System.Data.DataColumn("EndDate", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEndDate);
                this.columnName = new global::System.Data.DataColumn("Name", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnName);
                this.columnCategory = new global::System.Data.DataColumn("Category", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCategory);
                this.columnAllDay = new global::System.Data.DataColumn("AllDay", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAllDay);
                // StartTime and EndTime are DateTime columns separate from StartDate and EndDate;
                // no expression or constraint links the four values.
                this.columnStartTime = new global::System.Data.DataColumn("StartTime", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStartTime);
                this.columnEndTime = new global::System.Data.DataColumn("EndTime", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEndTime);
                // AllDay is the only Events column with a default.
                this.columnAllDay.DefaultValue = false;
            }

            /// <summary>
            /// Every row this table creates, whether from NewRow or from loading XML, is built here
            /// as an EventsRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new EventsRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(EventsRow); }
        }

        /// <summary>A row of the Events table.</summary>
        public partial class EventsRow : global::System.Data.DataRow {
            private EventsDataTable tableEvents;

            internal EventsRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                // The table is cast once so each property reads its column objects from the table
                // that built the row.
                this.tableEvents = ((EventsDataTable)(this.Table));
            }

            /// <summary>
            /// DBNull fails the cast and is rethrown as StrongTypingException, and EventsRow has no
            /// null helpers, so the only check beforehand is row.IsNull with the column.
            /// </summary>
            public global::System.DateTime StartDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableEvents.StartDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StartDate\' in table \'Events\' is DBNull.", e);
                    }
                }
                set { this[this.tableEvents.StartDateColumn] = value; }
            }

            public global::System.DateTime EndDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableEvents.EndDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'EndDate\' in table \'Events\' is DBNull.", e);
                    }
                }
                set { this[this.tableEvents.EndDateColumn] = value; }
            }

            /// <summary>
            /// Name has no default, so this getter throws on a new row until a name is assigned.
            /// </summary>
            public string Name {
                get {
                    try {
                        return ((string)(this[this.tableEvents.NameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Name\' in table \'Events\' is DBNull.", e);
                    }
                }
                set { this[this.tableEvents.NameColumn] = value; }
            }

            public string Category {
                get {
                    // Category is the only Events property that returns null for DBNull instead of
                    // throwing.
                    if (this.IsNull(this.tableEvents.CategoryColumn)) return null;
                    return ((string)(this[this.tableEvents.CategoryColumn]));
                }
                set { this[this.tableEvents.CategoryColumn] = value; }
            }

            /// <summary>
            /// Because of the false default, this read succeeds on new rows unless the value has
            /// been set to DBNull.
            /// </summary>
            public bool AllDay {
                get {
                    try {
                        return ((bool)(this[this.tableEvents.AllDayColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'AllDay\' in table \'Events\' is DBNull.", e);
                    }
                }
                set { this[this.tableEvents.AllDayColumn] = value; }
            }

            /// <summary>
            /// StartTime and EndTime have no default, so these getters throw on a row whose times
            /// were never set.
            /// </summary>
            public global::System.DateTime StartTime {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableEvents.StartTimeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StartTime\' in table \'Events\' is DBNull.", e);
                    }
                }
                set { this[this.tableEvents.StartTimeColumn] = value; }
            }

            public global::System.DateTime EndTime {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableEvents.EndTimeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'EndTime\' in table \'Events\' is DBNull.", e);
                    }
                }
                set { this[this.tableEvents.EndTimeColumn] = value; }
            }
        }

        /// <summary>The SchoolDaySlots table.</summary>
        [global::System.Serializable()]
        public partial class SchoolDaySlotsDataTable : global::System.Data.TypedTableBase<SchoolDaySlotsRow> {
            /// <summary>
            /// Three columns: a string Name and DateTime StartTime and EndTime, none with a
            /// default.
            /// </summary>
            private global::System.Data.DataColumn columnName;
            private global::System.Data.DataColumn columnStartTime;
            private global::System.Data.DataColumn columnEndTime;

            public SchoolDaySlotsDataTable() {
                this.TableName = "SchoolDaySlots";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Copies table-level settings only and adds no columns, so the three fields stay null
            /// until InitVars runs; table.DataSet must not be null.
            /// </summary>
            internal SchoolDaySlotsDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// base restores columns and rows from the serialized data, and InitVars then links the
            /// three fields by name.
            /// </summary>
            protected SchoolDaySlotsDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            public global::System.Data.DataColumn NameColumn { get { return this.columnName; } }
            public global::System.Data.DataColumn StartTimeColumn { get { return this.columnStartTime; } }
            public global::System.Data.DataColumn EndTimeColumn { get { return this.columnEndTime; } }

            /// <summary>
            /// Includes Deleted rows until changes are accepted.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public SchoolDaySlotsRow this[int index] { get { return ((SchoolDaySlotsRow)(this.Rows[index])); } }

            /// <summary>
            /// Rows.Add throws if the row already belongs to a table.
            /// </summary>
            public void AddSchoolDaySlotsRow(SchoolDaySlotsRow row) { this.Rows.Add(row); }

            /// <summary>
            /// With no defaults in this table, all three values of the new row are DBNull, and each
            /// getter throws until it is set.
            /// </summary>
            public SchoolDaySlotsRow NewSchoolDaySlotsRow() { return ((SchoolDaySlotsRow)(this.NewRow())); }

            public override global::System.Data.DataTable Clone() {
                // The clone holds the schema without rows, and InitVars links its fields to the
                // clone's own columns.
                SchoolDaySlotsDataTable cln = ((SchoolDaySlotsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            /// <summary>
            /// DataTable.Clone and Copy go through this method, so copies stay
            /// SchoolDaySlotsDataTable.
            /// </summary>
            protected override global::System.Data.DataTable CreateInstance() { return new SchoolDaySlotsDataTable(); }

            /// <summary>
            /// Lookups are by name, and an absent column leaves its field null.
            /// </summary>
            internal void InitVars() {
                this.columnName = base.Columns["Name"];
                this.columnStartTime = base.Columns["StartTime"];
                this.columnEndTime = base.Columns["EndTime"];
            }

            private void InitClass() {
                this.columnName = new global::System.Data.DataColumn("Name", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnName);
                this.columnStartTime = new global::System.Data.DataColumn("StartTime", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStartTime);
                this.columnEndTime = new global::System.Data.DataColumn("EndTime", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEndTime);
            }

            /// <summary>
            /// Every row this table creates is built here as a SchoolDaySlotsRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new SchoolDaySlotsRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(SchoolDaySlotsRow); }
        }

        /// <summary>A row of the SchoolDaySlots table.</summary>
        public partial class SchoolDaySlotsRow : global::System.Data.DataRow {
            private SchoolDaySlotsDataTable tableSchoolDaySlots;

            internal SchoolDaySlotsRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                // The table is cast once so the properties read their column objects from the
                // table that built the row.
                this.tableSchoolDaySlots = ((SchoolDaySlotsDataTable)(this.Table));
            }

            /// <summary>
            /// SchoolDaySlotsRow has no null helpers, so the only way to test a value for DBNull
            /// before reading it is row.IsNull with the column.
            /// </summary>
            public string Name {
                get {
                    try {
                        return ((string)(this[this.tableSchoolDaySlots.NameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Name\' in table \'SchoolDaySlots\' is DBNull.", e);
                    }
                }
                set { this[this.tableSchoolDaySlots.NameColumn] = value; }
            }

            /// <summary>
            /// A DBNull start or end time fails the DateTime cast and is rethrown as
            /// StrongTypingException.
            /// </summary>
            public global::System.DateTime StartTime {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableSchoolDaySlots.StartTimeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StartTime\' in table \'SchoolDaySlots\' is DBNull.", e);
                    }
                }
                set { this[this.tableSchoolDaySlots.StartTimeColumn] = value; }
            }

            public global::System.DateTime EndTime {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableSchoolDaySlots.EndTimeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'EndTime\' in table \'SchoolDaySlots\' is DBNull.", e);
                    }
                }
                set { this[this.tableSchoolDaySlots.EndTimeColumn] = value; }
            }
        }

        /// <summary>The SchoolYears table.</summary>
        [global::System.Serializable()]
        public partial class SchoolYearsDataTable : global::System.Data.TypedTableBase<SchoolYearsRow> {
            /// <summary>
            /// Two columns with no defaults: a string SchoolYear and a DateTime StartDate.
            /// </summary>
            private global::System.Data.DataColumn columnSchoolYear;
            private global::System.Data.DataColumn columnStartDate;

            public SchoolYearsDataTable() {
                this.TableName = "SchoolYears";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Copies table-level settings only and adds no columns, so both fields stay null until
            /// InitVars runs; table.DataSet must not be null.
            /// </summary>
            internal SchoolYearsDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// base restores columns and rows from the serialized data, and InitVars then links
            /// both fields by name.
            /// </summary>
            protected SchoolYearsDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            public global::System.Data.DataColumn SchoolYearColumn { get { return this.columnSchoolYear; } }
            public global::System.Data.DataColumn StartDateColumn { get { return this.columnStartDate; } }

            /// <summary>
            /// Includes Deleted rows until changes are accepted.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public SchoolYearsRow this[int index] { get { return ((SchoolYearsRow)(this.Rows[index])); } }

            public void AddSchoolYearsRow(SchoolYearsRow row) { this.Rows.Add(row); }

            /// <summary>
            /// Both values of the new row start as DBNull, so both getters throw until they are
            /// set.
            /// </summary>
            public SchoolYearsRow NewSchoolYearsRow() { return ((SchoolYearsRow)(this.NewRow())); }

            public override global::System.Data.DataTable Clone() {
                // The clone holds the schema without rows, and InitVars links its two fields to
                // the clone's own columns.
                SchoolYearsDataTable cln = ((SchoolYearsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            /// <summary>
            /// DataTable.Clone and Copy go through this method, so copies stay
            /// SchoolYearsDataTable.
            /// </summary>
            protected override global::System.Data.DataTable CreateInstance() { return new SchoolYearsDataTable(); }

            /// <summary>
            /// An absent column leaves its field null, and the matching row property then throws
            /// when it indexes with it.
            /// </summary>
            internal void InitVars() {
                this.columnSchoolYear = base.Columns["SchoolYear"];
                this.columnStartDate = base.Columns["StartDate"];
            }

            private void InitClass() {
                this.columnSchoolYear = new global::System.Data.DataColumn("SchoolYear", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSchoolYear);
                this.columnStartDate = new global::System.Data.DataColumn("StartDate", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStartDate);
            }

            /// <summary>
            /// Every row this table creates is built here as a SchoolYearsRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new SchoolYearsRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(SchoolYearsRow); }
        }

        /// <summary>A row of the SchoolYears table.</summary>
        public partial class SchoolYearsRow : global::System.Data.DataRow {
            private SchoolYearsDataTable tableSchoolYears;

            internal SchoolYearsRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                // The table is cast once so both properties read their columns from the table that
                // built the row.
                this.tableSchoolYears = ((SchoolYearsDataTable)(this.Table));
            }

            /// <summary>
            /// A DBNull year fails the string cast and is rethrown as StrongTypingException;
            /// IsSchoolYearNull tests for that first.
            /// </summary>
            public string SchoolYear {
                get {
                    try {
                        return ((string)(this[this.tableSchoolYears.SchoolYearColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'SchoolYear\' in table \'SchoolYears\' is DBNull.", e);
                    }
                }
                set { this[this.tableSchoolYears.SchoolYearColumn] = value; }
            }

            /// <summary>
            /// StartDate has no null helper, so the only check before reading it is row.IsNull on
            /// StartDateColumn.
            /// </summary>
            public global::System.DateTime StartDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableSchoolYears.StartDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StartDate\' in table \'SchoolYears\' is DBNull.", e);
                    }
                }
                set { this[this.tableSchoolYears.StartDateColumn] = value; }
            }

            /// <summary>
            /// SchoolYear is the only SchoolYears column with its own null test and null setter.
            /// </summary>
            public bool IsSchoolYearNull() { return this.IsNull(this.tableSchoolYears.SchoolYearColumn); }

            /// <summary>
            /// After this, SchoolYear throws StrongTypingException until a string is assigned
            /// again.
            /// </summary>
            public void SetSchoolYearNull() { this[this.tableSchoolYears.SchoolYearColumn] = global::System.Convert.DBNull; }
        }
    }
}
