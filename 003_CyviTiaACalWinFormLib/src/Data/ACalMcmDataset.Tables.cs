// Tables, rows and schema set-up of ACalMcmDataset; the constructors are in ACalMcmDataset.cs.
#pragma warning disable 1591
namespace CyviTia.ACalWinFormLib.Data {

    public partial class ACalMcmDataset : global::System.Data.DataSet {
        /// <summary>
        /// Cached references to the thirteen tables; InitClass creates and adds each one, and
        /// InitVars looks each up again by table name, leaving a field null when Tables holds no
        /// table of that name.
        /// </summary>
        private StaffDataTable tableStaff;
        private StaffMappingsDataTable tableStaffMappings;
        private TimetableMappingsDataTable tableTimetableMappings;
        private TimetableDataTable tableTimetable;
        private TimetableFilesDataTable tableTimetableFiles;
        private SessionNameMappingsDataTable tableSessionNameMappings;
        private TaskSettingsDataTable tableTaskSettings;
        private TimetableCategoriesDataTable tableTimetableCategories;
        private TimetableAppointmentsDataTable tableTimetableAppointments;
        private Timetable2DataTable tableTimetable2;
        private YearGroupColoursDataTable tableYearGroupColours;
        private CommonCategoriesDataTable tableCommonCategories;
        /// <summary>
        /// DateSettings is the last table InitClass adds, so it sits at the end of the Tables
        /// collection.
        /// </summary>
        private DateSettingsDataTable tableDateSettings;

        /// <summary>
        /// Browsable(false) keeps the table out of property grids, and Content visibility tells a
        /// designer to serialize what is inside the table rather than the reference. The getter
        /// returns the cached field, not a fresh Tables lookup.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public SessionNameMappingsDataTable SessionNameMappings { get { return this.tableSessionNameMappings; } }

        /// <summary>
        /// Returns whatever InitVars last stored, so once the TaskSettings table has been removed
        /// from Tables and InitVars has run, this is null and callers must check before use.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public TaskSettingsDataTable TaskSettings { get { return this.tableTaskSettings; } }

        /// <summary>
        /// This table keys its rows on Name, so Rows.Find with a category name reaches a row
        /// directly.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public TimetableCategoriesDataTable TimetableCategories { get { return this.tableTimetableCategories; } }

        /// <summary>
        /// Rows reached through this table are TimetableAppointmentsRow, because that table's
        /// NewRowFromBuilder builds them.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public TimetableAppointmentsDataTable TimetableAppointments { get { return this.tableTimetableAppointments; } }

        /// <summary>
        /// Timetable2 has the same four text columns as Timetable, but a Processed flag instead of
        /// UpdateAction and no empty-string defaults on its text columns.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public Timetable2DataTable Timetable2 { get { return this.tableTimetable2; } }

        /// <summary>
        /// Each row pairs a YearName with a YearColourName; neither column is unique, so two rows
        /// may name the same year and a lookup by year must choose between them.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public YearGroupColoursDataTable YearGroupColours { get { return this.tableYearGroupColours; } }

        /// <summary>
        /// As in TimetableCategories, Name is the primary key here, so adding a second row with an
        /// existing name throws ConstraintException.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public CommonCategoriesDataTable CommonCategories { get { return this.tableCommonCategories; } }

        /// <summary>
        /// Rows hold a new and an old date range; all four dates default to DateTime.MinValue.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public DateSettingsDataTable DateSettings { get { return this.tableDateSettings; } }

        /// <summary>
        /// base.Clone builds an empty copy of the schema through this typed class, hence the cast;
        /// InitVars then binds the clone's table and column fields to the tables in the clone's own
        /// Tables collection.
        /// </summary>
        public override global::System.Data.DataSet Clone() {
            ACalMcmDataset cln = ((ACalMcmDataset)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        /// <summary>
        /// Returning false stops designer code from serializing the Tables collection itself; the
        /// typed table properties, marked for content serialization, describe it instead.
        /// </summary>
        protected override bool ShouldSerializeTables() { return false; }

        /// <summary>
        /// Relations are likewise kept out of designer serialization; InitClass defines no
        /// relations between these tables.
        /// </summary>
        protected override bool ShouldSerializeRelations() { return false; }

        /// <summary>
        /// Refreshes the table fields and, through each table's own InitVars, every column field.
        /// </summary>
        internal void InitVars() { this.InitVars(true); }

        /// <summary>
        /// Looks each table up by name in a fixed order. The collection returns null for an absent
        /// name, so after Staff is removed tableStaff becomes null and its column refresh is
        /// skipped while the other tables are still rebound. With initTable false only the table
        /// fields change.
        /// </summary>
        internal void InitVars(bool initTable) {
            this.tableStaff = ((StaffDataTable)(base.Tables["Staff"]));
            // If a table named Staff exists but is not a StaffDataTable, the cast above throws
            // InvalidCastException rather than yielding null.
            if ((initTable == true) && (this.tableStaff != null)) { this.tableStaff.InitVars(); }
            this.tableStaffMappings = ((StaffMappingsDataTable)(base.Tables["StaffMappings"]));
            if ((initTable == true) && (this.tableStaffMappings != null)) { this.tableStaffMappings.InitVars(); }
            this.tableTimetableMappings = ((TimetableMappingsDataTable)(base.Tables["TimetableMappings"]));
            if ((initTable == true) && (this.tableTimetableMappings != null)) { this.tableTimetableMappings.InitVars(); }
            this.tableTimetable = ((TimetableDataTable)(base.Tables["Timetable"]));
            if ((initTable == true) && (this.tableTimetable != null)) { this.tableTimetable.InitVars(); }
            this.tableTimetableFiles = ((TimetableFilesDataTable)(base.Tables["TimetableFiles"]));
            if ((initTable == true) && (this.tableTimetableFiles != null)) { this.tableTimetableFiles.InitVars(); }
            this.tableSessionNameMappings = ((SessionNameMappingsDataTable)(base.Tables["SessionNameMappings"]));
            if ((initTable == true) && (this.tableSessionNameMappings != null)) { this.tableSessionNameMappings.InitVars(); }
            this.tableTaskSettings = ((TaskSettingsDataTable)(base.Tables["TaskSettings"]));
            if ((initTable == true) && (this.tableTaskSettings != null)) { this.tableTaskSettings.InitVars(); }
            this.tableTimetableCategories = ((TimetableCategoriesDataTable)(base.Tables["TimetableCategories"]));
            if ((initTable == true) && (this.tableTimetableCategories != null)) { this.tableTimetableCategories.InitVars(); }
            this.tableTimetableAppointments = ((TimetableAppointmentsDataTable)(base.Tables["TimetableAppointments"]));
            if ((initTable == true) && (this.tableTimetableAppointments != null)) { this.tableTimetableAppointments.InitVars(); }
            this.tableTimetable2 = ((Timetable2DataTable)(base.Tables["Timetable2"]));
            if ((initTable == true) && (this.tableTimetable2 != null)) { this.tableTimetable2.InitVars(); }
            this.tableYearGroupColours = ((YearGroupColoursDataTable)(base.Tables["YearGroupColours"]));
            if ((initTable == true) && (this.tableYearGroupColours != null)) { this.tableYearGroupColours.InitVars(); }
            this.tableCommonCategories = ((CommonCategoriesDataTable)(base.Tables["CommonCategories"]));
            if ((initTable == true) && (this.tableCommonCategories != null)) { this.tableCommonCategories.InitVars(); }
            this.tableDateSettings = ((DateSettingsDataTable)(base.Tables["DateSettings"]));
            if ((initTable == true) && (this.tableDateSettings != null)) { this.tableDateSettings.InitVars(); }
        }

        /// <summary>
        /// Each typed table builds its own columns in its constructor and is then added to Tables;
        /// the add order here is the order of the Tables collection.
        /// </summary>
        private void InitClass() {
            // DataSetName becomes the root element name when the dataset is written as XML.
            this.DataSetName = "ACalMcmDataset";
            // With constraints enforced, the unique keys and non-null rules on
            // TimetableCategories.Name and CommonCategories.Name are checked on every add or
            // change instead of being deferred.
            this.EnforceConstraints = true;
            this.tableStaff = new StaffDataTable();
            base.Tables.Add(this.tableStaff);
            this.tableStaffMappings = new StaffMappingsDataTable();
            base.Tables.Add(this.tableStaffMappings);
            this.tableTimetableMappings = new TimetableMappingsDataTable();
            base.Tables.Add(this.tableTimetableMappings);
            this.tableTimetable = new TimetableDataTable();
            base.Tables.Add(this.tableTimetable);
            this.tableTimetableFiles = new TimetableFilesDataTable();
            base.Tables.Add(this.tableTimetableFiles);
            this.tableSessionNameMappings = new SessionNameMappingsDataTable();
            base.Tables.Add(this.tableSessionNameMappings);
            this.tableTaskSettings = new TaskSettingsDataTable();
            base.Tables.Add(this.tableTaskSettings);
            // TimetableCategoriesDataTable builds its primary-key constraint during its own
            // construction, before it joins the dataset.
            this.tableTimetableCategories = new TimetableCategoriesDataTable();
            base.Tables.Add(this.tableTimetableCategories);
            this.tableTimetableAppointments = new TimetableAppointmentsDataTable();
            base.Tables.Add(this.tableTimetableAppointments);
            this.tableTimetable2 = new Timetable2DataTable();
            base.Tables.Add(this.tableTimetable2);
            this.tableYearGroupColours = new YearGroupColoursDataTable();
            base.Tables.Add(this.tableYearGroupColours);
            this.tableCommonCategories = new CommonCategoriesDataTable();
            base.Tables.Add(this.tableCommonCategories);
            // DateSettings is added last; nothing here links it, or any other table, to another
            // through a relation.
            this.tableDateSettings = new DateSettingsDataTable();
            base.Tables.Add(this.tableDateSettings);
        }

        /// <summary>
        /// Only removals re-run InitVars, so a removed table's field becomes null; a table added
        /// later is picked up only when InitVars next runs.
        /// </summary>
        private void SchemaChanged(object sender, global::System.ComponentModel.CollectionChangeEventArgs e) {
            if ((e.Action == global::System.ComponentModel.CollectionChangeAction.Remove)) { this.InitVars(); }
        }

        /// <summary>Schema for XmlSerializer: the dataset's own schema, any content.</summary>
        public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedDataSetSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
            // A throwaway instance supplies the namespace and schema.
            ACalMcmDataset ds = new ACalMcmDataset();
            global::System.Xml.Schema.XmlSchemaComplexType type = new global::System.Xml.Schema.XmlSchemaComplexType();
            global::System.Xml.Schema.XmlSchemaSequence sequence = new global::System.Xml.Schema.XmlSchemaSequence();
            // An xs:any particle in the dataset's namespace lets any element of that namespace
            // appear in the sequence, so an XmlSerializer consumer takes the dataset's XML without
            // a fixed element list.
            global::System.Xml.Schema.XmlSchemaAny any = new global::System.Xml.Schema.XmlSchemaAny();
            any.Namespace = ds.Namespace;
            sequence.Items.Add(any);
            type.Particle = sequence;
            // GetSchemaSerializable returns the schema that describes all thirteen tables and
            // their columns.
            global::System.Xml.Schema.XmlSchema dsSchema = ds.GetSchemaSerializable();
            // Added only when the set lacks a schema for the same target namespace, so calling
            // this twice with one set does not add a duplicate that would clash when the set is
            // compiled.
            if (!xs.Contains(dsSchema.TargetNamespace)) { xs.Add(dsSchema); }
            return type;
        }

        /// <summary>The Staff table.</summary>
        [global::System.Serializable()]
        public partial class StaffDataTable : global::System.Data.TypedTableBase<StaffRow> {
            /// <summary>
            /// Seven element columns; StaffCode, FullName, Email and StaffID read as empty strings
            /// when null, while Selected, HasUpdates and Notes throw on a null value.
            /// </summary>
            private global::System.Data.DataColumn columnStaffCode;
            private global::System.Data.DataColumn columnFullName;
            private global::System.Data.DataColumn columnEmail;
            private global::System.Data.DataColumn columnStaffID;
            private global::System.Data.DataColumn columnSelected;
            private global::System.Data.DataColumn columnHasUpdates;
            private global::System.Data.DataColumn columnNotes;

            /// <summary>
            /// The TableName set here becomes the element name of each Staff row in XML; BeginInit
            /// and EndInit bracket the column set-up.
            /// </summary>
            public StaffDataTable() {
                this.TableName = "Staff";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Copies the source's name, prefix and capacity, and its case sensitivity, locale and
            /// namespace only where they differ from its DataSet, so inherited values stay
            /// inherited. It reads table.DataSet, so a source outside any DataSet throws
            /// NullReferenceException. Columns are not copied.
            /// </summary>
            internal StaffDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// Deserialization restores the columns without running InitClass, so InitVars binds
            /// the seven column fields by name; without it every typed property would find a null
            /// column.
            /// </summary>
            protected StaffDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            /// <summary>
            /// Column accessors return the cached fields, for code that needs the DataColumn
            /// itself, for example to test IsNull without naming the column.
            /// </summary>
            public global::System.Data.DataColumn StaffCodeColumn { get { return this.columnStaffCode; } }
            public global::System.Data.DataColumn FullNameColumn { get { return this.columnFullName; } }
            public global::System.Data.DataColumn EmailColumn { get { return this.columnEmail; } }
            public global::System.Data.DataColumn StaffIDColumn { get { return this.columnStaffID; } }
            public global::System.Data.DataColumn SelectedColumn { get { return this.columnSelected; } }
            public global::System.Data.DataColumn HasUpdatesColumn { get { return this.columnHasUpdates; } }
            public global::System.Data.DataColumn NotesColumn { get { return this.columnNotes; } }

            /// <summary>
            /// Rows.Count includes rows marked Deleted, so a loop up to Count can reach rows whose
            /// values cannot be read.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            /// <summary>
            /// Valid indexes run from 0 to Count-1; others make Rows throw
            /// IndexOutOfRangeException. The cast holds because NewRowFromBuilder only makes
            /// StaffRow.
            /// </summary>
            public StaffRow this[int index] { get { return ((StaffRow)(this.Rows[index])); } }

            /// <summary>
            /// Adding attaches the row and runs the table's checks; a row that already belongs to a
            /// table, this one or another, is rejected with ArgumentException.
            /// </summary>
            public void AddStaffRow(StaffRow row) { this.Rows.Add(row); }

            /// <summary>
            /// Returns a detached row filled with column defaults, Selected and HasUpdates false
            /// and the text columns DBNull; it is not in the table until AddStaffRow is called.
            /// </summary>
            public StaffRow NewStaffRow() { return ((StaffRow)(this.NewRow())); }

            /// <summary>
            /// base.Clone copies the schema but no rows, making the copy through CreateInstance;
            /// InitVars binds the copy's column fields to the columns it actually holds.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                StaffDataTable cln = ((StaffDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            /// <summary>
            /// Lets the base class create new instances of this typed table, as in Clone, instead
            /// of a plain DataTable.
            /// </summary>
            protected override global::System.Data.DataTable CreateInstance() { return new StaffDataTable(); }

            /// <summary>
            /// Names here must match InitClass and the stored XML exactly; a misspelt name leaves
            /// its field null and makes the matching typed property fail.
            /// </summary>
            internal void InitVars() {
                this.columnStaffCode = base.Columns["StaffCode"];
                this.columnFullName = base.Columns["FullName"];
                this.columnEmail = base.Columns["Email"];
                this.columnStaffID = base.Columns["StaffID"];
                this.columnSelected = base.Columns["Selected"];
                this.columnHasUpdates = base.Columns["HasUpdates"];
                this.columnNotes = base.Columns["Notes"];
            }

            /// <summary>
            /// Only Selected and HasUpdates get defaults, so new rows start with both false and the
            /// other five columns DBNull.
            /// </summary>
            private void InitClass() {
                this.columnStaffCode = new global::System.Data.DataColumn("StaffCode", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStaffCode);
                this.columnFullName = new global::System.Data.DataColumn("FullName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFullName);
                this.columnEmail = new global::System.Data.DataColumn("Email", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEmail);
                this.columnStaffID = new global::System.Data.DataColumn("StaffID", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStaffID);
                this.columnSelected = new global::System.Data.DataColumn("Selected", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSelected);
                this.columnHasUpdates = new global::System.Data.DataColumn("HasUpdates", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnHasUpdates);
                this.columnNotes = new global::System.Data.DataColumn("Notes", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNotes);
                this.columnSelected.DefaultValue = false;
                this.columnHasUpdates.DefaultValue = false;
            }

            /// <summary>
            /// NewRow calls this with a builder, which is how every row in this table becomes a
            /// StaffRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new StaffRow(builder); }

            /// <summary>
            /// Tells the base table which row type to use when it creates arrays of rows, such as
            /// Select results.
            /// </summary>
            protected override global::System.Type GetRowType() { return typeof(StaffRow); }
        }

        /// <summary>A row of the Staff table.</summary>
        public partial class StaffRow : global::System.Data.DataRow {
            /// <summary>
            /// The owning table, cast once in the constructor so each property reaches its column
            /// without a lookup by name.
            /// </summary>
            private StaffDataTable tableStaff;

            internal StaffRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableStaff = ((StaffDataTable)(this.Table));
            }

            /// <summary>
            /// Null-tolerant: an unset code reads as an empty string, so only IsStaffCodeNull tells
            /// a missing code from an empty one.
            /// </summary>
            public string StaffCode {
                get {
                    if (this.IsStaffCodeNull()) {
                        return string.Empty;
                    }
                    return ((string)(this[this.tableStaff.StaffCodeColumn]));
                }
                set { this[this.tableStaff.StaffCodeColumn] = value; }
            }

            /// <summary>
            /// Same rule as StaffCode: DBNull reads as an empty string instead of throwing.
            /// </summary>
            public string FullName {
                get {
                    if (this.IsFullNameNull()) {
                        return string.Empty;
                    }
                    return ((string)(this[this.tableStaff.FullNameColumn]));
                }
                set { this[this.tableStaff.FullNameColumn] = value; }
            }

            /// <summary>
            /// Reads as an empty string when DBNull; IsEmailNull tells a missing address apart.
            /// </summary>
            public string Email {
                get {
                    if (this.IsEmailNull()) {
                        return string.Empty;
                    }
                    return ((string)(this[this.tableStaff.EmailColumn]));
                }
                set { this[this.tableStaff.EmailColumn] = value; }
            }

            /// <summary>
            /// Tests IsNull on the column directly, so StaffID also reads empty when unset even
            /// though there is no IsStaffIDNull helper.
            /// </summary>
            public string StaffID {
                get {
                    if (this.IsNull(this.tableStaff.StaffIDColumn)) {
                        return string.Empty;
                    }
                    return ((string)(this[this.tableStaff.StaffIDColumn]));
                }
                set { this[this.tableStaff.StaffIDColumn] = value; }
            }

            /// <summary>
            /// New rows default to false; a DBNull value, however it got there, makes the getter
            /// throw StrongTypingException.
            /// </summary>
            public bool Selected {
                get {
                    try {
                        return ((bool)(this[this.tableStaff.SelectedColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Selected\' in table \'Staff\' is DBNull.", e);
                    }
                }
                set { this[this.tableStaff.SelectedColumn] = value; }
            }

            /// <summary>
            /// Defaults to false on new rows and throws the same way as Selected on DBNull.
            /// </summary>
            public bool HasUpdates {
                get {
                    try {
                        return ((bool)(this[this.tableStaff.HasUpdatesColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'HasUpdates\' in table \'Staff\' is DBNull.", e);
                    }
                }
                set { this[this.tableStaff.HasUpdatesColumn] = value; }
            }

            /// <summary>
            /// Unlike the other text columns, Notes has no default and no null fallback: reading it
            /// before it is set throws StrongTypingException, and with no IsNotesNull helper the
            /// check is IsNull on NotesColumn.
            /// </summary>
            public string Notes {
                get {
                    try {
                        return ((string)(this[this.tableStaff.NotesColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Notes\' in table \'Staff\' is DBNull.", e);
                    }
                }
                set { this[this.tableStaff.NotesColumn] = value; }
            }

            /// <summary>
            /// These helpers test the stored value; the properties above hide a null by returning
            /// an empty string.
            /// </summary>
            public bool IsStaffCodeNull() { return this.IsNull(this.tableStaff.StaffCodeColumn); }

            public bool IsFullNameNull() { return this.IsNull(this.tableStaff.FullNameColumn); }

            public bool IsEmailNull() { return this.IsNull(this.tableStaff.EmailColumn); }
        }

        /// <summary>The StaffMappings table.</summary>
        [global::System.Serializable()]
        public partial class StaffMappingsDataTable : global::System.Data.TypedTableBase<StaffMappingsRow> {
            /// <summary>
            /// Eleven columns: file name, format and last import time, then a FieldMappedTo and a
            /// LinkFor column for each of Email, FullName, StaffCode and StaffID.
            /// </summary>
            private global::System.Data.DataColumn columnFileName;
            private global::System.Data.DataColumn columnFormat;
            private global::System.Data.DataColumn columnLastImported;
            private global::System.Data.DataColumn columnFieldMappedToEmail;
            private global::System.Data.DataColumn columnFieldMappedToFullName;
            private global::System.Data.DataColumn columnFieldMappedToStaffCode;
            private global::System.Data.DataColumn columnFieldMappedToStaffID;
            private global::System.Data.DataColumn columnLinkForEmail;
            private global::System.Data.DataColumn columnLinkForFullName;
            private global::System.Data.DataColumn columnLinkForStaffCode;
            private global::System.Data.DataColumn columnLinkForStaffID;

            /// <summary>
            /// StaffMappings names each row element in XML.
            /// </summary>
            public StaffMappingsDataTable() {
                this.TableName = "StaffMappings";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Copies only table-level settings, not columns or rows, and like the other such
            /// constructors it dereferences table.DataSet.
            /// </summary>
            internal StaffMappingsDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// Rebinds all eleven column fields by name after deserialization.
            /// </summary>
            protected StaffMappingsDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            public global::System.Data.DataColumn FileNameColumn { get { return this.columnFileName; } }
            public global::System.Data.DataColumn FormatColumn { get { return this.columnFormat; } }
            /// <summary>
            /// LastImported is the only DateTime column; the other ten are strings.
            /// </summary>
            public global::System.Data.DataColumn LastImportedColumn { get { return this.columnLastImported; } }
            public global::System.Data.DataColumn FieldMappedToEmailColumn { get { return this.columnFieldMappedToEmail; } }
            public global::System.Data.DataColumn FieldMappedToFullNameColumn { get { return this.columnFieldMappedToFullName; } }
            public global::System.Data.DataColumn FieldMappedToStaffCodeColumn { get { return this.columnFieldMappedToStaffCode; } }
            public global::System.Data.DataColumn FieldMappedToStaffIDColumn { get { return this.columnFieldMappedToStaffID; } }
            public global::System.Data.DataColumn LinkForEmailColumn { get { return this.columnLinkForEmail; } }
            public global::System.Data.DataColumn LinkForFullNameColumn { get { return this.columnLinkForFullName; } }
            public global::System.Data.DataColumn LinkForStaffCodeColumn { get { return this.columnLinkForStaffCode; } }
            public global::System.Data.DataColumn LinkForStaffIDColumn { get { return this.columnLinkForStaffID; } }

            /// <summary>
            /// Counts rows in Rows, including those marked Deleted.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public StaffMappingsRow this[int index] { get { return ((StaffMappingsRow)(this.Rows[index])); } }

            /// <summary>
            /// Rows.Add throws if the row already belongs to a table; rows for this table come from
            /// NewStaffMappingsRow.
            /// </summary>
            public void AddStaffMappingsRow(StaffMappingsRow row) { this.Rows.Add(row); }

            /// <summary>
            /// New rows get empty strings in the ten text columns; LastImported starts as DBNull.
            /// </summary>
            public StaffMappingsRow NewStaffMappingsRow() { return ((StaffMappingsRow)(this.NewRow())); }

            /// <summary>
            /// The cast holds because CreateInstance returns this type; InitVars then binds the
            /// clone's eleven column fields.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                StaffMappingsDataTable cln = ((StaffMappingsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new StaffMappingsDataTable(); }

            /// <summary>
            /// Each name must match InitClass and the stored XML element exactly, or its field is
            /// left null.
            /// </summary>
            internal void InitVars() {
                this.columnFileName = base.Columns["FileName"];
                this.columnFormat = base.Columns["Format"];
                this.columnLastImported = base.Columns["LastImported"];
                this.columnFieldMappedToEmail = base.Columns["FieldMappedToEmail"];
                this.columnFieldMappedToFullName = base.Columns["FieldMappedToFullName"];
                this.columnFieldMappedToStaffCode = base.Columns["FieldMappedToStaffCode"];
                this.columnFieldMappedToStaffID = base.Columns["FieldMappedToStaffID"];
                this.columnLinkForEmail = base.Columns["LinkForEmail"];
                this.columnLinkForFullName = base.Columns["LinkForFullName"];
                this.columnLinkForStaffCode = base.Columns["LinkForStaffCode"];
                this.columnLinkForStaffID = base.Columns["LinkForStaffID"];
            }

            /// <summary>
            /// Defaults are set after all columns are added: every text column gets an empty string
            /// and LastImported gets none.
            /// </summary>
            private void InitClass() {
                this.columnFileName = new global::System.Data.DataColumn("FileName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFileName);
                this.columnFormat = new global::System.Data.DataColumn("Format", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFormat);
                // With no default, LastImported stays DBNull until an import time is stored.
                this.columnLastImported = new global::System.Data.DataColumn("LastImported", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLastImported);
                this.columnFieldMappedToEmail = new global::System.Data.DataColumn("FieldMappedToEmail", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFieldMappedToEmail);
                this.columnFieldMappedToFullName = new global::System.Data.DataColumn("FieldMappedToFullName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFieldMappedToFullName);
                this.columnFieldMappedToStaffCode = new global::System.Data.DataColumn("FieldMappedToStaffCode", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFieldMappedToStaffCode);
                this.columnFieldMappedToStaffID = new global::System.Data.DataColumn("FieldMappedToStaffID", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFieldMappedToStaffID);
                this.columnLinkForEmail = new global::System.Data.DataColumn("LinkForEmail", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLinkForEmail);
                this.columnLinkForFullName = new global::System.Data.DataColumn("LinkForFullName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLinkForFullName);
                this.columnLinkForStaffCode = new global::System.Data.DataColumn("LinkForStaffCode", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLinkForStaffCode);
                this.columnLinkForStaffID = new global::System.Data.DataColumn("LinkForStaffID", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLinkForStaffID);
                // These empty-string defaults are what keep the string getters of a fresh row from
                // throwing.
                this.columnFileName.DefaultValue = "";
                this.columnFormat.DefaultValue = "";
                this.columnFieldMappedToEmail.DefaultValue = "";
                this.columnFieldMappedToFullName.DefaultValue = "";
                this.columnFieldMappedToStaffCode.DefaultValue = "";
                this.columnFieldMappedToStaffID.DefaultValue = "";
                this.columnLinkForEmail.DefaultValue = "";
                this.columnLinkForFullName.DefaultValue = "";
                this.columnLinkForStaffCode.DefaultValue = "";
                this.columnLinkForStaffID.DefaultValue = "";
            }

            /// <summary>
            /// Called by NewRow, so every row of this table is a StaffMappingsRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new StaffMappingsRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(StaffMappingsRow); }
        }

        /// <summary>A row of the StaffMappings table.</summary>
        public partial class StaffMappingsRow : global::System.Data.DataRow {
            /// <summary>
            /// Owning table, cast once so each property reaches its column directly.
            /// </summary>
            private StaffMappingsDataTable tableStaffMappings;

            internal StaffMappingsRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableStaffMappings = ((StaffMappingsDataTable)(this.Table));
            }

            /// <summary>
            /// A new row holds an empty string here from the default; a DBNull value throws
            /// StrongTypingException.
            /// </summary>
            public string FileName {
                get {
                    try {
                        return ((string)(this[this.tableStaffMappings.FileNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'FileName\' in table \'StaffMappings\' is DBNull.", e);
                    }
                }
                set { this[this.tableStaffMappings.FileNameColumn] = value; }
            }

            public string Format {
                get {
                    try {
                        return ((string)(this[this.tableStaffMappings.FormatColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Format\' in table \'StaffMappings\' is DBNull.", e);
                    }
                }
                set { this[this.tableStaffMappings.FormatColumn] = value; }
            }

            /// <summary>
            /// Reading LastImported before it is set throws StrongTypingException, and there is no
            /// IsLastImportedNull helper, so test IsNull on LastImportedColumn first.
            /// </summary>
            public global::System.DateTime LastImported {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableStaffMappings.LastImportedColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'LastImported\' in table \'StaffMappings\' is DBNull.", e);
                    }
                }
                set { this[this.tableStaffMappings.LastImportedColumn] = value; }
            }

            /// <summary>
            /// Each FieldMappedTo and LinkFor value is a plain string, empty by default; nothing in
            /// these classes interprets it.
            /// </summary>
            public string FieldMappedToEmail {
                get {
                    try {
                        return ((string)(this[this.tableStaffMappings.FieldMappedToEmailColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'FieldMappedToEmail\' in table \'StaffMappings\' is DBNull.", e);
                    }
                }
                set { this[this.tableStaffMappings.FieldMappedToEmailColumn] = value; }
            }

            public string FieldMappedToFullName {
                get {
                    try {
                        return ((string)(this[this.tableStaffMappings.FieldMappedToFullNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'FieldMappedToFullName\' in table \'StaffMappings\' is DBNull.", e);
                    }
                }
                set { this[this.tableStaffMappings.FieldMappedToFullNameColumn] = value; }
            }

            public string FieldMappedToStaffCode {
                get {
                    try {
                        return ((string)(this[this.tableStaffMappings.FieldMappedToStaffCodeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'FieldMappedToStaffCode\' in table \'StaffMappings\' is DBNull.", e);
                    }
                }
                set { this[this.tableStaffMappings.FieldMappedToStaffCodeColumn] = value; }
            }

            public string FieldMappedToStaffID {
                get {
                    try {
                        return ((string)(this[this.tableStaffMappings.FieldMappedToStaffIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'FieldMappedToStaffID\' in table \'StaffMappings\' is DBNull.", e);
                    }
                }
                set { this[this.tableStaffMappings.FieldMappedToStaffIDColumn] = value; }
            }

            /// <summary>
            /// Same getter and setter pattern as the FieldMappedTo columns, for the Email link.
            /// </summary>
            public string LinkForEmail {
                get {
                    try {
                        return ((string)(this[this.tableStaffMappings.LinkForEmailColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'LinkForEmail\' in table \'StaffMappings\' is DBNull.", e);
                    }
                }
                set { this[this.tableStaffMappings.LinkForEmailColumn] = value; }
            }

            public string LinkForFullName {
                get {
                    try {
                        return ((string)(this[this.tableStaffMappings.LinkForFullNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'LinkForFullName\' in table \'StaffMappings\' is DBNull.", e);
                    }
                }
                set { this[this.tableStaffMappings.LinkForFullNameColumn] = value; }
            }

            public string LinkForStaffCode {
                get {
                    try {
                        return ((string)(this[this.tableStaffMappings.LinkForStaffCodeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'LinkForStaffCode\' in table \'StaffMappings\' is DBNull.", e);
                    }
                }
                set { this[this.tableStaffMappings.LinkForStaffCodeColumn] = value; }
            }

            /// <summary>
            /// The last of the four LinkFor columns; empty by default and throws only on a DBNull
            /// value.
            /// </summary>
            public string LinkForStaffID {
                get {
                    try {
                        return ((string)(this[this.tableStaffMappings.LinkForStaffIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'LinkForStaffID\' in table \'StaffMappings\' is DBNull.", e);
                    }
                }
                set { this[this.tableStaffMappings.LinkForStaffIDColumn] = value; }
            }
        }

        /// <summary>The TimetableMappings table.</summary>
        [global::System.Serializable()]
        public partial class TimetableMappingsDataTable : global::System.Data.TypedTableBase<TimetableMappingsRow> {
            /// <summary>
            /// Fourteen columns: file, format and import time, four FieldMapped columns, four
            /// LinkFor columns, two int index columns and one bool flag.
            /// </summary>
            private global::System.Data.DataColumn columnFileName;
            private global::System.Data.DataColumn columnFormat;
            private global::System.Data.DataColumn columnLastImported;
            private global::System.Data.DataColumn columnFieldMappedToLocation;
            private global::System.Data.DataColumn columnFieldMappedToSubject;
            private global::System.Data.DataColumn columnFieldMappedtoTeacher;
            private global::System.Data.DataColumn columnFiledMappedToFullSessionName;
            private global::System.Data.DataColumn columnLinkForFullSessionName;
            private global::System.Data.DataColumn columnLinkForLocation;
            private global::System.Data.DataColumn columnLinkForSubject;
            private global::System.Data.DataColumn columnLinkForTeacher;
            /// <summary>
            /// IndexOfStaffCodeColumn and IndexOfFirstSessionColumn are column names in their own
            /// right, so their accessors below end in ColumnColumn.
            /// </summary>
            private global::System.Data.DataColumn columnIndexOfStaffCodeColumn;
            private global::System.Data.DataColumn columnIndexOfFirstSessionColumn;
            private global::System.Data.DataColumn columnAcalSessionsHaveBeenMatchedToImportedSessions;

            /// <summary>
            /// TimetableMappings names each row element in XML.
            /// </summary>
            public TimetableMappingsDataTable() {
                this.TableName = "TimetableMappings";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            internal TimetableMappingsDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// Deserialization does not run InitClass, so InitVars binds the fourteen column fields
            /// by name.
            /// </summary>
            protected TimetableMappingsDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            public global::System.Data.DataColumn FileNameColumn { get { return this.columnFileName; } }
            public global::System.Data.DataColumn FormatColumn { get { return this.columnFormat; } }
            public global::System.Data.DataColumn LastImportedColumn { get { return this.columnLastImported; } }
            public global::System.Data.DataColumn FieldMappedToLocationColumn { get { return this.columnFieldMappedToLocation; } }
            public global::System.Data.DataColumn FieldMappedToSubjectColumn { get { return this.columnFieldMappedToSubject; } }
            public global::System.Data.DataColumn FieldMappedtoTeacherColumn { get { return this.columnFieldMappedtoTeacher; } }
            public global::System.Data.DataColumn FiledMappedToFullSessionNameColumn { get { return this.columnFiledMappedToFullSessionName; } }
            public global::System.Data.DataColumn LinkForFullSessionNameColumn { get { return this.columnLinkForFullSessionName; } }
            public global::System.Data.DataColumn LinkForLocationColumn { get { return this.columnLinkForLocation; } }
            public global::System.Data.DataColumn LinkForSubjectColumn { get { return this.columnLinkForSubject; } }
            public global::System.Data.DataColumn LinkForTeacherColumn { get { return this.columnLinkForTeacher; } }
            /// <summary>
            /// The accessor name is the column name IndexOfStaffCodeColumn with Column appended, as
            /// for every accessor here.
            /// </summary>
            public global::System.Data.DataColumn IndexOfStaffCodeColumnColumn { get { return this.columnIndexOfStaffCodeColumn; } }
            public global::System.Data.DataColumn IndexOfFirstSessionColumnColumn { get { return this.columnIndexOfFirstSessionColumn; } }
            public global::System.Data.DataColumn AcalSessionsHaveBeenMatchedToImportedSessionsColumn { get { return this.columnAcalSessionsHaveBeenMatchedToImportedSessions; } }

            /// <summary>
            /// Includes rows marked Deleted.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public TimetableMappingsRow this[int index] { get { return ((TimetableMappingsRow)(this.Rows[index])); } }

            /// <summary>
            /// Rejects rows that already belong to a table; use NewTimetableMappingsRow for new
            /// rows.
            /// </summary>
            public void AddTimetableMappingsRow(TimetableMappingsRow row) { this.Rows.Add(row); }

            /// <summary>
            /// A new row has empty strings in the text columns, 0 in both index columns, false in
            /// the flag and DBNull in LastImported.
            /// </summary>
            public TimetableMappingsRow NewTimetableMappingsRow() { return ((TimetableMappingsRow)(this.NewRow())); }

            /// <summary>
            /// InitVars binds the clone's column fields to the columns copied into it.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                TimetableMappingsDataTable cln = ((TimetableMappingsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new TimetableMappingsDataTable(); }

            /// <summary>
            /// Names are looked up exactly as written, including FieldMappedtoTeacher and
            /// FiledMappedToFullSessionName, and must match the stored XML element names.
            /// </summary>
            internal void InitVars() {
                this.columnFileName = base.Columns["FileName"];
                this.columnFormat = base.Columns["Format"];
                this.columnLastImported = base.Columns["LastImported"];
                this.columnFieldMappedToLocation = base.Columns["FieldMappedToLocation"];
                this.columnFieldMappedToSubject = base.Columns["FieldMappedToSubject"];
                this.columnFieldMappedtoTeacher = base.Columns["FieldMappedtoTeacher"];
                this.columnFiledMappedToFullSessionName = base.Columns["FiledMappedToFullSessionName"];
                this.columnLinkForFullSessionName = base.Columns["LinkForFullSessionName"];
                this.columnLinkForLocation = base.Columns["LinkForLocation"];
                this.columnLinkForSubject = base.Columns["LinkForSubject"];
                this.columnLinkForTeacher = base.Columns["LinkForTeacher"];
                this.columnIndexOfStaffCodeColumn = base.Columns["IndexOfStaffCodeColumn"];
                this.columnIndexOfFirstSessionColumn = base.Columns["IndexOfFirstSessionColumn"];
                this.columnAcalSessionsHaveBeenMatchedToImportedSessions = base.Columns["AcalSessionsHaveBeenMatchedToImportedSessions"];
            }

            /// <summary>
            /// Columns are created in XML element order, then the defaults are assigned below.
            /// </summary>
            private void InitClass() {
                this.columnFileName = new global::System.Data.DataColumn("FileName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFileName);
                this.columnFormat = new global::System.Data.DataColumn("Format", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFormat);
                this.columnLastImported = new global::System.Data.DataColumn("LastImported", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLastImported);
                this.columnFieldMappedToLocation = new global::System.Data.DataColumn("FieldMappedToLocation", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFieldMappedToLocation);
                this.columnFieldMappedToSubject = new global::System.Data.DataColumn("FieldMappedToSubject", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFieldMappedToSubject);
                this.columnFieldMappedtoTeacher = new global::System.Data.DataColumn("FieldMappedtoTeacher", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFieldMappedtoTeacher);
                this.columnFiledMappedToFullSessionName = new global::System.Data.DataColumn("FiledMappedToFullSessionName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFiledMappedToFullSessionName);
                this.columnLinkForFullSessionName = new global::System.Data.DataColumn("LinkForFullSessionName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLinkForFullSessionName);
                this.columnLinkForLocation = new global::System.Data.DataColumn("LinkForLocation", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLinkForLocation);
                this.columnLinkForSubject = new global::System.Data.DataColumn("LinkForSubject", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLinkForSubject);
                this.columnLinkForTeacher = new global::System.Data.DataColumn("LinkForTeacher", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLinkForTeacher);
                // Both index columns are int and default to 0, so an unset index reads as 0 rather
                // than throwing.
                this.columnIndexOfStaffCodeColumn = new global::System.Data.DataColumn("IndexOfStaffCodeColumn", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnIndexOfStaffCodeColumn);
                this.columnIndexOfFirstSessionColumn = new global::System.Data.DataColumn("IndexOfFirstSessionColumn", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnIndexOfFirstSessionColumn);
                // The flag is bool with default false, so a new mapping reads as not yet matched.
                this.columnAcalSessionsHaveBeenMatchedToImportedSessions = new global::System.Data.DataColumn("AcalSessionsHaveBeenMatchedToImportedSessions", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAcalSessionsHaveBeenMatchedToImportedSessions);
                this.columnFileName.DefaultValue = "";
                this.columnFormat.DefaultValue = "";
                this.columnFieldMappedToLocation.DefaultValue = "";
                this.columnFieldMappedToSubject.DefaultValue = "";
                this.columnFieldMappedtoTeacher.DefaultValue = "";
                this.columnFiledMappedToFullSessionName.DefaultValue = "";
                this.columnLinkForFullSessionName.DefaultValue = "";
                this.columnLinkForLocation.DefaultValue = "";
                this.columnLinkForSubject.DefaultValue = "";
                this.columnLinkForTeacher.DefaultValue = "";
                // The int cast keeps the boxed default an Int32, the column's own type.
                this.columnIndexOfStaffCodeColumn.DefaultValue = ((int)(0));
                this.columnIndexOfFirstSessionColumn.DefaultValue = ((int)(0));
                this.columnAcalSessionsHaveBeenMatchedToImportedSessions.DefaultValue = false;
            }

            /// <summary>
            /// NewRow calls this, so every row here is a TimetableMappingsRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new TimetableMappingsRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(TimetableMappingsRow); }
        }

        /// <summary>A row of the TimetableMappings table.</summary>
        public partial class TimetableMappingsRow : global::System.Data.DataRow {
            /// <summary>
            /// Owning table, cast once in the constructor.
            /// </summary>
            private TimetableMappingsDataTable tableTimetableMappings;

            internal TimetableMappingsRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableTimetableMappings = ((TimetableMappingsDataTable)(this.Table));
            }

            public string FileName {
                get {
                    try {
                        return ((string)(this[this.tableTimetableMappings.FileNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'FileName\' in table \'TimetableMappings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableMappings.FileNameColumn] = value; }
            }

            public string Format {
                get {
                    try {
                        return ((string)(this[this.tableTimetableMappings.FormatColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Format\' in table \'TimetableMappings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableMappings.FormatColumn] = value; }
            }

            /// <summary>
            /// LastImported has no default; reading it on a new row throws StrongTypingException
            /// and there is no null-test helper.
            /// </summary>
            public global::System.DateTime LastImported {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableTimetableMappings.LastImportedColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'LastImported\' in table \'TimetableMappings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableMappings.LastImportedColumn] = value; }
            }

            public string FieldMappedToLocation {
                get {
                    try {
                        return ((string)(this[this.tableTimetableMappings.FieldMappedToLocationColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'FieldMappedToLocation\' in table \'TimetableMappings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableMappings.FieldMappedToLocationColumn] = value; }
            }

            public string FieldMappedToSubject {
                get {
                    try {
                        return ((string)(this[this.tableTimetableMappings.FieldMappedToSubjectColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'FieldMappedToSubject\' in table \'TimetableMappings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableMappings.FieldMappedToSubjectColumn] = value; }
            }

            public string FieldMappedtoTeacher {
                get {
                    try {
                        return ((string)(this[this.tableTimetableMappings.FieldMappedtoTeacherColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'FieldMappedtoTeacher\' in table \'TimetableMappings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableMappings.FieldMappedtoTeacherColumn] = value; }
            }

            /// <summary>
            /// The property name matches the column name FiledMappedToFullSessionName as written;
            /// an empty string by default.
            /// </summary>
            public string FiledMappedToFullSessionName {
                get {
                    try {
                        return ((string)(this[this.tableTimetableMappings.FiledMappedToFullSessionNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'FiledMappedToFullSessionName\' in table \'TimetableMappings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableMappings.FiledMappedToFullSessionNameColumn] = value; }
            }

            public string LinkForFullSessionName {
                get {
                    try {
                        return ((string)(this[this.tableTimetableMappings.LinkForFullSessionNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'LinkForFullSessionName\' in table \'TimetableMappings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableMappings.LinkForFullSessionNameColumn] = value; }
            }

            public string LinkForLocation {
                get {
                    try {
                        return ((string)(this[this.tableTimetableMappings.LinkForLocationColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'LinkForLocation\' in table \'TimetableMappings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableMappings.LinkForLocationColumn] = value; }
            }

            public string LinkForSubject {
                get {
                    try {
                        return ((string)(this[this.tableTimetableMappings.LinkForSubjectColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'LinkForSubject\' in table \'TimetableMappings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableMappings.LinkForSubjectColumn] = value; }
            }

            public string LinkForTeacher {
                get {
                    try {
                        return ((string)(this[this.tableTimetableMappings.LinkForTeacherColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'LinkForTeacher\' in table \'TimetableMappings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableMappings.LinkForTeacherColumn] = value; }
            }

            /// <summary>
            /// Returns 0 on a new row from the column default; a stored DBNull throws
            /// StrongTypingException.
            /// </summary>
            public int IndexOfStaffCodeColumn {
                get {
                    try {
                        return ((int)(this[this.tableTimetableMappings.IndexOfStaffCodeColumnColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'IndexOfStaffCodeColumn\' in table \'TimetableMappings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableMappings.IndexOfStaffCodeColumnColumn] = value; }
            }

            public int IndexOfFirstSessionColumn {
                get {
                    try {
                        return ((int)(this[this.tableTimetableMappings.IndexOfFirstSessionColumnColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'IndexOfFirstSessionColumn\' in table \'TimetableMappings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableMappings.IndexOfFirstSessionColumnColumn] = value; }
            }

            /// <summary>
            /// Defaults to false, so it reads false until set; a DBNull value throws.
            /// </summary>
            public bool AcalSessionsHaveBeenMatchedToImportedSessions {
                get {
                    try {
                        return ((bool)(this[this.tableTimetableMappings.AcalSessionsHaveBeenMatchedToImportedSessionsColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'AcalSessionsHaveBeenMatchedToImportedSessions\' in table \'TimetableMappings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableMappings.AcalSessionsHaveBeenMatchedToImportedSessionsColumn] = value; }
            }
        }

        /// <summary>The Timetable table.</summary>
        [global::System.Serializable()]
        public partial class TimetableDataTable : global::System.Data.TypedTableBase<TimetableRow> {
            /// <summary>
            /// Five string columns, each defaulting to an empty string; Subject and Location also
            /// have null tests, and Subject can be set back to null.
            /// </summary>
            private global::System.Data.DataColumn columnTeacher;
            private global::System.Data.DataColumn columnSession;
            private global::System.Data.DataColumn columnSubject;
            private global::System.Data.DataColumn columnLocation;
            private global::System.Data.DataColumn columnUpdateAction;

            /// <summary>
            /// Timetable names each row element in XML.
            /// </summary>
            public TimetableDataTable() {
                this.TableName = "Timetable";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Copies table-level settings only; columns are not copied.
            /// </summary>
            internal TimetableDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// Binds the five column fields by name after deserialization.
            /// </summary>
            protected TimetableDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            public global::System.Data.DataColumn TeacherColumn { get { return this.columnTeacher; } }
            public global::System.Data.DataColumn SessionColumn { get { return this.columnSession; } }
            public global::System.Data.DataColumn SubjectColumn { get { return this.columnSubject; } }
            public global::System.Data.DataColumn LocationColumn { get { return this.columnLocation; } }
            /// <summary>
            /// UpdateAction is a string column like the rest, empty by default.
            /// </summary>
            public global::System.Data.DataColumn UpdateActionColumn { get { return this.columnUpdateAction; } }

            /// <summary>
            /// Includes rows marked Deleted.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public TimetableRow this[int index] { get { return ((TimetableRow)(this.Rows[index])); } }

            /// <summary>
            /// A row already in a table is rejected with ArgumentException.
            /// </summary>
            public void AddTimetableRow(TimetableRow row) { this.Rows.Add(row); }

            /// <summary>
            /// New rows hold empty strings in all five columns, so every getter works on them.
            /// </summary>
            public TimetableRow NewTimetableRow() { return ((TimetableRow)(this.NewRow())); }

            /// <summary>
            /// The clone's five column fields are rebound by InitVars.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                TimetableDataTable cln = ((TimetableDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new TimetableDataTable(); }

            /// <summary>
            /// Names must match InitClass and the stored XML exactly.
            /// </summary>
            internal void InitVars() {
                this.columnTeacher = base.Columns["Teacher"];
                this.columnSession = base.Columns["Session"];
                this.columnSubject = base.Columns["Subject"];
                this.columnLocation = base.Columns["Location"];
                this.columnUpdateAction = base.Columns["UpdateAction"];
            }

            /// <summary>
            /// All five columns are strings mapped as elements; defaults follow once they are
            /// added.
            /// </summary>
            private void InitClass() {
                this.columnTeacher = new global::System.Data.DataColumn("Teacher", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTeacher);
                this.columnSession = new global::System.Data.DataColumn("Session", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSession);
                this.columnSubject = new global::System.Data.DataColumn("Subject", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSubject);
                this.columnLocation = new global::System.Data.DataColumn("Location", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLocation);
                this.columnUpdateAction = new global::System.Data.DataColumn("UpdateAction", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnUpdateAction);
                // Defaults make a fresh row readable but do not stop a column being set to DBNull
                // later, as SetSubjectNull does.
                this.columnTeacher.DefaultValue = "";
                this.columnSession.DefaultValue = "";
                this.columnSubject.DefaultValue = "";
                this.columnLocation.DefaultValue = "";
                this.columnUpdateAction.DefaultValue = "";
            }

            /// <summary>
            /// NewRow calls this, so every row here is a TimetableRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new TimetableRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(TimetableRow); }
        }

        /// <summary>A row of the Timetable table.</summary>
        public partial class TimetableRow : global::System.Data.DataRow {
            /// <summary>
            /// Owning table, cast once in the constructor.
            /// </summary>
            private TimetableDataTable tableTimetable;

            internal TimetableRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableTimetable = ((TimetableDataTable)(this.Table));
            }

            /// <summary>
            /// Empty on a new row; throws StrongTypingException only if the value is DBNull.
            /// </summary>
            public string Teacher {
                get {
                    try {
                        return ((string)(this[this.tableTimetable.TeacherColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Teacher\' in table \'Timetable\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetable.TeacherColumn] = value; }
            }

            /// <summary>
            /// Same as Teacher: empty by default, throws on DBNull.
            /// </summary>
            public string Session {
                get {
                    try {
                        return ((string)(this[this.tableTimetable.SessionColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Session\' in table \'Timetable\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetable.SessionColumn] = value; }
            }

            /// <summary>
            /// After SetSubjectNull, reading Subject throws StrongTypingException; check
            /// IsSubjectNull first on such rows.
            /// </summary>
            public string Subject {
                get {
                    try {
                        return ((string)(this[this.tableTimetable.SubjectColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Subject\' in table \'Timetable\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetable.SubjectColumn] = value; }
            }

            /// <summary>
            /// Location has an IsLocationNull test but no helper that sets it to null.
            /// </summary>
            public string Location {
                get {
                    try {
                        return ((string)(this[this.tableTimetable.LocationColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Location\' in table \'Timetable\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetable.LocationColumn] = value; }
            }

            /// <summary>
            /// Empty by default; throws StrongTypingException on a DBNull value.
            /// </summary>
            public string UpdateAction {
                get {
                    try {
                        return ((string)(this[this.tableTimetable.UpdateActionColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'UpdateAction\' in table \'Timetable\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetable.UpdateActionColumn] = value; }
            }

            public bool IsSubjectNull() { return this.IsNull(this.tableTimetable.SubjectColumn); }

            /// <summary>
            /// Stores Convert.DBNull, the same value as DBNull.Value, replacing the empty default.
            /// </summary>
            public void SetSubjectNull() { this[this.tableTimetable.SubjectColumn] = global::System.Convert.DBNull; }

            public bool IsLocationNull() { return this.IsNull(this.tableTimetable.LocationColumn); }
        }

        /// <summary>The TimetableFiles table.</summary>
        [global::System.Serializable()]
        public partial class TimetableFilesDataTable : global::System.Data.TypedTableBase<TimetableFilesRow> {
            /// <summary>
            /// Two columns: a file name with no default and an Imported flag defaulting to false.
            /// </summary>
            private global::System.Data.DataColumn columnFileName;
            private global::System.Data.DataColumn columnImported;

            /// <summary>
            /// TimetableFiles names each row element in XML.
            /// </summary>
            public TimetableFilesDataTable() {
                this.TableName = "TimetableFiles";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Copies only table-level settings from the source.
            /// </summary>
            internal TimetableFilesDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// Binds the two column fields by name after deserialization.
            /// </summary>
            protected TimetableFilesDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            public global::System.Data.DataColumn FileNameColumn { get { return this.columnFileName; } }
            public global::System.Data.DataColumn ImportedColumn { get { return this.columnImported; } }

            /// <summary>
            /// Includes rows marked Deleted.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public TimetableFilesRow this[int index] { get { return ((TimetableFilesRow)(this.Rows[index])); } }

            /// <summary>
            /// A row already in a table is rejected with ArgumentException.
            /// </summary>
            public void AddTimetableFilesRow(TimetableFilesRow row) { this.Rows.Add(row); }

            /// <summary>
            /// FileName is DBNull on a new row, since only Imported has a default.
            /// </summary>
            public TimetableFilesRow NewTimetableFilesRow() { return ((TimetableFilesRow)(this.NewRow())); }

            /// <summary>
            /// InitVars rebinds the clone's two column fields.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                TimetableFilesDataTable cln = ((TimetableFilesDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new TimetableFilesDataTable(); }

            /// <summary>
            /// Names must match InitClass and the stored XML exactly.
            /// </summary>
            internal void InitVars() {
                this.columnFileName = base.Columns["FileName"];
                this.columnImported = base.Columns["Imported"];
            }

            private void InitClass() {
                this.columnFileName = new global::System.Data.DataColumn("FileName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFileName);
                this.columnImported = new global::System.Data.DataColumn("Imported", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnImported);
                // Only Imported gets a default.
                this.columnImported.DefaultValue = false;
            }

            /// <summary>
            /// NewRow calls this, so every row here is a TimetableFilesRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new TimetableFilesRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(TimetableFilesRow); }
        }

        /// <summary>A row of the TimetableFiles table.</summary>
        public partial class TimetableFilesRow : global::System.Data.DataRow {
            /// <summary>
            /// Owning table, cast once in the constructor.
            /// </summary>
            private TimetableFilesDataTable tableTimetableFiles;

            internal TimetableFilesRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableTimetableFiles = ((TimetableFilesDataTable)(this.Table));
            }

            /// <summary>
            /// Reading FileName before it is set throws StrongTypingException; there is no
            /// null-test helper for it.
            /// </summary>
            public string FileName {
                get {
                    try {
                        return ((string)(this[this.tableTimetableFiles.FileNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'FileName\' in table \'TimetableFiles\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableFiles.FileNameColumn] = value; }
            }

            /// <summary>
            /// False on a new row; a DBNull value throws StrongTypingException.
            /// </summary>
            public bool Imported {
                get {
                    try {
                        return ((bool)(this[this.tableTimetableFiles.ImportedColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Imported\' in table \'TimetableFiles\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableFiles.ImportedColumn] = value; }
            }
        }

        /// <summary>The SessionNameMappings table.</summary>
        [global::System.Serializable()]
        public partial class SessionNameMappingsDataTable : global::System.Data.TypedTableBase<SessionNameMappingsRow> {

            /// <summary>
            /// InitClass adds no columns, so a table built here starts with an empty schema.
            /// </summary>
            public SessionNameMappingsDataTable() {
                this.TableName = "SessionNameMappings";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            internal SessionNameMappingsDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// Deserialization restores whatever the serialized table held; InitVars has no column
            /// fields to bind.
            /// </summary>
            protected SessionNameMappingsDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }


            /// <summary>
            /// Includes rows marked Deleted.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public SessionNameMappingsRow this[int index] { get { return ((SessionNameMappingsRow)(this.Rows[index])); } }

            /// <summary>
            /// A row already in a table is rejected with ArgumentException.
            /// </summary>
            public void AddSessionNameMappingsRow(SessionNameMappingsRow row) { this.Rows.Add(row); }

            /// <summary>
            /// The row type has no typed column properties, so any values are reached through the
            /// DataRow indexer.
            /// </summary>
            public SessionNameMappingsRow NewSessionNameMappingsRow() { return ((SessionNameMappingsRow)(this.NewRow())); }

            /// <summary>
            /// The cast holds because CreateInstance returns this type.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                SessionNameMappingsDataTable cln = ((SessionNameMappingsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new SessionNameMappingsDataTable(); }

            internal void InitVars() {
            }

            private void InitClass() {
            }

            /// <summary>
            /// NewRow calls this, so every row here is a SessionNameMappingsRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new SessionNameMappingsRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(SessionNameMappingsRow); }
        }

        /// <summary>A row of the SessionNameMappings table.</summary>
        public partial class SessionNameMappingsRow : global::System.Data.DataRow {
            /// <summary>
            /// Owning table, cast once in the constructor.
            /// </summary>
            private SessionNameMappingsDataTable tableSessionNameMappings;

            internal SessionNameMappingsRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableSessionNameMappings = ((SessionNameMappingsDataTable)(this.Table));
            }
        }

        /// <summary>The TaskSettings table.</summary>
        [global::System.Serializable()]
        public partial class TaskSettingsDataTable : global::System.Data.TypedTableBase<TaskSettingsRow> {
            /// <summary>
            /// Twenty-one columns of strings, bools and two dates; nineteen have defaults, while
            /// UpdateFrom and UpdateTo have none.
            /// </summary>
            private global::System.Data.DataColumn columnImportFrom;
            private global::System.Data.DataColumn columnIndividualTimetables;
            private global::System.Data.DataColumn columnTermDates;
            private global::System.Data.DataColumn columnEvents;
            private global::System.Data.DataColumn columnDays;
            private global::System.Data.DataColumn columnDeploymentMethod;
            private global::System.Data.DataColumn columnMethod;
            private global::System.Data.DataColumn columnExchangeURL;
            private global::System.Data.DataColumn columnUseExchange2007;
            private global::System.Data.DataColumn columnUseTemplatesForTT;
            private global::System.Data.DataColumn columnSelectedTemplate;
            private global::System.Data.DataColumn columnSearchText;
            private global::System.Data.DataColumn columnSelectedCategory;
            private global::System.Data.DataColumn columnIgnoreCaseInSearch;
            private global::System.Data.DataColumn columnConfirmDeletions;
            private global::System.Data.DataColumn columnUpdateFrom;
            private global::System.Data.DataColumn columnUpdateTo;
            private global::System.Data.DataColumn columnMISServerName;
            private global::System.Data.DataColumn columnMISDBName;
            private global::System.Data.DataColumn columnMISUserName;
            private global::System.Data.DataColumn columnMISPassword;

            /// <summary>
            /// TaskSettings names each row element in XML.
            /// </summary>
            public TaskSettingsDataTable() {
                this.TableName = "TaskSettings";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Copies only table-level settings, not the twenty-one columns.
            /// </summary>
            internal TaskSettingsDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// Binds all twenty-one column fields by name after deserialization.
            /// </summary>
            protected TaskSettingsDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            public global::System.Data.DataColumn ImportFromColumn { get { return this.columnImportFrom; } }
            public global::System.Data.DataColumn IndividualTimetablesColumn { get { return this.columnIndividualTimetables; } }
            public global::System.Data.DataColumn TermDatesColumn { get { return this.columnTermDates; } }
            public global::System.Data.DataColumn EventsColumn { get { return this.columnEvents; } }
            public global::System.Data.DataColumn DaysColumn { get { return this.columnDays; } }
            public global::System.Data.DataColumn DeploymentMethodColumn { get { return this.columnDeploymentMethod; } }
            public global::System.Data.DataColumn MethodColumn { get { return this.columnMethod; } }
            public global::System.Data.DataColumn ExchangeURLColumn { get { return this.columnExchangeURL; } }
            public global::System.Data.DataColumn UseExchange2007Column { get { return this.columnUseExchange2007; } }
            public global::System.Data.DataColumn UseTemplatesForTTColumn { get { return this.columnUseTemplatesForTT; } }
            public global::System.Data.DataColumn SelectedTemplateColumn { get { return this.columnSelectedTemplate; } }
            public global::System.Data.DataColumn SearchTextColumn { get { return this.columnSearchText; } }
            public global::System.Data.DataColumn SelectedCategoryColumn { get { return this.columnSelectedCategory; } }
            public global::System.Data.DataColumn IgnoreCaseInSearchColumn { get { return this.columnIgnoreCaseInSearch; } }
            public global::System.Data.DataColumn ConfirmDeletionsColumn { get { return this.columnConfirmDeletions; } }
            public global::System.Data.DataColumn UpdateFromColumn { get { return this.columnUpdateFrom; } }
            /// <summary>
            /// UpdateFrom and UpdateTo are the only columns that hold DBNull on a new row.
            /// </summary>
            public global::System.Data.DataColumn UpdateToColumn { get { return this.columnUpdateTo; } }
            public global::System.Data.DataColumn MISServerNameColumn { get { return this.columnMISServerName; } }
            public global::System.Data.DataColumn MISDBNameColumn { get { return this.columnMISDBName; } }
            public global::System.Data.DataColumn MISUserNameColumn { get { return this.columnMISUserName; } }
            public global::System.Data.DataColumn MISPasswordColumn { get { return this.columnMISPassword; } }

            /// <summary>
            /// Includes rows marked Deleted.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public TaskSettingsRow this[int index] { get { return ((TaskSettingsRow)(this.Rows[index])); } }

            /// <summary>
            /// A row already in a table is rejected with ArgumentException.
            /// </summary>
            public void AddTaskSettingsRow(TaskSettingsRow row) { this.Rows.Add(row); }

            /// <summary>
            /// A new row has false in the bool columns, empty strings in the text columns and
            /// DBNull in UpdateFrom and UpdateTo.
            /// </summary>
            public TaskSettingsRow NewTaskSettingsRow() { return ((TaskSettingsRow)(this.NewRow())); }

            /// <summary>
            /// InitVars rebinds the clone's column fields.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                TaskSettingsDataTable cln = ((TaskSettingsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new TaskSettingsDataTable(); }

            /// <summary>
            /// Each name must match InitClass and the stored XML exactly, or its field stays null.
            /// </summary>
            internal void InitVars() {
                this.columnImportFrom = base.Columns["ImportFrom"];
                this.columnIndividualTimetables = base.Columns["IndividualTimetables"];
                this.columnTermDates = base.Columns["TermDates"];
                this.columnEvents = base.Columns["Events"];
                this.columnDays = base.Columns["Days"];
                this.columnDeploymentMethod = base.Columns["DeploymentMethod"];
                this.columnMethod = base.Columns["Method"];
                this.columnExchangeURL = base.Columns["ExchangeURL"];
                this.columnUseExchange2007 = base.Columns["UseExchange2007"];
                this.columnUseTemplatesForTT = base.Columns["UseTemplatesForTT"];
                this.columnSelectedTemplate = base.Columns["SelectedTemplate"];
                this.columnSearchText = base.Columns["SearchText"];
                this.columnSelectedCategory = base.Columns["SelectedCategory"];
                this.columnIgnoreCaseInSearch = base.Columns["IgnoreCaseInSearch"];
                this.columnConfirmDeletions = base.Columns["ConfirmDeletions"];
                this.columnUpdateFrom = base.Columns["UpdateFrom"];
                this.columnUpdateTo = base.Columns["UpdateTo"];
                this.columnMISServerName = base.Columns["MISServerName"];
                this.columnMISDBName = base.Columns["MISDBName"];
                this.columnMISUserName = base.Columns["MISUserName"];
                this.columnMISPassword = base.Columns["MISPassword"];
            }

            /// <summary>
            /// All columns are added first, then the defaults are assigned.
            /// </summary>
            private void InitClass() {
                this.columnImportFrom = new global::System.Data.DataColumn("ImportFrom", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnImportFrom);
                this.columnIndividualTimetables = new global::System.Data.DataColumn("IndividualTimetables", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnIndividualTimetables);
                this.columnTermDates = new global::System.Data.DataColumn("TermDates", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTermDates);
                this.columnEvents = new global::System.Data.DataColumn("Events", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEvents);
                this.columnDays = new global::System.Data.DataColumn("Days", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDays);
                this.columnDeploymentMethod = new global::System.Data.DataColumn("DeploymentMethod", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDeploymentMethod);
                this.columnMethod = new global::System.Data.DataColumn("Method", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMethod);
                this.columnExchangeURL = new global::System.Data.DataColumn("ExchangeURL", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnExchangeURL);
                this.columnUseExchange2007 = new global::System.Data.DataColumn("UseExchange2007", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnUseExchange2007);
                this.columnUseTemplatesForTT = new global::System.Data.DataColumn("UseTemplatesForTT", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnUseTemplatesForTT);
                this.columnSelectedTemplate = new global::System.Data.DataColumn("SelectedTemplate", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSelectedTemplate);
                this.columnSearchText = new global::System.Data.DataColumn("SearchText", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSearchText);
                this.columnSelectedCategory = new global::System.Data.DataColumn("SelectedCategory", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSelectedCategory);
                this.columnIgnoreCaseInSearch = new global::System.Data.DataColumn("IgnoreCaseInSearch", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnIgnoreCaseInSearch);
                this.columnConfirmDeletions = new global::System.Data.DataColumn("ConfirmDeletions", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnConfirmDeletions);
                // UpdateFrom and UpdateTo are created without defaults.
                this.columnUpdateFrom = new global::System.Data.DataColumn("UpdateFrom", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnUpdateFrom);
                this.columnUpdateTo = new global::System.Data.DataColumn("UpdateTo", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnUpdateTo);
                this.columnMISServerName = new global::System.Data.DataColumn("MISServerName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMISServerName);
                this.columnMISDBName = new global::System.Data.DataColumn("MISDBName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMISDBName);
                this.columnMISUserName = new global::System.Data.DataColumn("MISUserName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMISUserName);
                this.columnMISPassword = new global::System.Data.DataColumn("MISPassword", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMISPassword);
                // Text columns default to empty strings and bool columns to false.
                this.columnImportFrom.DefaultValue = "";
                this.columnIndividualTimetables.DefaultValue = false;
                this.columnTermDates.DefaultValue = false;
                this.columnEvents.DefaultValue = false;
                this.columnDays.DefaultValue = false;
                this.columnDeploymentMethod.DefaultValue = "";
                this.columnMethod.DefaultValue = "";
                this.columnExchangeURL.DefaultValue = "";
                this.columnUseExchange2007.DefaultValue = false;
                this.columnUseTemplatesForTT.DefaultValue = false;
                this.columnSelectedTemplate.DefaultValue = "";
                this.columnSearchText.DefaultValue = "";
                this.columnSelectedCategory.DefaultValue = "";
                this.columnIgnoreCaseInSearch.DefaultValue = false;
                this.columnConfirmDeletions.DefaultValue = false;
                this.columnMISServerName.DefaultValue = "";
                this.columnMISDBName.DefaultValue = "";
                this.columnMISUserName.DefaultValue = "";
                this.columnMISPassword.DefaultValue = "";
            }

            /// <summary>
            /// NewRow calls this, so every row here is a TaskSettingsRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new TaskSettingsRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(TaskSettingsRow); }
        }

        /// <summary>A row of the TaskSettings table.</summary>
        public partial class TaskSettingsRow : global::System.Data.DataRow {
            /// <summary>
            /// Owning table, cast once in the constructor.
            /// </summary>
            private TaskSettingsDataTable tableTaskSettings;

            internal TaskSettingsRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableTaskSettings = ((TaskSettingsDataTable)(this.Table));
            }

            /// <summary>
            /// Empty on a new row; a DBNull value throws StrongTypingException.
            /// </summary>
            public string ImportFrom {
                get {
                    try {
                        return ((string)(this[this.tableTaskSettings.ImportFromColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ImportFrom\' in table \'TaskSettings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTaskSettings.ImportFromColumn] = value; }
            }

            /// <summary>
            /// New rows default to false, but a stored DBNull, which IsIndividualTimetablesNull
            /// detects, makes this getter throw.
            /// </summary>
            public bool IndividualTimetables {
                get {
                    try {
                        return ((bool)(this[this.tableTaskSettings.IndividualTimetablesColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'IndividualTimetables\' in table \'TaskSettings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTaskSettings.IndividualTimetablesColumn] = value; }
            }

            /// <summary>
            /// False by default; throws on DBNull.
            /// </summary>
            public bool TermDates {
                get {
                    try {
                        return ((bool)(this[this.tableTaskSettings.TermDatesColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TermDates\' in table \'TaskSettings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTaskSettings.TermDatesColumn] = value; }
            }

            /// <summary>
            /// False by default; throws on DBNull.
            /// </summary>
            public bool Events {
                get {
                    try {
                        return ((bool)(this[this.tableTaskSettings.EventsColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Events\' in table \'TaskSettings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTaskSettings.EventsColumn] = value; }
            }

            /// <summary>
            /// False by default; throws on DBNull.
            /// </summary>
            public bool Days {
                get {
                    try {
                        return ((bool)(this[this.tableTaskSettings.DaysColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Days\' in table \'TaskSettings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTaskSettings.DaysColumn] = value; }
            }

            public string DeploymentMethod {
                get {
                    try {
                        return ((string)(this[this.tableTaskSettings.DeploymentMethodColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'DeploymentMethod\' in table \'TaskSettings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTaskSettings.DeploymentMethodColumn] = value; }
            }

            public string Method {
                get {
                    try {
                        return ((string)(this[this.tableTaskSettings.MethodColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Method\' in table \'TaskSettings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTaskSettings.MethodColumn] = value; }
            }

            /// <summary>
            /// Empty string by default; the value is stored and returned as is.
            /// </summary>
            public string ExchangeURL {
                get {
                    try {
                        return ((string)(this[this.tableTaskSettings.ExchangeURLColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ExchangeURL\' in table \'TaskSettings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTaskSettings.ExchangeURLColumn] = value; }
            }

            /// <summary>
            /// False by default; throws on DBNull.
            /// </summary>
            public bool UseExchange2007 {
                get {
                    try {
                        return ((bool)(this[this.tableTaskSettings.UseExchange2007Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'UseExchange2007\' in table \'TaskSettings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTaskSettings.UseExchange2007Column] = value; }
            }

            public bool UseTemplatesForTT {
                get {
                    try {
                        return ((bool)(this[this.tableTaskSettings.UseTemplatesForTTColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'UseTemplatesForTT\' in table \'TaskSettings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTaskSettings.UseTemplatesForTTColumn] = value; }
            }

            public string SelectedTemplate {
                get {
                    try {
                        return ((string)(this[this.tableTaskSettings.SelectedTemplateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'SelectedTemplate\' in table \'TaskSettings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTaskSettings.SelectedTemplateColumn] = value; }
            }

            public string SearchText {
                get {
                    try {
                        return ((string)(this[this.tableTaskSettings.SearchTextColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'SearchText\' in table \'TaskSettings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTaskSettings.SearchTextColumn] = value; }
            }

            public string SelectedCategory {
                get {
                    try {
                        return ((string)(this[this.tableTaskSettings.SelectedCategoryColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'SelectedCategory\' in table \'TaskSettings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTaskSettings.SelectedCategoryColumn] = value; }
            }

            /// <summary>
            /// False by default; throws on DBNull.
            /// </summary>
            public bool IgnoreCaseInSearch {
                get {
                    try {
                        return ((bool)(this[this.tableTaskSettings.IgnoreCaseInSearchColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'IgnoreCaseInSearch\' in table \'TaskSettings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTaskSettings.IgnoreCaseInSearchColumn] = value; }
            }

            /// <summary>
            /// False by default; throws on DBNull.
            /// </summary>
            public bool ConfirmDeletions {
                get {
                    try {
                        return ((bool)(this[this.tableTaskSettings.ConfirmDeletionsColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ConfirmDeletions\' in table \'TaskSettings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTaskSettings.ConfirmDeletionsColumn] = value; }
            }

            /// <summary>
            /// Throws StrongTypingException until a date is stored; test IsUpdateFromNull first.
            /// </summary>
            public global::System.DateTime UpdateFrom {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableTaskSettings.UpdateFromColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'UpdateFrom\' in table \'TaskSettings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTaskSettings.UpdateFromColumn] = value; }
            }

            /// <summary>
            /// Like UpdateFrom, throws until set; test IsUpdateToNull first.
            /// </summary>
            public global::System.DateTime UpdateTo {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableTaskSettings.UpdateToColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'UpdateTo\' in table \'TaskSettings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTaskSettings.UpdateToColumn] = value; }
            }

            /// <summary>
            /// Empty string by default; throws only on a DBNull value.
            /// </summary>
            public string MISServerName {
                get {
                    try {
                        return ((string)(this[this.tableTaskSettings.MISServerNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'MISServerName\' in table \'TaskSettings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTaskSettings.MISServerNameColumn] = value; }
            }

            public string MISDBName {
                get {
                    try {
                        return ((string)(this[this.tableTaskSettings.MISDBNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'MISDBName\' in table \'TaskSettings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTaskSettings.MISDBNameColumn] = value; }
            }

            public string MISUserName {
                get {
                    try {
                        return ((string)(this[this.tableTaskSettings.MISUserNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'MISUserName\' in table \'TaskSettings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTaskSettings.MISUserNameColumn] = value; }
            }

            public string MISPassword {
                get {
                    try {
                        return ((string)(this[this.tableTaskSettings.MISPasswordColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'MISPassword\' in table \'TaskSettings\' is DBNull.", e);
                    }
                }
                set { this[this.tableTaskSettings.MISPasswordColumn] = value; }
            }

            /// <summary>
            /// Tests the stored value directly, since the getter throws on null.
            /// </summary>
            public bool IsIndividualTimetablesNull() { return this.IsNull(this.tableTaskSettings.IndividualTimetablesColumn); }

            /// <summary>
            /// True on every new row, as UpdateFrom has no default.
            /// </summary>
            public bool IsUpdateFromNull() { return this.IsNull(this.tableTaskSettings.UpdateFromColumn); }

            /// <summary>
            /// True on every new row, as UpdateTo has no default.
            /// </summary>
            public bool IsUpdateToNull() { return this.IsNull(this.tableTaskSettings.UpdateToColumn); }
        }

        /// <summary>The TimetableCategories table.</summary>
        [global::System.Serializable()]
        public partial class TimetableCategoriesDataTable : global::System.Data.TypedTableBase<TimetableCategoriesRow> {
            /// <summary>
            /// Two columns: Name, the primary key, and ColourName, which defaults to an empty
            /// string.
            /// </summary>
            private global::System.Data.DataColumn columnName;
            private global::System.Data.DataColumn columnColourName;

            /// <summary>
            /// TimetableCategories names each row element in XML.
            /// </summary>
            public TimetableCategoriesDataTable() {
                this.TableName = "TimetableCategories";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Copies only table-level settings; the key constraint is not copied.
            /// </summary>
            internal TimetableCategoriesDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// Deserialization restores columns and constraints; InitVars binds the two column
            /// fields.
            /// </summary>
            protected TimetableCategoriesDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            public global::System.Data.DataColumn NameColumn { get { return this.columnName; } }
            public global::System.Data.DataColumn ColourNameColumn { get { return this.columnColourName; } }

            /// <summary>
            /// Includes rows marked Deleted.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public TimetableCategoriesRow this[int index] { get { return ((TimetableCategoriesRow)(this.Rows[index])); } }

            /// <summary>
            /// Adding a row with a null Name throws NoNullAllowedException; one whose Name already
            /// exists throws ConstraintException. With the DataSet's default case-insensitive
            /// comparison, Art and ART clash.
            /// </summary>
            public void AddTimetableCategoriesRow(TimetableCategoriesRow row) { this.Rows.Add(row); }

            /// <summary>
            /// Name has no default, so the new row needs a Name before it is added.
            /// </summary>
            public TimetableCategoriesRow NewTimetableCategoriesRow() { return ((TimetableCategoriesRow)(this.NewRow())); }

            /// <summary>
            /// The clone keeps the key constraint; InitVars rebinds its column fields.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                TimetableCategoriesDataTable cln = ((TimetableCategoriesDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new TimetableCategoriesDataTable(); }

            /// <summary>
            /// Names must match InitClass and the stored XML exactly.
            /// </summary>
            internal void InitVars() {
                this.columnName = base.Columns["Name"];
                this.columnColourName = base.Columns["ColourName"];
            }

            private void InitClass() {
                this.columnName = new global::System.Data.DataColumn("Name", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnName);
                this.columnColourName = new global::System.Data.DataColumn("ColourName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnColourName);
                // The last argument makes this constraint the primary key, which also enables
                // Rows.Find by name.
                this.Constraints.Add(new global::System.Data.UniqueConstraint("ACalMcmDatasetKey_TimetableCategories", new global::System.Data.DataColumn[] { this.columnName }, true));
                this.columnName.AllowDBNull = false;
                // Setting Unique on a column already covered by a single-column unique constraint
                // adds no second constraint.
                this.columnName.Unique = true;
                this.columnColourName.DefaultValue = "";
            }

            /// <summary>
            /// NewRow calls this, so every row here is a TimetableCategoriesRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new TimetableCategoriesRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(TimetableCategoriesRow); }
        }

        /// <summary>A row of the TimetableCategories table.</summary>
        public partial class TimetableCategoriesRow : global::System.Data.DataRow {
            /// <summary>
            /// Owning table, cast once in the constructor.
            /// </summary>
            private TimetableCategoriesDataTable tableTimetableCategories;

            internal TimetableCategoriesRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableTimetableCategories = ((TimetableCategoriesDataTable)(this.Table));
            }

            /// <summary>
            /// Rows in the table never hold a null Name, since the column rejects it; a detached
            /// new row still throws here until Name is set.
            /// </summary>
            public string Name {
                get {
                    try {
                        return ((string)(this[this.tableTimetableCategories.NameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Name\' in table \'TimetableCategories\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableCategories.NameColumn] = value; }
            }

            /// <summary>
            /// Empty on a new row; throws only on DBNull.
            /// </summary>
            public string ColourName {
                get {
                    try {
                        return ((string)(this[this.tableTimetableCategories.ColourNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ColourName\' in table \'TimetableCategories\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetableCategories.ColourNameColumn] = value; }
            }
        }

        /// <summary>The TimetableAppointments table.</summary>
        [global::System.Serializable()]
        public partial class TimetableAppointmentsDataTable : global::System.Data.TypedTableBase<TimetableAppointmentsRow> {

            /// <summary>
            /// InitClass adds no columns, as with SessionNameMappings.
            /// </summary>
            public TimetableAppointmentsDataTable() {
                this.TableName = "TimetableAppointments";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            internal TimetableAppointmentsDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// Deserialization restores the serialized table; InitVars has no column fields to
            /// bind.
            /// </summary>
            protected TimetableAppointmentsDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }


            /// <summary>
            /// Includes rows marked Deleted.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public TimetableAppointmentsRow this[int index] { get { return ((TimetableAppointmentsRow)(this.Rows[index])); } }

            /// <summary>
            /// A row already in a table is rejected with ArgumentException.
            /// </summary>
            public void AddTimetableAppointmentsRow(TimetableAppointmentsRow row) { this.Rows.Add(row); }

            /// <summary>
            /// The row has no typed column properties; any values are reached through the DataRow
            /// indexer.
            /// </summary>
            public TimetableAppointmentsRow NewTimetableAppointmentsRow() { return ((TimetableAppointmentsRow)(this.NewRow())); }

            public override global::System.Data.DataTable Clone() {
                TimetableAppointmentsDataTable cln = ((TimetableAppointmentsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new TimetableAppointmentsDataTable(); }

            internal void InitVars() {
            }

            private void InitClass() {
            }

            /// <summary>
            /// NewRow calls this, so every row here is a TimetableAppointmentsRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new TimetableAppointmentsRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(TimetableAppointmentsRow); }
        }

        /// <summary>A row of the TimetableAppointments table.</summary>
        public partial class TimetableAppointmentsRow : global::System.Data.DataRow {
            /// <summary>
            /// Owning table, cast once in the constructor.
            /// </summary>
            private TimetableAppointmentsDataTable tableTimetableAppointments;

            internal TimetableAppointmentsRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableTimetableAppointments = ((TimetableAppointmentsDataTable)(this.Table));
            }
        }

        /// <summary>The Timetable2 table.</summary>
        [global::System.Serializable()]
        public partial class Timetable2DataTable : global::System.Data.TypedTableBase<Timetable2Row> {
            /// <summary>
            /// Four string columns with no defaults plus a Processed flag defaulting to false.
            /// </summary>
            private global::System.Data.DataColumn columnTeacher;
            private global::System.Data.DataColumn columnSession;
            private global::System.Data.DataColumn columnSubject;
            private global::System.Data.DataColumn columnLocation;
            private global::System.Data.DataColumn columnProcessed;

            /// <summary>
            /// Timetable2 names each row element in XML.
            /// </summary>
            public Timetable2DataTable() {
                this.TableName = "Timetable2";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Copies only table-level settings from the source.
            /// </summary>
            internal Timetable2DataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// Binds the five column fields by name after deserialization.
            /// </summary>
            protected Timetable2DataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            public global::System.Data.DataColumn TeacherColumn { get { return this.columnTeacher; } }
            public global::System.Data.DataColumn SessionColumn { get { return this.columnSession; } }
            public global::System.Data.DataColumn SubjectColumn { get { return this.columnSubject; } }
            public global::System.Data.DataColumn LocationColumn { get { return this.columnLocation; } }
            /// <summary>
            /// Processed is the only column with a default.
            /// </summary>
            public global::System.Data.DataColumn ProcessedColumn { get { return this.columnProcessed; } }

            /// <summary>
            /// Includes rows marked Deleted.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public Timetable2Row this[int index] { get { return ((Timetable2Row)(this.Rows[index])); } }

            /// <summary>
            /// A row already in a table is rejected with ArgumentException.
            /// </summary>
            public void AddTimetable2Row(Timetable2Row row) { this.Rows.Add(row); }

            /// <summary>
            /// Only Processed has a default, so a new row's four text values are DBNull and their
            /// getters throw until set.
            /// </summary>
            public Timetable2Row NewTimetable2Row() { return ((Timetable2Row)(this.NewRow())); }

            /// <summary>
            /// InitVars rebinds the clone's column fields.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                Timetable2DataTable cln = ((Timetable2DataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new Timetable2DataTable(); }

            /// <summary>
            /// Names must match InitClass and the stored XML exactly.
            /// </summary>
            internal void InitVars() {
                this.columnTeacher = base.Columns["Teacher"];
                this.columnSession = base.Columns["Session"];
                this.columnSubject = base.Columns["Subject"];
                this.columnLocation = base.Columns["Location"];
                this.columnProcessed = base.Columns["Processed"];
            }

            private void InitClass() {
                this.columnTeacher = new global::System.Data.DataColumn("Teacher", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTeacher);
                this.columnSession = new global::System.Data.DataColumn("Session", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSession);
                this.columnSubject = new global::System.Data.DataColumn("Subject", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSubject);
                this.columnLocation = new global::System.Data.DataColumn("Location", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLocation);
                this.columnProcessed = new global::System.Data.DataColumn("Processed", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnProcessed);
                // Unlike Timetable, no empty-string defaults are set for the text columns.
                this.columnProcessed.DefaultValue = false;
            }

            /// <summary>
            /// NewRow calls this, so every row here is a Timetable2Row.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new Timetable2Row(builder); }

            protected override global::System.Type GetRowType() { return typeof(Timetable2Row); }
        }

        /// <summary>A row of the Timetable2 table.</summary>
        public partial class Timetable2Row : global::System.Data.DataRow {
            /// <summary>
            /// Owning table, cast once in the constructor.
            /// </summary>
            private Timetable2DataTable tableTimetable2;

            internal Timetable2Row(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableTimetable2 = ((Timetable2DataTable)(this.Table));
            }

            /// <summary>
            /// DBNull on a new row, so reading before setting throws StrongTypingException.
            /// </summary>
            public string Teacher {
                get {
                    try {
                        return ((string)(this[this.tableTimetable2.TeacherColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Teacher\' in table \'Timetable2\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetable2.TeacherColumn] = value; }
            }

            /// <summary>
            /// DBNull until set; throws if read before then.
            /// </summary>
            public string Session {
                get {
                    try {
                        return ((string)(this[this.tableTimetable2.SessionColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Session\' in table \'Timetable2\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetable2.SessionColumn] = value; }
            }

            /// <summary>
            /// DBNull until set or after SetSubjectNull; check IsSubjectNull first.
            /// </summary>
            public string Subject {
                get {
                    try {
                        return ((string)(this[this.tableTimetable2.SubjectColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Subject\' in table \'Timetable2\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetable2.SubjectColumn] = value; }
            }

            /// <summary>
            /// DBNull until set; IsLocationNull tests for that.
            /// </summary>
            public string Location {
                get {
                    try {
                        return ((string)(this[this.tableTimetable2.LocationColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Location\' in table \'Timetable2\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetable2.LocationColumn] = value; }
            }

            /// <summary>
            /// False by default; throws on DBNull.
            /// </summary>
            public bool Processed {
                get {
                    try {
                        return ((bool)(this[this.tableTimetable2.ProcessedColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Processed\' in table \'Timetable2\' is DBNull.", e);
                    }
                }
                set { this[this.tableTimetable2.ProcessedColumn] = value; }
            }

            public bool IsSubjectNull() { return this.IsNull(this.tableTimetable2.SubjectColumn); }

            /// <summary>
            /// Stores Convert.DBNull, after which Subject throws until set again.
            /// </summary>
            public void SetSubjectNull() { this[this.tableTimetable2.SubjectColumn] = global::System.Convert.DBNull; }

            public bool IsLocationNull() { return this.IsNull(this.tableTimetable2.LocationColumn); }
        }

        /// <summary>The YearGroupColours table.</summary>
        [global::System.Serializable()]
        public partial class YearGroupColoursDataTable : global::System.Data.TypedTableBase<YearGroupColoursRow> {
            /// <summary>
            /// Two string columns, neither with a default or constraint.
            /// </summary>
            private global::System.Data.DataColumn columnYearName;
            private global::System.Data.DataColumn columnYearColourName;

            /// <summary>
            /// YearGroupColours names each row element in XML.
            /// </summary>
            public YearGroupColoursDataTable() {
                this.TableName = "YearGroupColours";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Copies only table-level settings from the source.
            /// </summary>
            internal YearGroupColoursDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// Binds the two column fields by name after deserialization.
            /// </summary>
            protected YearGroupColoursDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            public global::System.Data.DataColumn YearNameColumn { get { return this.columnYearName; } }
            public global::System.Data.DataColumn YearColourNameColumn { get { return this.columnYearColourName; } }

            /// <summary>
            /// Includes rows marked Deleted.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public YearGroupColoursRow this[int index] { get { return ((YearGroupColoursRow)(this.Rows[index])); } }

            /// <summary>
            /// A row already in a table is rejected with ArgumentException.
            /// </summary>
            public void AddYearGroupColoursRow(YearGroupColoursRow row) { this.Rows.Add(row); }

            /// <summary>
            /// Both columns lack defaults, so neither can be read on a new row until set.
            /// </summary>
            public YearGroupColoursRow NewYearGroupColoursRow() { return ((YearGroupColoursRow)(this.NewRow())); }

            /// <summary>
            /// InitVars rebinds the clone's column fields.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                YearGroupColoursDataTable cln = ((YearGroupColoursDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new YearGroupColoursDataTable(); }

            /// <summary>
            /// Names must match InitClass and the stored XML exactly.
            /// </summary>
            internal void InitVars() {
                this.columnYearName = base.Columns["YearName"];
                this.columnYearColourName = base.Columns["YearColourName"];
            }

            /// <summary>
            /// No defaults and no constraints, so missing or repeated year names are accepted.
            /// </summary>
            private void InitClass() {
                this.columnYearName = new global::System.Data.DataColumn("YearName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnYearName);
                this.columnYearColourName = new global::System.Data.DataColumn("YearColourName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnYearColourName);
            }

            /// <summary>
            /// NewRow calls this, so every row here is a YearGroupColoursRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new YearGroupColoursRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(YearGroupColoursRow); }
        }

        /// <summary>A row of the YearGroupColours table.</summary>
        public partial class YearGroupColoursRow : global::System.Data.DataRow {
            /// <summary>
            /// Owning table, cast once in the constructor.
            /// </summary>
            private YearGroupColoursDataTable tableYearGroupColours;

            internal YearGroupColoursRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableYearGroupColours = ((YearGroupColoursDataTable)(this.Table));
            }

            /// <summary>
            /// Throws StrongTypingException while unset; there is no null-test helper.
            /// </summary>
            public string YearName {
                get {
                    try {
                        return ((string)(this[this.tableYearGroupColours.YearNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'YearName\' in table \'YearGroupColours\' is DBNull.", e);
                    }
                }
                set { this[this.tableYearGroupColours.YearNameColumn] = value; }
            }

            /// <summary>
            /// Throws StrongTypingException while unset.
            /// </summary>
            public string YearColourName {
                get {
                    try {
                        return ((string)(this[this.tableYearGroupColours.YearColourNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'YearColourName\' in table \'YearGroupColours\' is DBNull.", e);
                    }
                }
                set { this[this.tableYearGroupColours.YearColourNameColumn] = value; }
            }
        }

        /// <summary>The CommonCategories table.</summary>
        [global::System.Serializable()]
        public partial class CommonCategoriesDataTable : global::System.Data.TypedTableBase<CommonCategoriesRow> {
            /// <summary>
            /// Same layout as TimetableCategories: Name as primary key and ColourName with an empty
            /// default.
            /// </summary>
            private global::System.Data.DataColumn columnName;
            private global::System.Data.DataColumn columnColourName;

            /// <summary>
            /// CommonCategories names each row element in XML.
            /// </summary>
            public CommonCategoriesDataTable() {
                this.TableName = "CommonCategories";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Copies only table-level settings; the key constraint is not copied.
            /// </summary>
            internal CommonCategoriesDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// Binds the two column fields by name after deserialization.
            /// </summary>
            protected CommonCategoriesDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            public global::System.Data.DataColumn NameColumn { get { return this.columnName; } }
            public global::System.Data.DataColumn ColourNameColumn { get { return this.columnColourName; } }

            /// <summary>
            /// Includes rows marked Deleted.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public CommonCategoriesRow this[int index] { get { return ((CommonCategoriesRow)(this.Rows[index])); } }

            /// <summary>
            /// A null Name throws NoNullAllowedException and an existing Name, compared
            /// case-insensitively by default, throws ConstraintException.
            /// </summary>
            public void AddCommonCategoriesRow(CommonCategoriesRow row) { this.Rows.Add(row); }

            /// <summary>
            /// Name has no default and must be set before the row is added.
            /// </summary>
            public CommonCategoriesRow NewCommonCategoriesRow() { return ((CommonCategoriesRow)(this.NewRow())); }

            /// <summary>
            /// The clone keeps the key; InitVars rebinds its column fields.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                CommonCategoriesDataTable cln = ((CommonCategoriesDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new CommonCategoriesDataTable(); }

            /// <summary>
            /// Names must match InitClass and the stored XML exactly.
            /// </summary>
            internal void InitVars() {
                this.columnName = base.Columns["Name"];
                this.columnColourName = base.Columns["ColourName"];
            }

            private void InitClass() {
                this.columnName = new global::System.Data.DataColumn("Name", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnName);
                this.columnColourName = new global::System.Data.DataColumn("ColourName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnColourName);
                // This key has its own constraint name, distinct from the one on
                // TimetableCategories, and likewise makes Name the primary key.
                this.Constraints.Add(new global::System.Data.UniqueConstraint("ACalMcmDatasetKey_CommonCategories", new global::System.Data.DataColumn[] { this.columnName }, true));
                this.columnName.AllowDBNull = false;
                this.columnName.Unique = true;
                // ColourName defaults to an empty string, so only Name needs setting.
                this.columnColourName.DefaultValue = "";
            }

            /// <summary>
            /// NewRow calls this, so every row here is a CommonCategoriesRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new CommonCategoriesRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(CommonCategoriesRow); }
        }

        /// <summary>A row of the CommonCategories table.</summary>
        public partial class CommonCategoriesRow : global::System.Data.DataRow {
            /// <summary>
            /// Owning table, cast once in the constructor.
            /// </summary>
            private CommonCategoriesDataTable tableCommonCategories;

            internal CommonCategoriesRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableCommonCategories = ((CommonCategoriesDataTable)(this.Table));
            }

            /// <summary>
            /// Never null on rows in the table; a detached new row throws until Name is set.
            /// </summary>
            public string Name {
                get {
                    try {
                        return ((string)(this[this.tableCommonCategories.NameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Name\' in table \'CommonCategories\' is DBNull.", e);
                    }
                }
                set { this[this.tableCommonCategories.NameColumn] = value; }
            }

            /// <summary>
            /// Empty on a new row; throws only on DBNull.
            /// </summary>
            public string ColourName {
                get {
                    try {
                        return ((string)(this[this.tableCommonCategories.ColourNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ColourName\' in table \'CommonCategories\' is DBNull.", e);
                    }
                }
                set { this[this.tableCommonCategories.ColourNameColumn] = value; }
            }
        }

        /// <summary>The DateSettings table.</summary>
        [global::System.Serializable()]
        public partial class DateSettingsDataTable : global::System.Data.TypedTableBase<DateSettingsRow> {
            /// <summary>
            /// Four DateTime columns for a new and an old start and end.
            /// </summary>
            private global::System.Data.DataColumn columnNewStart;
            private global::System.Data.DataColumn columnOldStart;
            private global::System.Data.DataColumn columnNewEnd;
            private global::System.Data.DataColumn columnOldEnd;

            /// <summary>
            /// DateSettings names each row element in XML.
            /// </summary>
            public DateSettingsDataTable() {
                this.TableName = "DateSettings";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Copies only table-level settings from the source.
            /// </summary>
            internal DateSettingsDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// Binds the four column fields by name after deserialization.
            /// </summary>
            protected DateSettingsDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            public global::System.Data.DataColumn NewStartColumn { get { return this.columnNewStart; } }
            public global::System.Data.DataColumn OldStartColumn { get { return this.columnOldStart; } }
            public global::System.Data.DataColumn NewEndColumn { get { return this.columnNewEnd; } }
            public global::System.Data.DataColumn OldEndColumn { get { return this.columnOldEnd; } }

            /// <summary>
            /// Includes rows marked Deleted.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public DateSettingsRow this[int index] { get { return ((DateSettingsRow)(this.Rows[index])); } }

            /// <summary>
            /// A row already in a table is rejected with ArgumentException.
            /// </summary>
            public void AddDateSettingsRow(DateSettingsRow row) { this.Rows.Add(row); }

            /// <summary>
            /// Every date starts at DateTime.MinValue, so a new row's getters return MinValue
            /// rather than throwing.
            /// </summary>
            public DateSettingsRow NewDateSettingsRow() { return ((DateSettingsRow)(this.NewRow())); }

            /// <summary>
            /// InitVars rebinds the clone's four column fields.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                DateSettingsDataTable cln = ((DateSettingsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new DateSettingsDataTable(); }

            /// <summary>
            /// Names must match InitClass and the stored XML exactly.
            /// </summary>
            internal void InitVars() {
                this.columnNewStart = base.Columns["NewStart"];
                this.columnOldStart = base.Columns["OldStart"];
                this.columnNewEnd = base.Columns["NewEnd"];
                this.columnOldEnd = base.Columns["OldEnd"];
            }

            private void InitClass() {
                this.columnNewStart = new global::System.Data.DataColumn("NewStart", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNewStart);
                this.columnOldStart = new global::System.Data.DataColumn("OldStart", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnOldStart);
                this.columnNewEnd = new global::System.Data.DataColumn("NewEnd", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNewEnd);
                this.columnOldEnd = new global::System.Data.DataColumn("OldEnd", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnOldEnd);
                // All four start equal, so no new date range means New == Old.
                this.columnNewStart.DefaultValue = this.columnOldStart.DefaultValue = this.columnNewEnd.DefaultValue = this.columnOldEnd.DefaultValue = global::System.DateTime.MinValue;
            }

            /// <summary>
            /// NewRow calls this, so every row here is a DateSettingsRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new DateSettingsRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(DateSettingsRow); }
        }

        /// <summary>A row of the DateSettings table.</summary>
        public partial class DateSettingsRow : global::System.Data.DataRow {
            /// <summary>
            /// Owning table, cast once in the constructor.
            /// </summary>
            private DateSettingsDataTable tableDateSettings;

            internal DateSettingsRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableDateSettings = ((DateSettingsDataTable)(this.Table));
            }

            /// <summary>
            /// MinValue on a new row; throws StrongTypingException only if set to DBNull.
            /// </summary>
            public global::System.DateTime NewStart {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableDateSettings.NewStartColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'NewStart\' in table \'DateSettings\' is DBNull.", e);
                    }
                }
                set { this[this.tableDateSettings.NewStartColumn] = value; }
            }

            /// <summary>
            /// MinValue by default; throws only on DBNull.
            /// </summary>
            public global::System.DateTime OldStart {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableDateSettings.OldStartColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'OldStart\' in table \'DateSettings\' is DBNull.", e);
                    }
                }
                set { this[this.tableDateSettings.OldStartColumn] = value; }
            }

            /// <summary>
            /// MinValue by default; throws only on DBNull.
            /// </summary>
            public global::System.DateTime NewEnd {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableDateSettings.NewEndColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'NewEnd\' in table \'DateSettings\' is DBNull.", e);
                    }
                }
                set { this[this.tableDateSettings.NewEndColumn] = value; }
            }

            /// <summary>
            /// MinValue by default; throws only on DBNull.
            /// </summary>
            public global::System.DateTime OldEnd {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableDateSettings.OldEndColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'OldEnd\' in table \'DateSettings\' is DBNull.", e);
                    }
                }
                set { this[this.tableDateSettings.OldEndColumn] = value; }
            }
        }
    }
}
