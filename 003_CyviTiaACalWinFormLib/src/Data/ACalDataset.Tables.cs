// Tables, rows and schema set-up of ACalDataset; its logic is in ACalDataset.Designer.cs and ACalDataset.Logic.cs.
#pragma warning disable 1591
namespace CyviTia.ACalWinFormLib.Data {

    public partial class ACalDataset : global::System.Data.DataSet {
        /// <summary>
        /// The constructor builds every table and the one relation before it hooks the schema
        /// handlers, so the table and relation adds made in InitClass never reach SchemaChanged.
        /// BeginInit and EndInit bracket that set-up, so the DataSet holds back its initialisation
        /// work until all eleven tables and the relation are in place.
        /// </summary>
        public ACalDataset() {
            this.BeginInit();
            this.InitClass();
            // One handler watches both the Tables and the Relations collections. When a table or
            // relation is removed, it re-reads every cached field, so a typed property such as
            // Terms then returns null instead of a table that has left the set.
            global::System.ComponentModel.CollectionChangeEventHandler schemaChangedHandler = new global::System.ComponentModel.CollectionChangeEventHandler(this.SchemaChanged);
            base.Tables.CollectionChanged += schemaChangedHandler;
            base.Relations.CollectionChanged += schemaChangedHandler;
            this.EndInit();
        }

        /// <summary>
        /// Each typed table property returns a cached field and does not look the table up in
        /// Tables again. The fields stay correct only because InitClass, InitVars and SchemaChanged
        /// keep them in step with the collection. Browsable(false) hides the property from property
        /// grids, and Content visibility has designers write out the table's contents rather than
        /// the reference.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public YearsDataTable Years { get { return this.tableYears; } }

        /// <summary>
        /// Terms is read through TermsByStartDate, a DataView sorted on the StartDate column. Its
        /// rows also hold the StartWithWeek text that UpdateWeekNames rewrites.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public TermsDataTable Terms { get { return this.tableTerms; } }

        /// <summary>
        /// CountOfEventsInLastSelectedYear counts only rows that are not Deleted and have Include
        /// true. MarkBasicCategoriesAsNeeded keeps the Category value of every non-deleted row
        /// whose Category is not DBNull.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public EventsDataTable Events { get { return this.tableEvents; } }

        /// <summary>
        /// Sessions is the child side of FK_DayTypes_Sessions. Each row's DayTypeID must name an
        /// existing DayTypes row or be DBNull, and rows follow their day type when it is deleted or
        /// its ID changes.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public SessionsDataTable Sessions { get { return this.tableSessions; } }

        /// <summary>
        /// DayTypeIdFromName searches this table by Name, skipping Deleted rows.
        /// CountOfDayTypesAvailable returns its raw Count, which includes rows marked Deleted.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public DayTypesDataTable DayTypes { get { return this.tableDayTypes; } }

        /// <summary>
        /// Each Days row holds a WeekType text that UpdateWeekNames rewrites when a week name
        /// changes. Its DayTypeID is not tied to DayTypes by any relation.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public DaysDataTable Days { get { return this.tableDays; } }

        /// <summary>
        /// This grid maps a weekday name and a week name to a day type name. DayTypeNameForDoW
        /// scans it row by row and takes the first match.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public DaysWithDayTypesDataTable DaysWithDayTypes { get { return this.tableDaysWithDayTypes; } }

        /// <summary>
        /// CountOfTimetabledWeeksInLastSelectedYear fills this table through
        /// PopulateWeeksTableForAYear when it has no rows, and only then counts the rows whose
        /// Timetabled is true.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public WeeksDataTable Weeks { get { return this.tableWeeks; } }

        /// <summary>
        /// WordForTerm, WordForWeek and WordForDay read only row 0. With no row, or an empty value
        /// in that row, they fall back to the ACalStrings defaults.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public SettingsDataTable Settings { get { return this.tableSettings; } }

        /// <summary>
        /// AddCategoryIfMissing adds rows here and records names in categoriesNeeded.
        /// DeleteCategoriesNotNeeded then marks Deleted every row whose name was not recorded.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public CategoriesDataTable Categories { get { return this.tableCategories; } }

        /// <summary>
        /// The Appointments table defines no columns, so its rows have no typed properties.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public AppointmentsDataTable Appointments { get { return this.tableAppointments; } }

        /// <summary>
        /// DataSet.Clone copies the structure but not the rows. InitVars then binds the copy's
        /// cached table and relation fields to its own collections, so the copy's typed properties
        /// point at its own tables and not at the source's.
        /// </summary>
        public override global::System.Data.DataSet Clone() {
            ACalDataset cln = ((ACalDataset)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        /// <summary>
        /// Returning false keeps the Tables collection out of design-time serialisation, because
        /// the constructor already recreates every table.
        /// </summary>
        protected override bool ShouldSerializeTables() { return false; }

        /// <summary>
        /// Relations are likewise left out of design-time serialisation, because InitClass
        /// recreates FK_DayTypes_Sessions.
        /// </summary>
        protected override bool ShouldSerializeRelations() { return false; }

        /// <summary>
        /// This overload also refreshes each table's own column fields, which Clone and
        /// SchemaChanged both need.
        /// </summary>
        internal void InitVars() { this.InitVars(true); }

        /// <summary>
        /// With initTable false, only the dataset-level table and relation fields are re-bound, and
        /// each table's column fields stay as they were. Each table is looked up by its fixed name.
        /// The Tables indexer returns null for a missing name, so the null check skips the column
        /// refresh for a table that is absent.
        /// </summary>
        internal void InitVars(bool initTable) {
            // The cast requires that a table named "Years" be a YearsDataTable. A plain DataTable
            // under that name would make the cast throw InvalidCastException.
            this.tableYears = ((YearsDataTable)(base.Tables["Years"]));
            if ((initTable == true) && (this.tableYears != null)) { this.tableYears.InitVars(); }
            this.tableTerms = ((TermsDataTable)(base.Tables["Terms"]));
            if ((initTable == true) && (this.tableTerms != null)) { this.tableTerms.InitVars(); }
            this.tableEvents = ((EventsDataTable)(base.Tables["Events"]));
            if ((initTable == true) && (this.tableEvents != null)) { this.tableEvents.InitVars(); }
            this.tableSessions = ((SessionsDataTable)(base.Tables["Sessions"]));
            if ((initTable == true) && (this.tableSessions != null)) { this.tableSessions.InitVars(); }
            this.tableDayTypes = ((DayTypesDataTable)(base.Tables["DayTypes"]));
            if ((initTable == true) && (this.tableDayTypes != null)) { this.tableDayTypes.InitVars(); }
            this.tableDays = ((DaysDataTable)(base.Tables["Days"]));
            if ((initTable == true) && (this.tableDays != null)) { this.tableDays.InitVars(); }
            this.tableDaysWithDayTypes = ((DaysWithDayTypesDataTable)(base.Tables["DaysWithDayTypes"]));
            if ((initTable == true) && (this.tableDaysWithDayTypes != null)) { this.tableDaysWithDayTypes.InitVars(); }
            this.tableWeeks = ((WeeksDataTable)(base.Tables["Weeks"]));
            if ((initTable == true) && (this.tableWeeks != null)) { this.tableWeeks.InitVars(); }
            this.tableSettings = ((SettingsDataTable)(base.Tables["Settings"]));
            if ((initTable == true) && (this.tableSettings != null)) { this.tableSettings.InitVars(); }
            this.tableCategories = ((CategoriesDataTable)(base.Tables["Categories"]));
            if ((initTable == true) && (this.tableCategories != null)) { this.tableCategories.InitVars(); }
            this.tableAppointments = ((AppointmentsDataTable)(base.Tables["Appointments"]));
            if ((initTable == true) && (this.tableAppointments != null)) { this.tableAppointments.InitVars(); }
            // The Relations indexer returns null when no relation has this name, so the field
            // becomes null once the relation has been removed.
            this.relationFK_DayTypes_Sessions = this.Relations["FK_DayTypes_Sessions"];
        }

        /// <summary>
        /// The tables must be added before the relation, because a DataRelation can only join
        /// columns whose tables are already in this DataSet's Tables collection.
        /// </summary>
        private void InitClass() {
            this.DataSetName = "ACalDataset";
            // With EnforceConstraints true, each added or changed row is checked at once against
            // the SessionID and DayTypeID keys and the foreign key below, and a row that breaks
            // one throws instead of being stored.
            this.EnforceConstraints = true;
            this.tableYears = new YearsDataTable();
            base.Tables.Add(this.tableYears);
            this.tableTerms = new TermsDataTable();
            base.Tables.Add(this.tableTerms);
            this.tableEvents = new EventsDataTable();
            base.Tables.Add(this.tableEvents);
            this.tableSessions = new SessionsDataTable();
            base.Tables.Add(this.tableSessions);
            this.tableDayTypes = new DayTypesDataTable();
            base.Tables.Add(this.tableDayTypes);
            this.tableDays = new DaysDataTable();
            base.Tables.Add(this.tableDays);
            this.tableDaysWithDayTypes = new DaysWithDayTypesDataTable();
            base.Tables.Add(this.tableDaysWithDayTypes);
            this.tableWeeks = new WeeksDataTable();
            base.Tables.Add(this.tableWeeks);
            this.tableSettings = new SettingsDataTable();
            base.Tables.Add(this.tableSettings);
            this.tableCategories = new CategoriesDataTable();
            base.Tables.Add(this.tableCategories);
            this.tableAppointments = new AppointmentsDataTable();
            base.Tables.Add(this.tableAppointments);
            // With createConstraints true, the relation puts a ForeignKeyConstraint on
            // Sessions.DayTypeID. It reuses the existing unique key on DayTypes.DayTypeID as the
            // parent key instead of adding a second one. A Sessions row whose DayTypeID matches no
            // day type is then rejected, while a DBNull DayTypeID is allowed.
            this.relationFK_DayTypes_Sessions = new global::System.Data.DataRelation("FK_DayTypes_Sessions", new global::System.Data.DataColumn[] { this.tableDayTypes.DayTypeIDColumn }, new global::System.Data.DataColumn[] { this.tableSessions.DayTypeIDColumn }, true);
            this.Relations.Add(this.relationFK_DayTypes_Sessions);
            // Cascade delete: deleting the DayTypes row with DayTypeID 3 also deletes every
            // Sessions row whose DayTypeID is 3.
            this.relationFK_DayTypes_Sessions.ChildKeyConstraint.DeleteRule = global::System.Data.Rule.Cascade;
            // Cascade update: changing a day type's DayTypeID from 3 to 7 rewrites the DayTypeID
            // of its Sessions rows to 7, so none of them is left orphaned.
            this.relationFK_DayTypes_Sessions.ChildKeyConstraint.UpdateRule = global::System.Data.Rule.Cascade;
        }

        /// <summary>
        /// Only removals re-bind the fields. A table that is removed and then added back under the
        /// same name leaves its typed property null until InitVars runs again.
        /// </summary>
        private void SchemaChanged(object sender, global::System.ComponentModel.CollectionChangeEventArgs e) {
            if ((e.Action == global::System.ComponentModel.CollectionChangeAction.Remove)) { this.InitVars(); }
        }

        /// <summary>Schema for XmlSerializer: the dataset's own schema, any content.</summary>
        public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedDataSetSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
            // A whole ACalDataset, with all its tables, is built on each call only to read its
            // namespace and schema.
            ACalDataset ds = new ACalDataset();
            global::System.Xml.Schema.XmlSchemaComplexType type = new global::System.Xml.Schema.XmlSchemaComplexType();
            global::System.Xml.Schema.XmlSchemaSequence sequence = new global::System.Xml.Schema.XmlSchemaSequence();
            // The xs:any particle in the dataset's namespace lets the element hold the dataset's
            // XML, whose shape is described by the schema added to the set below.
            global::System.Xml.Schema.XmlSchemaAny any = new global::System.Xml.Schema.XmlSchemaAny();
            any.Namespace = ds.Namespace;
            sequence.Items.Add(any);
            type.Particle = sequence;
            global::System.Xml.Schema.XmlSchema dsSchema = ds.GetSchemaSerializable();
            // The schema is added only when no schema with its target namespace is already in the
            // set, so repeated calls with the same set add it once.
            if (!xs.Contains(dsSchema.TargetNamespace)) { xs.Add(dsSchema); }
            return type;
        }

        /// <summary>The Years table.</summary>
        [global::System.Serializable()]
        public partial class YearsDataTable : global::System.Data.TypedTableBase<YearsRow> {
            /// <summary>
            /// Each field caches one DataColumn. InitClass creates the columns, and InitVars
            /// re-reads them by name after cloning or deserialising. The typed row properties reach
            /// their values only through these fields.
            /// </summary>
            private global::System.Data.DataColumn columnYearName;
            private global::System.Data.DataColumn columnYearStartDate;
            private global::System.Data.DataColumn columnDayCountCycle;
            private global::System.Data.DataColumn columnDaysInCycle;
            private global::System.Data.DataColumn columnTwoWeekTimeTable;
            /// <summary>
            /// WeekAname and WeekBname hold the week names that Terms.StartWithWeek,
            /// DaysWithDayTypes.WeekType, Weeks.WeekType and Days.WeekType store as text. Setting a
            /// new name here does not change those rows; UpdateWeekNames does that when given the
            /// old and new names.
            /// </summary>
            private global::System.Data.DataColumn columnWeekAname;
            private global::System.Data.DataColumn columnWeekBname;
            private global::System.Data.DataColumn columnWeekStartDoW;
            /// <summary>
            /// The seven weekday flags all default to false, so a new Years row has no weekday
            /// ticked until a caller sets one.
            /// </summary>
            private global::System.Data.DataColumn columnSundaysTimeTabled;
            private global::System.Data.DataColumn columnMondaysTimeTabled;
            private global::System.Data.DataColumn columnTuesdaysTimeTabled;
            private global::System.Data.DataColumn columnWednesdaysTimeTabled;
            private global::System.Data.DataColumn columnThursdaysTimeTabled;
            private global::System.Data.DataColumn columnFridaysTimeTabled;
            private global::System.Data.DataColumn columnSaturdaysTimeTabled;

            /// <summary>
            /// The table name is set before InitClass, and it has to stay "Years", because the
            /// dataset's InitVars finds the table by that name.
            /// </summary>
            public YearsDataTable() {
                this.TableName = "Years";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// This constructor copies only table-level settings: name, prefix and capacity, plus
            /// case sensitivity, locale and namespace where they differ from the owning DataSet's.
            /// It copies no columns or rows. The source table must belong to a DataSet, because
            /// that DataSet's settings are read.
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
            /// The base constructor rebuilds columns and rows from the serialised stream. InitClass
            /// does not run on this path, so InitVars has to bind the column fields by name.
            /// </summary>
            protected YearsDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            /// <summary>
            /// These accessors expose the cached columns, for example for IsNull tests on a row or
            /// for DataView sorting, as the Logic methods do with the other tables.
            /// </summary>
            public global::System.Data.DataColumn YearNameColumn { get { return this.columnYearName; } }
            public global::System.Data.DataColumn YearStartDateColumn { get { return this.columnYearStartDate; } }
            public global::System.Data.DataColumn DayCountCycleColumn { get { return this.columnDayCountCycle; } }
            public global::System.Data.DataColumn DaysInCycleColumn { get { return this.columnDaysInCycle; } }
            public global::System.Data.DataColumn TwoWeekTimeTableColumn { get { return this.columnTwoWeekTimeTable; } }
            public global::System.Data.DataColumn WeekAnameColumn { get { return this.columnWeekAname; } }
            public global::System.Data.DataColumn WeekBnameColumn { get { return this.columnWeekBname; } }
            public global::System.Data.DataColumn WeekStartDoWColumn { get { return this.columnWeekStartDoW; } }
            public global::System.Data.DataColumn SundaysTimeTabledColumn { get { return this.columnSundaysTimeTabled; } }
            public global::System.Data.DataColumn MondaysTimeTabledColumn { get { return this.columnMondaysTimeTabled; } }
            public global::System.Data.DataColumn TuesdaysTimeTabledColumn { get { return this.columnTuesdaysTimeTabled; } }
            public global::System.Data.DataColumn WednesdaysTimeTabledColumn { get { return this.columnWednesdaysTimeTabled; } }
            public global::System.Data.DataColumn ThursdaysTimeTabledColumn { get { return this.columnThursdaysTimeTabled; } }
            public global::System.Data.DataColumn FridaysTimeTabledColumn { get { return this.columnFridaysTimeTabled; } }
            public global::System.Data.DataColumn SaturdaysTimeTabledColumn { get { return this.columnSaturdaysTimeTabled; } }

            /// <summary>
            /// Count is Rows.Count, which still includes rows marked Deleted until AcceptChanges.
            /// Reading a typed property of such a row throws DeletedRowInaccessibleException, so
            /// loops over the indexer check RowState first, as the Logic methods do.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            /// <summary>
            /// The indexer looks up a row by its position in Rows, not by any key. An index outside
            /// 0 to Count minus 1 throws.
            /// </summary>
            public YearsRow this[int index] { get { return ((YearsRow)(this.Rows[index])); } }

            /// <summary>
            /// The row joins the table only here, and the table's constraints are checked at this
            /// point. A row that already belongs to a table, or that came from another table, is
            /// rejected with an exception.
            /// </summary>
            public void AddYearsRow(YearsRow row) { this.Rows.Add(row); }

            /// <summary>
            /// The new row is detached and already carries the column defaults. WeekAname is "A",
            /// WeekBname "B", DaysInCycle 0, WeekStartDoW 1 and every bool column false. YearName
            /// and YearStartDate stay DBNull until they are set.
            /// </summary>
            public YearsRow NewYearsRow() { return ((YearsRow)(this.NewRow())); }

            /// <summary>
            /// The cloned table gets its column fields re-bound to its own columns. Without that,
            /// the typed accessors of the copy would still point at this table's columns.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                YearsDataTable cln = ((YearsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            /// <summary>
            /// DataTable's cloning and copying create the new instance through this method, which
            /// is why the casts to YearsDataTable in Clone succeed.
            /// </summary>
            protected override global::System.Data.DataTable CreateInstance() { return new YearsDataTable(); }

            /// <summary>
            /// A column that is missing from Columns leaves its field null, and the typed getters
            /// and setters that use that field then fail.
            /// </summary>
            internal void InitVars() {
                this.columnYearName = base.Columns["YearName"];
                this.columnYearStartDate = base.Columns["YearStartDate"];
                this.columnDayCountCycle = base.Columns["DayCountCycle"];
                this.columnDaysInCycle = base.Columns["DaysInCycle"];
                this.columnTwoWeekTimeTable = base.Columns["TwoWeekTimeTable"];
                this.columnWeekAname = base.Columns["WeekAname"];
                this.columnWeekBname = base.Columns["WeekBname"];
                this.columnWeekStartDoW = base.Columns["WeekStartDoW"];
                this.columnSundaysTimeTabled = base.Columns["SundaysTimeTabled"];
                this.columnMondaysTimeTabled = base.Columns["MondaysTimeTabled"];
                this.columnTuesdaysTimeTabled = base.Columns["TuesdaysTimeTabled"];
                this.columnWednesdaysTimeTabled = base.Columns["WednesdaysTimeTabled"];
                this.columnThursdaysTimeTabled = base.Columns["ThursdaysTimeTabled"];
                this.columnFridaysTimeTabled = base.Columns["FridaysTimeTabled"];
                this.columnSaturdaysTimeTabled = base.Columns["SaturdaysTimeTabled"];
            }

            /// <summary>
            /// The column names created here must match the names InitVars looks up. Each column
            /// uses MappingType.Element, so ReadXml and WriteXml treat it as a child element of the
            /// row.
            /// </summary>
            private void InitClass() {
                this.columnYearName = new global::System.Data.DataColumn("YearName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnYearName);
                this.columnYearStartDate = new global::System.Data.DataColumn("YearStartDate", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnYearStartDate);
                this.columnDayCountCycle = new global::System.Data.DataColumn("DayCountCycle", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDayCountCycle);
                this.columnDaysInCycle = new global::System.Data.DataColumn("DaysInCycle", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDaysInCycle);
                this.columnTwoWeekTimeTable = new global::System.Data.DataColumn("TwoWeekTimeTable", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTwoWeekTimeTable);
                this.columnWeekAname = new global::System.Data.DataColumn("WeekAname", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnWeekAname);
                this.columnWeekBname = new global::System.Data.DataColumn("WeekBname", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnWeekBname);
                this.columnWeekStartDoW = new global::System.Data.DataColumn("WeekStartDoW", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnWeekStartDoW);
                this.columnSundaysTimeTabled = new global::System.Data.DataColumn("SundaysTimeTabled", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSundaysTimeTabled);
                this.columnMondaysTimeTabled = new global::System.Data.DataColumn("MondaysTimeTabled", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMondaysTimeTabled);
                this.columnTuesdaysTimeTabled = new global::System.Data.DataColumn("TuesdaysTimeTabled", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTuesdaysTimeTabled);
                this.columnWednesdaysTimeTabled = new global::System.Data.DataColumn("WednesdaysTimeTabled", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnWednesdaysTimeTabled);
                this.columnThursdaysTimeTabled = new global::System.Data.DataColumn("ThursdaysTimeTabled", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnThursdaysTimeTabled);
                this.columnFridaysTimeTabled = new global::System.Data.DataColumn("FridaysTimeTabled", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFridaysTimeTabled);
                this.columnSaturdaysTimeTabled = new global::System.Data.DataColumn("SaturdaysTimeTabled", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSaturdaysTimeTabled);
                // The defaults are set after the columns are added, and they apply to every row
                // NewYearsRow creates from then on. Existing rows are not changed.
                this.columnDayCountCycle.DefaultValue = false;
                this.columnDaysInCycle.DefaultValue = ((int)(0));
                this.columnTwoWeekTimeTable.DefaultValue = false;
                this.columnWeekStartDoW.DefaultValue = ((int)(1));
                this.columnWeekAname.DefaultValue = "A";
                this.columnWeekBname.DefaultValue = "B";
                this.columnSundaysTimeTabled.DefaultValue = false;
                this.columnMondaysTimeTabled.DefaultValue = false;
                this.columnTuesdaysTimeTabled.DefaultValue = false;
                this.columnWednesdaysTimeTabled.DefaultValue = false;
                this.columnThursdaysTimeTabled.DefaultValue = false;
                this.columnFridaysTimeTabled.DefaultValue = false;
                this.columnSaturdaysTimeTabled.DefaultValue = false;
            }

            /// <summary>
            /// This override makes NewRow build a YearsRow, so the casts in NewYearsRow and in the
            /// indexer succeed.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new YearsRow(builder); }

            /// <summary>
            /// GetRowType reports YearsRow as this table's row type.
            /// </summary>
            protected override global::System.Type GetRowType() { return typeof(YearsRow); }
        }

        /// <summary>A row of the Years table.</summary>
        public partial class YearsRow : global::System.Data.DataRow {
            /// <summary>
            /// The typed table is cached once, because a DataRow belongs to the same table for its
            /// whole life.
            /// </summary>
            private YearsDataTable tableYears;

            /// <summary>
            /// The cast of Table to YearsDataTable succeeds because rows of this type are only
            /// built by YearsDataTable.NewRowFromBuilder.
            /// </summary>
            internal YearsRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableYears = ((YearsDataTable)(this.Table));
            }

            /// <summary>
            /// Casting DBNull to string throws InvalidCastException, which is turned into a
            /// StrongTypingException that names the column. Years rows have no IsNull helpers, so
            /// callers test with IsNull(Years.YearNameColumn) first.
            /// </summary>
            public string YearName {
                get {
                    try {
                        return ((string)(this[this.tableYears.YearNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'YearName\' in table \'Years\' is DBNull.", e);
                    }
                }
                set { this[this.tableYears.YearNameColumn] = value; }
            }

            /// <summary>
            /// StartDateForCurrentYear returns this value from LastSelectedYear or from Years[0].
            /// It throws if that row's date is DBNull, and Years[0] throws when the table is empty.
            /// </summary>
            public global::System.DateTime YearStartDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableYears.YearStartDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'YearStartDate\' in table \'Years\' is DBNull.", e);
                    }
                }
                set { this[this.tableYears.YearStartDateColumn] = value; }
            }

            /// <summary>
            /// DayCountCycle defaults to false. Like the other bool getters here, it throws
            /// StrongTypingException only if the value has been set to DBNull.
            /// </summary>
            public bool DayCountCycle {
                get {
                    try {
                        return ((bool)(this[this.tableYears.DayCountCycleColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'DayCountCycle\' in table \'Years\' is DBNull.", e);
                    }
                }
                set { this[this.tableYears.DayCountCycleColumn] = value; }
            }

            /// <summary>
            /// DaysInCycle defaults to 0 in a new row.
            /// </summary>
            public int DaysInCycle {
                get {
                    try {
                        return ((int)(this[this.tableYears.DaysInCycleColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'DaysInCycle\' in table \'Years\' is DBNull.", e);
                    }
                }
                set { this[this.tableYears.DaysInCycleColumn] = value; }
            }

            /// <summary>
            /// TwoWeekTimeTable starts false in new rows.
            /// </summary>
            public bool TwoWeekTimeTable {
                get {
                    try {
                        return ((bool)(this[this.tableYears.TwoWeekTimeTableColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TwoWeekTimeTable\' in table \'Years\' is DBNull.", e);
                    }
                }
                set { this[this.tableYears.TwoWeekTimeTableColumn] = value; }
            }

            /// <summary>
            /// A new row reads "A" here without anything being set, because of the column default.
            /// </summary>
            public string WeekAname {
                get {
                    try {
                        return ((string)(this[this.tableYears.WeekAnameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'WeekAname\' in table \'Years\' is DBNull.", e);
                    }
                }
                set { this[this.tableYears.WeekAnameColumn] = value; }
            }

            /// <summary>
            /// A new row reads "B" here without anything being set, because of the column default.
            /// </summary>
            public string WeekBname {
                get {
                    try {
                        return ((string)(this[this.tableYears.WeekBnameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'WeekBname\' in table \'Years\' is DBNull.", e);
                    }
                }
                set { this[this.tableYears.WeekBnameColumn] = value; }
            }

            /// <summary>
            /// WeekStartDoW holds an int, 1 by default. The getter casts the stored value straight
            /// to int.
            /// </summary>
            public int WeekStartDoW {
                get {
                    try {
                        return ((int)(this[this.tableYears.WeekStartDoWColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'WeekStartDoW\' in table \'Years\' is DBNull.", e);
                    }
                }
                set { this[this.tableYears.WeekStartDoWColumn] = value; }
            }

            /// <summary>
            /// This is the first of seven per-weekday flags. Each getter casts the stored bool and
            /// throws StrongTypingException only on DBNull.
            /// </summary>
            public bool SundaysTimeTabled {
                get {
                    try {
                        return ((bool)(this[this.tableYears.SundaysTimeTabledColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'SundaysTimeTabled\' in table \'Years\' is DBNull.", e);
                    }
                }
                set { this[this.tableYears.SundaysTimeTabledColumn] = value; }
            }

            /// <summary>
            /// MondaysTimeTabled defaults to false, like the other weekday flags.
            /// </summary>
            public bool MondaysTimeTabled {
                get {
                    try {
                        return ((bool)(this[this.tableYears.MondaysTimeTabledColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'MondaysTimeTabled\' in table \'Years\' is DBNull.", e);
                    }
                }
                set { this[this.tableYears.MondaysTimeTabledColumn] = value; }
            }

            /// <summary>
            /// TuesdaysTimeTabled defaults to false.
            /// </summary>
            public bool TuesdaysTimeTabled {
                get {
                    try {
                        return ((bool)(this[this.tableYears.TuesdaysTimeTabledColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TuesdaysTimeTabled\' in table \'Years\' is DBNull.", e);
                    }
                }
                set { this[this.tableYears.TuesdaysTimeTabledColumn] = value; }
            }

            /// <summary>
            /// WednesdaysTimeTabled defaults to false.
            /// </summary>
            public bool WednesdaysTimeTabled {
                get {
                    try {
                        return ((bool)(this[this.tableYears.WednesdaysTimeTabledColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'WednesdaysTimeTabled\' in table \'Years\' is DBNull.", e);
                    }
                }
                set { this[this.tableYears.WednesdaysTimeTabledColumn] = value; }
            }

            /// <summary>
            /// ThursdaysTimeTabled defaults to false.
            /// </summary>
            public bool ThursdaysTimeTabled {
                get {
                    try {
                        return ((bool)(this[this.tableYears.ThursdaysTimeTabledColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ThursdaysTimeTabled\' in table \'Years\' is DBNull.", e);
                    }
                }
                set { this[this.tableYears.ThursdaysTimeTabledColumn] = value; }
            }

            /// <summary>
            /// FridaysTimeTabled defaults to false.
            /// </summary>
            public bool FridaysTimeTabled {
                get {
                    try {
                        return ((bool)(this[this.tableYears.FridaysTimeTabledColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'FridaysTimeTabled\' in table \'Years\' is DBNull.", e);
                    }
                }
                set { this[this.tableYears.FridaysTimeTabledColumn] = value; }
            }

            /// <summary>
            /// SaturdaysTimeTabled defaults to false.
            /// </summary>
            public bool SaturdaysTimeTabled {
                get {
                    try {
                        return ((bool)(this[this.tableYears.SaturdaysTimeTabledColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'SaturdaysTimeTabled\' in table \'Years\' is DBNull.", e);
                    }
                }
                set { this[this.tableYears.SaturdaysTimeTabledColumn] = value; }
            }
        }

        /// <summary>The Terms table.</summary>
        [global::System.Serializable()]
        public partial class TermsDataTable : global::System.Data.TypedTableBase<TermsRow> {
            /// <summary>
            /// These fields cache the eight Terms columns. StartDate and EndDate also appear as
            /// string literals in the Logic methods, which read the values from DataRowViews.
            /// </summary>
            private global::System.Data.DataColumn columnName;
            private global::System.Data.DataColumn columnStartDate;
            private global::System.Data.DataColumn columnEndDate;
            private global::System.Data.DataColumn columnTimetabled;
            private global::System.Data.DataColumn columnWeekNumbering;
            private global::System.Data.DataColumn columnRestartNumbering;
            private global::System.Data.DataColumn columnStartWithWeek;
            private global::System.Data.DataColumn columnStartWithDay;

            /// <summary>
            /// The table name "Terms" must stay as it is, because the dataset's InitVars looks the
            /// table up by that name.
            /// </summary>
            public TermsDataTable() {
                this.TableName = "Terms";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Only table-level settings are copied, as for the other tables, and the source table
            /// must belong to a DataSet.
            /// </summary>
            internal TermsDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// After the base constructor rebuilds the schema and rows, InitVars binds the column
            /// fields by name.
            /// </summary>
            protected TermsDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            /// <summary>
            /// NameColumn is cached like the other column accessors.
            /// </summary>
            public global::System.Data.DataColumn NameColumn { get { return this.columnName; } }
            public global::System.Data.DataColumn StartDateColumn { get { return this.columnStartDate; } }
            public global::System.Data.DataColumn EndDateColumn { get { return this.columnEndDate; } }
            public global::System.Data.DataColumn TimetabledColumn { get { return this.columnTimetabled; } }
            public global::System.Data.DataColumn WeekNumberingColumn { get { return this.columnWeekNumbering; } }
            public global::System.Data.DataColumn RestartNumberingColumn { get { return this.columnRestartNumbering; } }
            /// <summary>
            /// UpdateWeekNames uses StartWithWeekColumn to skip rows whose StartWithWeek is DBNull
            /// before it compares the text.
            /// </summary>
            public global::System.Data.DataColumn StartWithWeekColumn { get { return this.columnStartWithWeek; } }
            public global::System.Data.DataColumn StartWithDayColumn { get { return this.columnStartWithDay; } }

            /// <summary>
            /// Count includes rows marked Deleted. The Terms loops in the Logic methods read Name,
            /// StartDate and EndDate without checking RowState.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            /// <summary>
            /// The indexer returns the row at a position in Rows, in insertion order and not in
            /// start-date order. Sorted access goes through TermsByStartDate.
            /// </summary>
            public TermsRow this[int index] { get { return ((TermsRow)(this.Rows[index])); } }

            /// <summary>
            /// Adding a term does not change any row in Weeks or Days.
            /// </summary>
            public void AddTermsRow(TermsRow row) { this.Rows.Add(row); }

            /// <summary>
            /// The new row starts with Timetabled true, WeekNumbering true, RestartNumbering false,
            /// StartWithWeek "" and StartWithDay 1. Name, StartDate and EndDate stay DBNull.
            /// </summary>
            public TermsRow NewTermsRow() { return ((TermsRow)(this.NewRow())); }

            /// <summary>
            /// The clone gets its column fields re-bound to its own columns.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                TermsDataTable cln = ((TermsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            /// <summary>
            /// Cloning creates the new instance through this method, so the cast in Clone holds.
            /// </summary>
            protected override global::System.Data.DataTable CreateInstance() { return new TermsDataTable(); }

            /// <summary>
            /// Each column is looked up by the same name that InitClass gives it.
            /// </summary>
            internal void InitVars() {
                this.columnName = base.Columns["Name"];
                this.columnStartDate = base.Columns["StartDate"];
                this.columnEndDate = base.Columns["EndDate"];
                this.columnTimetabled = base.Columns["Timetabled"];
                this.columnWeekNumbering = base.Columns["WeekNumbering"];
                this.columnRestartNumbering = base.Columns["RestartNumbering"];
                this.columnStartWithWeek = base.Columns["StartWithWeek"];
                this.columnStartWithDay = base.Columns["StartWithDay"];
            }

            /// <summary>
            /// The column names here are the ones the Logic methods use as string keys: "Name",
            /// "StartDate" and "EndDate".
            /// </summary>
            private void InitClass() {
                this.columnName = new global::System.Data.DataColumn("Name", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnName);
                this.columnStartDate = new global::System.Data.DataColumn("StartDate", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStartDate);
                this.columnEndDate = new global::System.Data.DataColumn("EndDate", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEndDate);
                this.columnTimetabled = new global::System.Data.DataColumn("Timetabled", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTimetabled);
                this.columnWeekNumbering = new global::System.Data.DataColumn("WeekNumbering", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnWeekNumbering);
                this.columnRestartNumbering = new global::System.Data.DataColumn("RestartNumbering", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRestartNumbering);
                this.columnStartWithWeek = new global::System.Data.DataColumn("StartWithWeek", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStartWithWeek);
                this.columnStartWithDay = new global::System.Data.DataColumn("StartWithDay", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStartWithDay);
                // Timetabled defaults to true, so a new term counts as timetabled unless a caller
                // clears it.
                this.columnTimetabled.DefaultValue = true;
                this.columnWeekNumbering.DefaultValue = true;
                this.columnRestartNumbering.DefaultValue = false;
                // StartWithWeek defaults to "", and UpdateWeekNames never rewrites that value,
                // because it returns early when oldName is empty. A rename from "A" to "X"
                // therefore changes only rows holding exactly "A".
                this.columnStartWithWeek.DefaultValue = "";
                // StartWithDay defaults to 1 in new rows.
                this.columnStartWithDay.DefaultValue = ((int)(1));
            }

            /// <summary>
            /// This override makes NewRow return a TermsRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new TermsRow(builder); }

            /// <summary>
            /// GetRowType reports TermsRow as this table's row type.
            /// </summary>
            protected override global::System.Type GetRowType() { return typeof(TermsRow); }
        }

        /// <summary>A row of the Terms table.</summary>
        public partial class TermsRow : global::System.Data.DataRow {
            /// <summary>
            /// The typed table is cached so that each getter reaches its column through a property.
            /// </summary>
            private TermsDataTable tableTerms;

            /// <summary>
            /// The cast to TermsDataTable holds because only TermsDataTable.NewRowFromBuilder
            /// builds rows of this type.
            /// </summary>
            internal TermsRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableTerms = ((TermsDataTable)(this.Table));
            }

            /// <summary>
            /// TermFromName calls Trim on the Name of each row it reaches, so a row with a DBNull
            /// Name makes the look-up throw unless a match comes first. Both sides are trimmed, so
            /// " Autumn " matches a row named "Autumn".
            /// </summary>
            public string Name {
                get {
                    try {
                        return ((string)(this[this.tableTerms.NameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Name\' in table \'Terms\' is DBNull.", e);
                    }
                }
                set { this[this.tableTerms.NameColumn] = value; }
            }

            /// <summary>
            /// TermNameFromStartDate compares only the Date parts, so a start stored with a time of
            /// day still matches a date-only argument on the same day. The first matching row in
            /// Rows order wins.
            /// </summary>
            public global::System.DateTime StartDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableTerms.StartDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StartDate\' in table \'Terms\' is DBNull.", e);
                    }
                }
                set { this[this.tableTerms.StartDateColumn] = value; }
            }

            /// <summary>
            /// RemainingTermNames keeps a term while EndDate is at or after DateTime.Today, so a
            /// term ending at midnight today still counts as remaining. LastTermEndDate returns the
            /// EndDate of the term with the latest StartDate, not the latest EndDate.
            /// </summary>
            public global::System.DateTime EndDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableTerms.EndDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'EndDate\' in table \'Terms\' is DBNull.", e);
                    }
                }
                set { this[this.tableTerms.EndDateColumn] = value; }
            }

            /// <summary>
            /// Timetabled is the one Terms column with IsNull and SetNull helpers. After
            /// SetTimetabledNull, this getter throws StrongTypingException.
            /// </summary>
            public bool Timetabled {
                get {
                    try {
                        return ((bool)(this[this.tableTerms.TimetabledColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Timetabled\' in table \'Terms\' is DBNull.", e);
                    }
                }
                set { this[this.tableTerms.TimetabledColumn] = value; }
            }

            /// <summary>
            /// WeekNumbering defaults to true.
            /// </summary>
            public bool WeekNumbering {
                get {
                    try {
                        return ((bool)(this[this.tableTerms.WeekNumberingColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'WeekNumbering\' in table \'Terms\' is DBNull.", e);
                    }
                }
                set { this[this.tableTerms.WeekNumberingColumn] = value; }
            }

            /// <summary>
            /// RestartNumbering defaults to false.
            /// </summary>
            public bool RestartNumbering {
                get {
                    try {
                        return ((bool)(this[this.tableTerms.RestartNumberingColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'RestartNumbering\' in table \'Terms\' is DBNull.", e);
                    }
                }
                set { this[this.tableTerms.RestartNumberingColumn] = value; }
            }

            /// <summary>
            /// UpdateWeekNames compares and rewrites this text when a week is renamed.
            /// </summary>
            public string StartWithWeek {
                get {
                    try {
                        return ((string)(this[this.tableTerms.StartWithWeekColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StartWithWeek\' in table \'Terms\' is DBNull.", e);
                    }
                }
                set { this[this.tableTerms.StartWithWeekColumn] = value; }
            }

            /// <summary>
            /// StartWithDay holds an int that defaults to 1.
            /// </summary>
            public int StartWithDay {
                get {
                    try {
                        return ((int)(this[this.tableTerms.StartWithDayColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StartWithDay\' in table \'Terms\' is DBNull.", e);
                    }
                }
                set { this[this.tableTerms.StartWithDayColumn] = value; }
            }

            /// <summary>
            /// IsTimetabledNull lets callers test for DBNull before reading Timetabled, whose
            /// getter would throw on it.
            /// </summary>
            public bool IsTimetabledNull() { return this.IsNull(this.tableTerms.TimetabledColumn); }

            /// <summary>
            /// This stores DBNull. The row keeps it until a bool is assigned again.
            /// </summary>
            public void SetTimetabledNull() { this[this.tableTerms.TimetabledColumn] = global::System.Convert.DBNull; }
        }

        /// <summary>The Events table.</summary>
        [global::System.Serializable()]
        public partial class EventsDataTable : global::System.Data.TypedTableBase<EventsRow> {
            /// <summary>
            /// These fields cache the eleven Events columns. Start/End and StartTime/EndTime are
            /// separate DateTime columns.
            /// </summary>
            private global::System.Data.DataColumn columnSubject;
            private global::System.Data.DataColumn columnStart;
            private global::System.Data.DataColumn columnEnd;
            private global::System.Data.DataColumn columnAllDay;
            private global::System.Data.DataColumn columnStartTime;
            private global::System.Data.DataColumn columnEndTime;
            private global::System.Data.DataColumn columnCategory;
            private global::System.Data.DataColumn columnBody;
            private global::System.Data.DataColumn columnLocation;
            private global::System.Data.DataColumn columnToBeDeleted;
            private global::System.Data.DataColumn columnInclude;

            /// <summary>
            /// The table name "Events" must stay as it is, because the dataset's InitVars looks the
            /// table up by that name.
            /// </summary>
            public EventsDataTable() {
                this.TableName = "Events";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Only table-level settings are copied, and the source table must belong to a DataSet.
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
            /// After base deserialisation, InitVars binds the column fields by name.
            /// </summary>
            protected EventsDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            /// <summary>
            /// SubjectColumn is cached like the other column accessors.
            /// </summary>
            public global::System.Data.DataColumn SubjectColumn { get { return this.columnSubject; } }
            public global::System.Data.DataColumn StartColumn { get { return this.columnStart; } }
            public global::System.Data.DataColumn EndColumn { get { return this.columnEnd; } }
            public global::System.Data.DataColumn AllDayColumn { get { return this.columnAllDay; } }
            public global::System.Data.DataColumn StartTimeColumn { get { return this.columnStartTime; } }
            public global::System.Data.DataColumn EndTimeColumn { get { return this.columnEndTime; } }
            /// <summary>
            /// MarkBasicCategoriesAsNeeded uses CategoryColumn to skip events whose category is
            /// DBNull.
            /// </summary>
            public global::System.Data.DataColumn CategoryColumn { get { return this.columnCategory; } }
            public global::System.Data.DataColumn BodyColumn { get { return this.columnBody; } }
            public global::System.Data.DataColumn LocationColumn { get { return this.columnLocation; } }
            public global::System.Data.DataColumn ToBeDeletedColumn { get { return this.columnToBeDeleted; } }
            public global::System.Data.DataColumn IncludeColumn { get { return this.columnInclude; } }

            /// <summary>
            /// Count includes Deleted rows, which is why CountOfEventsInLastSelectedYear checks
            /// RowState before reading Include.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            /// <summary>
            /// The indexer gives positional access in Rows order.
            /// </summary>
            public EventsRow this[int index] { get { return ((EventsRow)(this.Rows[index])); } }

            /// <summary>
            /// Each added event counts in CountOfEventsInLastSelectedYear as long as Include stays
            /// true.
            /// </summary>
            public void AddEventsRow(EventsRow row) { this.Rows.Add(row); }

            /// <summary>
            /// The new row starts with AllDay false, ToBeDeleted false, Include true, and Category,
            /// Body and Location "". Subject, Start, End, StartTime and EndTime stay DBNull.
            /// </summary>
            public EventsRow NewEventsRow() { return ((EventsRow)(this.NewRow())); }

            /// <summary>
            /// The clone gets its column fields re-bound to its own columns.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                EventsDataTable cln = ((EventsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            /// <summary>
            /// Cloning creates the new instance through this method, so the cast in Clone holds.
            /// </summary>
            protected override global::System.Data.DataTable CreateInstance() { return new EventsDataTable(); }

            /// <summary>
            /// Each column is looked up by the name InitClass gives it.
            /// </summary>
            internal void InitVars() {
                this.columnSubject = base.Columns["Subject"];
                this.columnStart = base.Columns["Start"];
                this.columnEnd = base.Columns["End"];
                this.columnAllDay = base.Columns["AllDay"];
                this.columnStartTime = base.Columns["StartTime"];
                this.columnEndTime = base.Columns["EndTime"];
                this.columnCategory = base.Columns["Category"];
                this.columnBody = base.Columns["Body"];
                this.columnLocation = base.Columns["Location"];
                this.columnToBeDeleted = base.Columns["ToBeDeleted"];
                this.columnInclude = base.Columns["Include"];
            }

            /// <summary>
            /// Every column is an element column, and none has an expression or a constraint.
            /// </summary>
            private void InitClass() {
                this.columnSubject = new global::System.Data.DataColumn("Subject", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSubject);
                this.columnStart = new global::System.Data.DataColumn("Start", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStart);
                this.columnEnd = new global::System.Data.DataColumn("End", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEnd);
                this.columnAllDay = new global::System.Data.DataColumn("AllDay", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAllDay);
                this.columnStartTime = new global::System.Data.DataColumn("StartTime", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStartTime);
                this.columnEndTime = new global::System.Data.DataColumn("EndTime", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEndTime);
                this.columnCategory = new global::System.Data.DataColumn("Category", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCategory);
                this.columnBody = new global::System.Data.DataColumn("Body", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBody);
                this.columnLocation = new global::System.Data.DataColumn("Location", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLocation);
                this.columnToBeDeleted = new global::System.Data.DataColumn("ToBeDeleted", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnToBeDeleted);
                this.columnInclude = new global::System.Data.DataColumn("Include", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnInclude);
                // Include defaults to true, so a new event counts in
                // CountOfEventsInLastSelectedYear unless it is unticked.
                this.columnAllDay.DefaultValue = false;
                this.columnToBeDeleted.DefaultValue = false;
                this.columnInclude.DefaultValue = true;
                // Category defaults to "" and not DBNull, so MarkBasicCategoriesAsNeeded adds ""
                // to categoriesNeeded for any event whose category was never set.
                this.columnCategory.DefaultValue = "";
                this.columnBody.DefaultValue = "";
                this.columnLocation.DefaultValue = "";
            }

            /// <summary>
            /// This override makes NewRow return an EventsRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new EventsRow(builder); }

            /// <summary>
            /// GetRowType reports EventsRow as this table's row type.
            /// </summary>
            protected override global::System.Type GetRowType() { return typeof(EventsRow); }
        }

        /// <summary>A row of the Events table.</summary>
        public partial class EventsRow : global::System.Data.DataRow {
            /// <summary>
            /// The typed table is cached so that each getter reaches its column through a property.
            /// </summary>
            private EventsDataTable tableEvents;

            /// <summary>
            /// The cast to EventsDataTable holds because only EventsDataTable.NewRowFromBuilder
            /// builds rows of this type.
            /// </summary>
            internal EventsRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableEvents = ((EventsDataTable)(this.Table));
            }

            /// <summary>
            /// Subject has no default, so this getter throws StrongTypingException until it is set.
            /// IsSubjectNull lets callers test first.
            /// </summary>
            public string Subject {
                get {
                    try {
                        return ((string)(this[this.tableEvents.SubjectColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Subject\' in table \'Events\' is DBNull.", e);
                    }
                }
                set { this[this.tableEvents.SubjectColumn] = value; }
            }

            /// <summary>
            /// Start can be tested with IsStartNull. End has no such helper.
            /// </summary>
            public global::System.DateTime Start {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableEvents.StartColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Start\' in table \'Events\' is DBNull.", e);
                    }
                }
                set { this[this.tableEvents.StartColumn] = value; }
            }

            /// <summary>
            /// There is no null helper for End, so callers test it with IsNull(Events.EndColumn).
            /// </summary>
            public global::System.DateTime End {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableEvents.EndColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'End\' in table \'Events\' is DBNull.", e);
                    }
                }
                set { this[this.tableEvents.EndColumn] = value; }
            }

            /// <summary>
            /// AllDay defaults to false.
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
            /// StartTime is a DateTime column separate from Start, with no default.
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

            /// <summary>
            /// EndTime is a DateTime column separate from End, with no default.
            /// </summary>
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

            /// <summary>
            /// MarkBasicCategoriesAsNeeded reads this value only after an IsNull check, and only
            /// for rows that are not Deleted.
            /// </summary>
            public string Category {
                get {
                    try {
                        return ((string)(this[this.tableEvents.CategoryColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Category\' in table \'Events\' is DBNull.", e);
                    }
                }
                set { this[this.tableEvents.CategoryColumn] = value; }
            }

            /// <summary>
            /// Body defaults to "".
            /// </summary>
            public string Body {
                get {
                    try {
                        return ((string)(this[this.tableEvents.BodyColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Body\' in table \'Events\' is DBNull.", e);
                    }
                }
                set { this[this.tableEvents.BodyColumn] = value; }
            }

            /// <summary>
            /// Location defaults to "".
            /// </summary>
            public string Location {
                get {
                    try {
                        return ((string)(this[this.tableEvents.LocationColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Location\' in table \'Events\' is DBNull.", e);
                    }
                }
                set { this[this.tableEvents.LocationColumn] = value; }
            }

            /// <summary>
            /// ToBeDeleted defaults to false. It is a plain column, and setting it does not delete
            /// the row.
            /// </summary>
            public bool ToBeDeleted {
                get {
                    try {
                        return ((bool)(this[this.tableEvents.ToBeDeletedColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ToBeDeleted\' in table \'Events\' is DBNull.", e);
                    }
                }
                set { this[this.tableEvents.ToBeDeletedColumn] = value; }
            }

            /// <summary>
            /// Include defaults to true. CountOfEventsInLastSelectedYear counts a row only while
            /// Include is true.
            /// </summary>
            public bool Include {
                get {
                    try {
                        return ((bool)(this[this.tableEvents.IncludeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Include\' in table \'Events\' is DBNull.", e);
                    }
                }
                set { this[this.tableEvents.IncludeColumn] = value; }
            }

            /// <summary>
            /// IsSubjectNull tests for DBNull, which reading Subject would turn into a
            /// StrongTypingException.
            /// </summary>
            public bool IsSubjectNull() { return this.IsNull(this.tableEvents.SubjectColumn); }

            /// <summary>
            /// This stores DBNull in Subject.
            /// </summary>
            public void SetSubjectNull() { this[this.tableEvents.SubjectColumn] = global::System.Convert.DBNull; }

            /// <summary>
            /// IsStartNull tests Start for DBNull before the getter is used.
            /// </summary>
            public bool IsStartNull() { return this.IsNull(this.tableEvents.StartColumn); }

            /// <summary>
            /// This stores DBNull in Start.
            /// </summary>
            public void SetStartNull() { this[this.tableEvents.StartColumn] = global::System.Convert.DBNull; }

            /// <summary>
            /// Body has a default of "", so it is DBNull only after SetBodyNull or a load that
            /// leaves it out.
            /// </summary>
            public bool IsBodyNull() { return this.IsNull(this.tableEvents.BodyColumn); }

            /// <summary>
            /// This stores DBNull in Body.
            /// </summary>
            public void SetBodyNull() { this[this.tableEvents.BodyColumn] = global::System.Convert.DBNull; }

            /// <summary>
            /// Only a null test exists for Location. There is no matching setter.
            /// </summary>
            public bool IsLocationNull() { return this.IsNull(this.tableEvents.LocationColumn); }
        }

        /// <summary>The Sessions table.</summary>
        [global::System.Serializable()]
        public partial class SessionsDataTable : global::System.Data.TypedTableBase<SessionsRow> {
            /// <summary>
            /// These fields cache the six Sessions columns. SessionID is the key, and DayTypeID is
            /// the child column of FK_DayTypes_Sessions.
            /// </summary>
            private global::System.Data.DataColumn columnSessionID;
            private global::System.Data.DataColumn columnDayTypeID;
            private global::System.Data.DataColumn columnStartTime;
            private global::System.Data.DataColumn columnEndTime;
            private global::System.Data.DataColumn columnName;
            private global::System.Data.DataColumn columnTimetabled;

            /// <summary>
            /// The table name "Sessions" must stay as it is, because the dataset's InitVars and the
            /// relation depend on finding this table.
            /// </summary>
            public SessionsDataTable() {
                this.TableName = "Sessions";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Only table-level settings are copied, and the source table must belong to a DataSet.
            /// </summary>
            internal SessionsDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// After base deserialisation, InitVars binds the column fields by name.
            /// </summary>
            protected SessionsDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            /// <summary>
            /// SessionIDColumn is cached like the other column accessors.
            /// </summary>
            public global::System.Data.DataColumn SessionIDColumn { get { return this.columnSessionID; } }
            /// <summary>
            /// The relation in the dataset's InitClass uses DayTypeIDColumn as its child column.
            /// </summary>
            public global::System.Data.DataColumn DayTypeIDColumn { get { return this.columnDayTypeID; } }
            public global::System.Data.DataColumn StartTimeColumn { get { return this.columnStartTime; } }
            public global::System.Data.DataColumn EndTimeColumn { get { return this.columnEndTime; } }
            public global::System.Data.DataColumn NameColumn { get { return this.columnName; } }
            public global::System.Data.DataColumn TimetabledColumn { get { return this.columnTimetabled; } }

            /// <summary>
            /// Count includes rows marked Deleted, for example rows deleted by a cascade from
            /// DayTypes that have not yet been accepted.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            /// <summary>
            /// The indexer gives positional access in Rows order, not by SessionID.
            /// </summary>
            public SessionsRow this[int index] { get { return ((SessionsRow)(this.Rows[index])); } }

            /// <summary>
            /// The unique key on SessionID and the foreign key to DayTypes are both checked when a
            /// row is added here.
            /// </summary>
            public void AddSessionsRow(SessionsRow row) { this.Rows.Add(row); }

            /// <summary>
            /// NewRow takes the next SessionID from the auto-increment counter, so the first three
            /// new rows get 1, 2 and 3. Timetabled starts true.
            /// </summary>
            public SessionsRow NewSessionsRow() { return ((SessionsRow)(this.NewRow())); }

            /// <summary>
            /// The clone gets its column fields re-bound to its own columns.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                SessionsDataTable cln = ((SessionsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            /// <summary>
            /// Cloning creates the new instance through this method, so the cast in Clone holds.
            /// </summary>
            protected override global::System.Data.DataTable CreateInstance() { return new SessionsDataTable(); }

            /// <summary>
            /// Each column is looked up by the name InitClass gives it.
            /// </summary>
            internal void InitVars() {
                this.columnSessionID = base.Columns["SessionID"];
                this.columnDayTypeID = base.Columns["DayTypeID"];
                this.columnStartTime = base.Columns["StartTime"];
                this.columnEndTime = base.Columns["EndTime"];
                this.columnName = base.Columns["Name"];
                this.columnTimetabled = base.Columns["Timetabled"];
            }

            /// <summary>
            /// The key constraint and the auto-increment settings are applied after the columns
            /// exist, because both refer to columnSessionID.
            /// </summary>
            private void InitClass() {
                this.columnSessionID = new global::System.Data.DataColumn("SessionID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSessionID);
                this.columnDayTypeID = new global::System.Data.DataColumn("DayTypeID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDayTypeID);
                this.columnStartTime = new global::System.Data.DataColumn("StartTime", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStartTime);
                this.columnEndTime = new global::System.Data.DataColumn("EndTime", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEndTime);
                this.columnName = new global::System.Data.DataColumn("Name", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnName);
                this.columnTimetabled = new global::System.Data.DataColumn("Timetabled", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTimetabled);
                // The true argument makes this unique constraint the table's primary key, so rows
                // can be found by SessionID and two rows with the same ID are rejected.
                this.Constraints.Add(new global::System.Data.UniqueConstraint("ACalDatasetKey_Sessions", new global::System.Data.DataColumn[] { this.columnSessionID }, true));
                // SessionID counts up from 1 in steps of 1. Each row from NewSessionsRow takes the
                // next value, so IDs need no manual assignment.
                this.columnSessionID.AutoIncrement = true;
                this.columnSessionID.AutoIncrementSeed = 1;
                this.columnSessionID.AutoIncrementStep = 1;
                // SessionID can never be DBNull, so every row carries an ID.
                this.columnSessionID.AllowDBNull = false;
                this.columnSessionID.Unique = true;
                // Timetabled defaults to true for new sessions.
                this.columnTimetabled.DefaultValue = true;
            }

            /// <summary>
            /// This override makes NewRow return a SessionsRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new SessionsRow(builder); }

            /// <summary>
            /// GetRowType reports SessionsRow as this table's row type.
            /// </summary>
            protected override global::System.Type GetRowType() { return typeof(SessionsRow); }
        }

        /// <summary>A row of the Sessions table.</summary>
        public partial class SessionsRow : global::System.Data.DataRow {
            /// <summary>
            /// The typed table is cached so that each getter reaches its column through a property.
            /// </summary>
            private SessionsDataTable tableSessions;

            /// <summary>
            /// The cast to SessionsDataTable holds because only SessionsDataTable.NewRowFromBuilder
            /// builds rows of this type.
            /// </summary>
            internal SessionsRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableSessions = ((SessionsDataTable)(this.Table));
            }

            /// <summary>
            /// SessionID never throws on DBNull, because the column disallows it. Setting it to a
            /// value another row already has throws.
            /// </summary>
            public int SessionID {
                get {
                    try {
                        return ((int)(this[this.tableSessions.SessionIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'SessionID\' in table \'Sessions\' is DBNull.", e);
                    }
                }
                set { this[this.tableSessions.SessionIDColumn] = value; }
            }

            /// <summary>
            /// With constraints enforced, a value assigned here must match an existing
            /// DayTypes.DayTypeID, or the set throws.
            /// </summary>
            public int DayTypeID {
                get {
                    try {
                        return ((int)(this[this.tableSessions.DayTypeIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'DayTypeID\' in table \'Sessions\' is DBNull.", e);
                    }
                }
                set { this[this.tableSessions.DayTypeIDColumn] = value; }
            }

            /// <summary>
            /// StartTime is a DateTime column with no default.
            /// </summary>
            public global::System.DateTime StartTime {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableSessions.StartTimeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StartTime\' in table \'Sessions\' is DBNull.", e);
                    }
                }
                set { this[this.tableSessions.StartTimeColumn] = value; }
            }

            /// <summary>
            /// EndTime is a DateTime column with no default.
            /// </summary>
            public global::System.DateTime EndTime {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableSessions.EndTimeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'EndTime\' in table \'Sessions\' is DBNull.", e);
                    }
                }
                set { this[this.tableSessions.EndTimeColumn] = value; }
            }

            /// <summary>
            /// Name has no default, so this getter throws StrongTypingException until it is set.
            /// </summary>
            public string Name {
                get {
                    try {
                        return ((string)(this[this.tableSessions.NameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Name\' in table \'Sessions\' is DBNull.", e);
                    }
                }
                set { this[this.tableSessions.NameColumn] = value; }
            }

            /// <summary>
            /// Timetabled defaults to true. After SetTimetabledNull, this getter throws.
            /// </summary>
            public bool Timetabled {
                get {
                    try {
                        return ((bool)(this[this.tableSessions.TimetabledColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Timetabled\' in table \'Sessions\' is DBNull.", e);
                    }
                }
                set { this[this.tableSessions.TimetabledColumn] = value; }
            }

            /// <summary>
            /// IsTimetabledNull lets callers test for DBNull before reading Timetabled.
            /// </summary>
            public bool IsTimetabledNull() { return this.IsNull(this.tableSessions.TimetabledColumn); }

            /// <summary>
            /// This stores DBNull in Timetabled.
            /// </summary>
            public void SetTimetabledNull() { this[this.tableSessions.TimetabledColumn] = global::System.Convert.DBNull; }
        }

        /// <summary>The DayTypes table.</summary>
        [global::System.Serializable()]
        public partial class DayTypesDataTable : global::System.Data.TypedTableBase<DayTypesRow> {
            /// <summary>
            /// These fields cache the two DayTypes columns. DayTypeID is the parent key of
            /// FK_DayTypes_Sessions.
            /// </summary>
            private global::System.Data.DataColumn columnDayTypeID;
            private global::System.Data.DataColumn columnName;

            /// <summary>
            /// The table name "DayTypes" must stay as it is, because the dataset's InitVars looks
            /// the table up by that name.
            /// </summary>
            public DayTypesDataTable() {
                this.TableName = "DayTypes";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Only table-level settings are copied, and the source table must belong to a DataSet.
            /// </summary>
            internal DayTypesDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// After base deserialisation, InitVars binds the column fields by name.
            /// </summary>
            protected DayTypesDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            /// <summary>
            /// The relation in the dataset's InitClass uses DayTypeIDColumn as its parent column.
            /// </summary>
            public global::System.Data.DataColumn DayTypeIDColumn { get { return this.columnDayTypeID; } }
            public global::System.Data.DataColumn NameColumn { get { return this.columnName; } }

            /// <summary>
            /// Count includes rows marked Deleted, and CountOfDayTypesAvailable returns this value
            /// unchanged.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            /// <summary>
            /// The indexer gives positional access in Rows order, not by DayTypeID.
            /// </summary>
            public DayTypesRow this[int index] { get { return ((DayTypesRow)(this.Rows[index])); } }

            /// <summary>
            /// Adding a row here creates no Sessions rows. Sessions rows only point at a day type
            /// through DayTypeID.
            /// </summary>
            public void AddDayTypesRow(DayTypesRow row) { this.Rows.Add(row); }

            /// <summary>
            /// NewRow takes the next DayTypeID from the auto-increment counter, so the first new
            /// rows get 1, 2 and so on. Name starts DBNull.
            /// </summary>
            public DayTypesRow NewDayTypesRow() { return ((DayTypesRow)(this.NewRow())); }

            /// <summary>
            /// The clone gets its column fields re-bound to its own columns.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                DayTypesDataTable cln = ((DayTypesDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            /// <summary>
            /// Cloning creates the new instance through this method, so the cast in Clone holds.
            /// </summary>
            protected override global::System.Data.DataTable CreateInstance() { return new DayTypesDataTable(); }

            /// <summary>
            /// Each column is looked up by the name InitClass gives it.
            /// </summary>
            internal void InitVars() {
                this.columnDayTypeID = base.Columns["DayTypeID"];
                this.columnName = base.Columns["Name"];
            }

            /// <summary>
            /// The key and auto-increment settings follow the column adds, because they refer to
            /// columnDayTypeID.
            /// </summary>
            private void InitClass() {
                this.columnDayTypeID = new global::System.Data.DataColumn("DayTypeID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDayTypeID);
                this.columnName = new global::System.Data.DataColumn("Name", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnName);
                // The primary key on DayTypeID is also the parent key the dataset's relation
                // reuses, so removing it would break FK_DayTypes_Sessions.
                this.Constraints.Add(new global::System.Data.UniqueConstraint("ACalDatasetKey_DayTypes", new global::System.Data.DataColumn[] { this.columnDayTypeID }, true));
                // DayTypeID counts up from 1 in steps of 1, and each new day type takes the next
                // number.
                this.columnDayTypeID.AutoIncrement = true;
                this.columnDayTypeID.AutoIncrementSeed = 1;
                this.columnDayTypeID.AutoIncrementStep = 1;
                // DayTypeID can never be DBNull, so every day type can act as a parent for
                // Sessions.
                this.columnDayTypeID.AllowDBNull = false;
                this.columnDayTypeID.Unique = true;
            }

            /// <summary>
            /// This override makes NewRow return a DayTypesRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new DayTypesRow(builder); }

            /// <summary>
            /// GetRowType reports DayTypesRow as this table's row type.
            /// </summary>
            protected override global::System.Type GetRowType() { return typeof(DayTypesRow); }
        }

        /// <summary>A row of the DayTypes table.</summary>
        public partial class DayTypesRow : global::System.Data.DataRow {
            /// <summary>
            /// The typed table is cached so that each getter reaches its column through a property.
            /// </summary>
            private DayTypesDataTable tableDayTypes;

            /// <summary>
            /// The cast to DayTypesDataTable holds because only DayTypesDataTable.NewRowFromBuilder
            /// builds rows of this type.
            /// </summary>
            internal DayTypesRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableDayTypes = ((DayTypesDataTable)(this.Table));
            }

            /// <summary>
            /// Changing this value cascades to the Sessions rows that carry the old ID.
            /// </summary>
            public int DayTypeID {
                get {
                    try {
                        return ((int)(this[this.tableDayTypes.DayTypeIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'DayTypeID\' in table \'DayTypes\' is DBNull.", e);
                    }
                }
                set { this[this.tableDayTypes.DayTypeIDColumn] = value; }
            }

            /// <summary>
            /// DayTypeIdFromName compares Name on each non-deleted row until it finds a match, so a
            /// DBNull Name met before the match makes it throw. With duplicate names, the first in
            /// Rows order wins. When nothing matches, the method returns NormalDayIdFromYear.
            /// </summary>
            public string Name {
                get {
                    try {
                        return ((string)(this[this.tableDayTypes.NameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Name\' in table \'DayTypes\' is DBNull.", e);
                    }
                }
                set { this[this.tableDayTypes.NameColumn] = value; }
            }
        }

        /// <summary>The Days table.</summary>
        [global::System.Serializable()]
        public partial class DaysDataTable : global::System.Data.TypedTableBase<DaysRow> {
            /// <summary>
            /// These fields cache the four Days columns. DayTypeID here has no relation to
            /// DayTypes.
            /// </summary>
            private global::System.Data.DataColumn columnDate;
            private global::System.Data.DataColumn columnWeekType;
            private global::System.Data.DataColumn columnCycleDay;
            private global::System.Data.DataColumn columnDayTypeID;

            /// <summary>
            /// The table name "Days" must stay as it is, because the dataset's InitVars looks the
            /// table up by that name.
            /// </summary>
            public DaysDataTable() {
                this.TableName = "Days";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Only table-level settings are copied, and the source table must belong to a DataSet.
            /// </summary>
            internal DaysDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// After base deserialisation, InitVars binds the column fields by name.
            /// </summary>
            protected DaysDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            /// <summary>
            /// DateColumn is cached like the other column accessors.
            /// </summary>
            public global::System.Data.DataColumn DateColumn { get { return this.columnDate; } }
            /// <summary>
            /// UpdateWeekNames uses WeekTypeColumn to skip rows whose WeekType is DBNull.
            /// </summary>
            public global::System.Data.DataColumn WeekTypeColumn { get { return this.columnWeekType; } }
            public global::System.Data.DataColumn CycleDayColumn { get { return this.columnCycleDay; } }
            public global::System.Data.DataColumn DayTypeIDColumn { get { return this.columnDayTypeID; } }

            /// <summary>
            /// Count includes rows marked Deleted. The Days loop in UpdateWeekNames does not check
            /// RowState.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            /// <summary>
            /// The indexer gives positional access in Rows order.
            /// </summary>
            public DaysRow this[int index] { get { return ((DaysRow)(this.Rows[index])); } }

            /// <summary>
            /// Days rows are checked against no key or foreign key when they are added.
            /// </summary>
            public void AddDaysRow(DaysRow row) { this.Rows.Add(row); }

            /// <summary>
            /// The new row starts with CycleDay 0. Date, WeekType and DayTypeID stay DBNull.
            /// </summary>
            public DaysRow NewDaysRow() { return ((DaysRow)(this.NewRow())); }

            /// <summary>
            /// The clone gets its column fields re-bound to its own columns.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                DaysDataTable cln = ((DaysDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            /// <summary>
            /// Cloning creates the new instance through this method, so the cast in Clone holds.
            /// </summary>
            protected override global::System.Data.DataTable CreateInstance() { return new DaysDataTable(); }

            /// <summary>
            /// Each column is looked up by the name InitClass gives it.
            /// </summary>
            internal void InitVars() {
                this.columnDate = base.Columns["Date"];
                this.columnWeekType = base.Columns["WeekType"];
                this.columnCycleDay = base.Columns["CycleDay"];
                this.columnDayTypeID = base.Columns["DayTypeID"];
            }

            /// <summary>
            /// The table has no key, so two rows with the same Date can both be stored.
            /// </summary>
            private void InitClass() {
                this.columnDate = new global::System.Data.DataColumn("Date", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDate);
                this.columnWeekType = new global::System.Data.DataColumn("WeekType", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnWeekType);
                this.columnCycleDay = new global::System.Data.DataColumn("CycleDay", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCycleDay);
                this.columnDayTypeID = new global::System.Data.DataColumn("DayTypeID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDayTypeID);
                // CycleDay defaults to 0 in new rows.
                this.columnCycleDay.DefaultValue = ((int)(0));
            }

            /// <summary>
            /// This override makes NewRow return a DaysRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new DaysRow(builder); }

            /// <summary>
            /// GetRowType reports DaysRow as this table's row type.
            /// </summary>
            protected override global::System.Type GetRowType() { return typeof(DaysRow); }
        }

        /// <summary>A row of the Days table.</summary>
        public partial class DaysRow : global::System.Data.DataRow {
            /// <summary>
            /// The typed table is cached so that each getter reaches its column through a property.
            /// </summary>
            private DaysDataTable tableDays;

            /// <summary>
            /// The cast to DaysDataTable holds because only DaysDataTable.NewRowFromBuilder builds
            /// rows of this type.
            /// </summary>
            internal DaysRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableDays = ((DaysDataTable)(this.Table));
            }

            /// <summary>
            /// Date has no default, so this getter throws StrongTypingException until it is set.
            /// </summary>
            public global::System.DateTime Date {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableDays.DateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Date\' in table \'Days\' is DBNull.", e);
                    }
                }
                set { this[this.tableDays.DateColumn] = value; }
            }

            /// <summary>
            /// UpdateWeekNames rewrites this text when a week name changes, after an IsNull check
            /// on the column.
            /// </summary>
            public string WeekType {
                get {
                    try {
                        return ((string)(this[this.tableDays.WeekTypeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'WeekType\' in table \'Days\' is DBNull.", e);
                    }
                }
                set { this[this.tableDays.WeekTypeColumn] = value; }
            }

            /// <summary>
            /// CycleDay defaults to 0.
            /// </summary>
            public int CycleDay {
                get {
                    try {
                        return ((int)(this[this.tableDays.CycleDayColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CycleDay\' in table \'Days\' is DBNull.", e);
                    }
                }
                set { this[this.tableDays.CycleDayColumn] = value; }
            }

            /// <summary>
            /// Nothing ties this value to DayTypes. Deleting a day type cascades to Sessions but
            /// leaves any Days row that holds its ID unchanged.
            /// </summary>
            public int DayTypeID {
                get {
                    try {
                        return ((int)(this[this.tableDays.DayTypeIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'DayTypeID\' in table \'Days\' is DBNull.", e);
                    }
                }
                set { this[this.tableDays.DayTypeIDColumn] = value; }
            }
        }

        /// <summary>The DaysWithDayTypes table.</summary>
        [global::System.Serializable()]
        public partial class DaysWithDayTypesDataTable : global::System.Data.TypedTableBase<DaysWithDayTypesRow> {
            /// <summary>
            /// These fields cache the four columns of the Types of day grid. No key or relation is
            /// defined on this table.
            /// </summary>
            private global::System.Data.DataColumn columnDayOfWeekName;
            private global::System.Data.DataColumn columnCycleDay;
            private global::System.Data.DataColumn columnWeekType;
            private global::System.Data.DataColumn columnDayType;

            /// <summary>
            /// The table name "DaysWithDayTypes" must stay as it is, because the dataset's InitVars
            /// looks the table up by that name.
            /// </summary>
            public DaysWithDayTypesDataTable() {
                this.TableName = "DaysWithDayTypes";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Only table-level settings are copied, and the source table must belong to a DataSet.
            /// </summary>
            internal DaysWithDayTypesDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// After base deserialisation, InitVars binds the column fields by name.
            /// </summary>
            protected DaysWithDayTypesDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            /// <summary>
            /// DayOfWeekNameColumn is cached like the other column accessors.
            /// </summary>
            public global::System.Data.DataColumn DayOfWeekNameColumn { get { return this.columnDayOfWeekName; } }
            public global::System.Data.DataColumn CycleDayColumn { get { return this.columnCycleDay; } }
            /// <summary>
            /// DayTypeNameForDoW and UpdateWeekNames use WeekTypeColumn to test for DBNull before
            /// reading WeekType.
            /// </summary>
            public global::System.Data.DataColumn WeekTypeColumn { get { return this.columnWeekType; } }
            /// <summary>
            /// DayTypeNameForDoW uses DayTypeColumn to skip rows whose DayType is DBNull.
            /// </summary>
            public global::System.Data.DataColumn DayTypeColumn { get { return this.columnDayType; } }

            /// <summary>
            /// Count includes rows marked Deleted. The loops over this table in the Logic methods
            /// do not check RowState.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            /// <summary>
            /// Rows order decides which row DayTypeNameForDoW takes when two rows share a weekday
            /// and week name.
            /// </summary>
            public DaysWithDayTypesRow this[int index] { get { return ((DaysWithDayTypesRow)(this.Rows[index])); } }

            /// <summary>
            /// No key is checked when a row is added, so duplicates are stored.
            /// </summary>
            public void AddDaysWithDayTypesRow(DaysWithDayTypesRow row) { this.Rows.Add(row); }

            /// <summary>
            /// The new row has no defaults: all four columns start DBNull.
            /// </summary>
            public DaysWithDayTypesRow NewDaysWithDayTypesRow() { return ((DaysWithDayTypesRow)(this.NewRow())); }

            /// <summary>
            /// The clone gets its column fields re-bound to its own columns.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                DaysWithDayTypesDataTable cln = ((DaysWithDayTypesDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            /// <summary>
            /// Cloning creates the new instance through this method, so the cast in Clone holds.
            /// </summary>
            protected override global::System.Data.DataTable CreateInstance() { return new DaysWithDayTypesDataTable(); }

            /// <summary>
            /// Each column is looked up by the name InitClass gives it.
            /// </summary>
            internal void InitVars() {
                this.columnDayOfWeekName = base.Columns["DayOfWeekName"];
                this.columnCycleDay = base.Columns["CycleDay"];
                this.columnWeekType = base.Columns["WeekType"];
                this.columnDayType = base.Columns["DayType"];
            }

            private void InitClass() {
                // DayOfWeekName is compared with DayOfWeek.ToString(), so it has to hold the
                // enum's names such as "Monday". A translated or abbreviated name never matches.
                this.columnDayOfWeekName = new global::System.Data.DataColumn("DayOfWeekName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDayOfWeekName);
                this.columnCycleDay = new global::System.Data.DataColumn("CycleDay", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCycleDay);
                this.columnWeekType = new global::System.Data.DataColumn("WeekType", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnWeekType);
                this.columnDayType = new global::System.Data.DataColumn("DayType", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDayType);
            }

            /// <summary>
            /// This override makes NewRow return a DaysWithDayTypesRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new DaysWithDayTypesRow(builder); }

            /// <summary>
            /// GetRowType reports DaysWithDayTypesRow as this table's row type.
            /// </summary>
            protected override global::System.Type GetRowType() { return typeof(DaysWithDayTypesRow); }
        }

        /// <summary>A row of the DaysWithDayTypes table.</summary>
        public partial class DaysWithDayTypesRow : global::System.Data.DataRow {
            /// <summary>
            /// The typed table is cached so that each getter reaches its column through a property.
            /// </summary>
            private DaysWithDayTypesDataTable tableDaysWithDayTypes;

            /// <summary>
            /// The cast to DaysWithDayTypesDataTable holds because only
            /// DaysWithDayTypesDataTable.NewRowFromBuilder builds rows of this type.
            /// </summary>
            internal DaysWithDayTypesRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableDaysWithDayTypes = ((DaysWithDayTypesDataTable)(this.Table));
            }

            /// <summary>
            /// DayTypeNameForDoW reads this getter on every row it scans, so a row with a DBNull
            /// DayOfWeekName makes the scan throw StrongTypingException unless a match comes first.
            /// </summary>
            public string DayOfWeekName {
                get {
                    try {
                        return ((string)(this[this.tableDaysWithDayTypes.DayOfWeekNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'DayOfWeekName\' in table \'DaysWithDayTypes\' is DBNull.", e);
                    }
                }
                set { this[this.tableDaysWithDayTypes.DayOfWeekNameColumn] = value; }
            }

            /// <summary>
            /// CycleDay has no default here, unlike Days.CycleDay.
            /// </summary>
            public int CycleDay {
                get {
                    try {
                        return ((int)(this[this.tableDaysWithDayTypes.CycleDayColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CycleDay\' in table \'DaysWithDayTypes\' is DBNull.", e);
                    }
                }
                set { this[this.tableDaysWithDayTypes.CycleDayColumn] = value; }
            }

            /// <summary>
            /// DayTypeNameForDoW treats DBNull as "" and compares it with the week name, also
            /// taking a null week name as "". A row for Monday with no week therefore matches
            /// DayTypeNameForDoW(Monday, null).
            /// </summary>
            public string WeekType {
                get {
                    try {
                        return ((string)(this[this.tableDaysWithDayTypes.WeekTypeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'WeekType\' in table \'DaysWithDayTypes\' is DBNull.", e);
                    }
                }
                set { this[this.tableDaysWithDayTypes.WeekTypeColumn] = value; }
            }

            /// <summary>
            /// A row with DBNull DayType never matches. For Monday and week "A" with only such
            /// rows, DayTypeNameForDoW returns ACalStrings.NormalDay. A name found here that no
            /// DayTypes row carries sends DayTypeIdFromName to NormalDayIdFromYear.
            /// </summary>
            public string DayType {
                get {
                    try {
                        return ((string)(this[this.tableDaysWithDayTypes.DayTypeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'DayType\' in table \'DaysWithDayTypes\' is DBNull.", e);
                    }
                }
                set { this[this.tableDaysWithDayTypes.DayTypeColumn] = value; }
            }
        }

        /// <summary>The Weeks table.</summary>
        [global::System.Serializable()]
        public partial class WeeksDataTable : global::System.Data.TypedTableBase<WeeksRow> {
            /// <summary>
            /// These fields cache the six Weeks columns. No key or relation is defined on this
            /// table.
            /// </summary>
            private global::System.Data.DataColumn columnStartDate;
            private global::System.Data.DataColumn columnEndDate;
            private global::System.Data.DataColumn columnTimetabled;
            private global::System.Data.DataColumn columnWeekNumber;
            private global::System.Data.DataColumn columnWeekType;
            private global::System.Data.DataColumn columnName;

            /// <summary>
            /// The table name "Weeks" must stay as it is, because the dataset's InitVars looks the
            /// table up by that name.
            /// </summary>
            public WeeksDataTable() {
                this.TableName = "Weeks";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Only table-level settings are copied, and the source table must belong to a DataSet.
            /// </summary>
            internal WeeksDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// After base deserialisation, InitVars binds the column fields by name.
            /// </summary>
            protected WeeksDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            /// <summary>
            /// StartDateColumn is cached like the other column accessors.
            /// </summary>
            public global::System.Data.DataColumn StartDateColumn { get { return this.columnStartDate; } }
            public global::System.Data.DataColumn EndDateColumn { get { return this.columnEndDate; } }
            public global::System.Data.DataColumn TimetabledColumn { get { return this.columnTimetabled; } }
            public global::System.Data.DataColumn WeekNumberColumn { get { return this.columnWeekNumber; } }
            /// <summary>
            /// UpdateWeekNames uses WeekTypeColumn to skip rows whose WeekType is DBNull.
            /// </summary>
            public global::System.Data.DataColumn WeekTypeColumn { get { return this.columnWeekType; } }
            public global::System.Data.DataColumn NameColumn { get { return this.columnName; } }

            /// <summary>
            /// An empty table makes CountOfTimetabledWeeksInLastSelectedYear call
            /// PopulateWeeksTableForAYear before counting. Deleted rows still count towards this
            /// total.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            /// <summary>
            /// The indexer gives positional access in Rows order.
            /// </summary>
            public WeeksRow this[int index] { get { return ((WeeksRow)(this.Rows[index])); } }

            /// <summary>
            /// Rows are added with no key check, so overlapping weeks are stored as given.
            /// </summary>
            public void AddWeeksRow(WeeksRow row) { this.Rows.Add(row); }

            /// <summary>
            /// The new row starts with Timetabled false and WeekNumber 0. StartDate, EndDate,
            /// WeekType and Name stay DBNull.
            /// </summary>
            public WeeksRow NewWeeksRow() { return ((WeeksRow)(this.NewRow())); }

            /// <summary>
            /// The clone gets its column fields re-bound to its own columns.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                WeeksDataTable cln = ((WeeksDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            /// <summary>
            /// Cloning creates the new instance through this method, so the cast in Clone holds.
            /// </summary>
            protected override global::System.Data.DataTable CreateInstance() { return new WeeksDataTable(); }

            /// <summary>
            /// Each column is looked up by the name InitClass gives it.
            /// </summary>
            internal void InitVars() {
                this.columnStartDate = base.Columns["StartDate"];
                this.columnEndDate = base.Columns["EndDate"];
                this.columnTimetabled = base.Columns["Timetabled"];
                this.columnWeekNumber = base.Columns["WeekNumber"];
                this.columnWeekType = base.Columns["WeekType"];
                this.columnName = base.Columns["Name"];
            }

            /// <summary>
            /// Every column is an element column, and none has an expression.
            /// </summary>
            private void InitClass() {
                this.columnStartDate = new global::System.Data.DataColumn("StartDate", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStartDate);
                this.columnEndDate = new global::System.Data.DataColumn("EndDate", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEndDate);
                this.columnTimetabled = new global::System.Data.DataColumn("Timetabled", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTimetabled);
                this.columnWeekNumber = new global::System.Data.DataColumn("WeekNumber", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnWeekNumber);
                this.columnWeekType = new global::System.Data.DataColumn("WeekType", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnWeekType);
                this.columnName = new global::System.Data.DataColumn("Name", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnName);
                // Timetabled defaults to false, so a week counts in
                // CountOfTimetabledWeeksInLastSelectedYear only once it is set to true.
                this.columnTimetabled.DefaultValue = false;
                // WeekNumber defaults to 0 in new rows.
                this.columnWeekNumber.DefaultValue = ((int)(0));
            }

            /// <summary>
            /// This override makes NewRow return a WeeksRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new WeeksRow(builder); }

            /// <summary>
            /// GetRowType reports WeeksRow as this table's row type.
            /// </summary>
            protected override global::System.Type GetRowType() { return typeof(WeeksRow); }
        }

        /// <summary>A row of the Weeks table.</summary>
        public partial class WeeksRow : global::System.Data.DataRow {
            /// <summary>
            /// The typed table is cached so that each getter reaches its column through a property.
            /// </summary>
            private WeeksDataTable tableWeeks;

            /// <summary>
            /// The cast to WeeksDataTable holds because only WeeksDataTable.NewRowFromBuilder
            /// builds rows of this type.
            /// </summary>
            internal WeeksRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableWeeks = ((WeeksDataTable)(this.Table));
            }

            /// <summary>
            /// StartDate has no default, so this getter throws StrongTypingException until it is
            /// set.
            /// </summary>
            public global::System.DateTime StartDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableWeeks.StartDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StartDate\' in table \'Weeks\' is DBNull.", e);
                    }
                }
                set { this[this.tableWeeks.StartDateColumn] = value; }
            }

            /// <summary>
            /// EndDate has no default, so this getter throws StrongTypingException until it is set.
            /// </summary>
            public global::System.DateTime EndDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableWeeks.EndDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'EndDate\' in table \'Weeks\' is DBNull.", e);
                    }
                }
                set { this[this.tableWeeks.EndDateColumn] = value; }
            }

            /// <summary>
            /// CountOfTimetabledWeeksInLastSelectedYear reads this getter on every row, so a row
            /// left at DBNull through SetTimetabledNull makes the count throw
            /// StrongTypingException.
            /// </summary>
            public bool Timetabled {
                get {
                    try {
                        return ((bool)(this[this.tableWeeks.TimetabledColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Timetabled\' in table \'Weeks\' is DBNull.", e);
                    }
                }
                set { this[this.tableWeeks.TimetabledColumn] = value; }
            }

            /// <summary>
            /// WeekNumber defaults to 0.
            /// </summary>
            public int WeekNumber {
                get {
                    try {
                        return ((int)(this[this.tableWeeks.WeekNumberColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'WeekNumber\' in table \'Weeks\' is DBNull.", e);
                    }
                }
                set { this[this.tableWeeks.WeekNumberColumn] = value; }
            }

            /// <summary>
            /// UpdateWeekNames rewrites this text when a week name changes.
            /// </summary>
            public string WeekType {
                get {
                    try {
                        return ((string)(this[this.tableWeeks.WeekTypeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'WeekType\' in table \'Weeks\' is DBNull.", e);
                    }
                }
                set { this[this.tableWeeks.WeekTypeColumn] = value; }
            }

            /// <summary>
            /// Name has no default, so this getter throws StrongTypingException until it is set.
            /// </summary>
            public string Name {
                get {
                    try {
                        return ((string)(this[this.tableWeeks.NameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Name\' in table \'Weeks\' is DBNull.", e);
                    }
                }
                set { this[this.tableWeeks.NameColumn] = value; }
            }

            /// <summary>
            /// IsTimetabledNull lets callers test for DBNull before reading Timetabled.
            /// </summary>
            public bool IsTimetabledNull() { return this.IsNull(this.tableWeeks.TimetabledColumn); }

            /// <summary>
            /// This stores DBNull. Timetabled then throws until a bool is set again.
            /// </summary>
            public void SetTimetabledNull() { this[this.tableWeeks.TimetabledColumn] = global::System.Convert.DBNull; }
        }

        /// <summary>The Settings table.</summary>
        [global::System.Serializable()]
        public partial class SettingsDataTable : global::System.Data.TypedTableBase<SettingsRow> {
            /// <summary>
            /// These fields cache the six Settings columns. The Logic methods read only row 0 of
            /// this table.
            /// </summary>
            private global::System.Data.DataColumn columnDayTerm;
            private global::System.Data.DataColumn columnWeekTerm;
            private global::System.Data.DataColumn columnTermTerm;
            private global::System.Data.DataColumn columnLastSelectedYearName;
            private global::System.Data.DataColumn columnAllStaffSelected;
            private global::System.Data.DataColumn columnCurrentTimetableID;

            /// <summary>
            /// The table name "Settings" must stay as it is, because the dataset's InitVars looks
            /// the table up by that name.
            /// </summary>
            public SettingsDataTable() {
                this.TableName = "Settings";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Only table-level settings are copied, and the source table must belong to a DataSet.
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
            /// After base deserialisation, InitVars binds the column fields by name.
            /// </summary>
            protected SettingsDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            /// <summary>
            /// DayTermColumn is cached like the other column accessors.
            /// </summary>
            public global::System.Data.DataColumn DayTermColumn { get { return this.columnDayTerm; } }
            public global::System.Data.DataColumn WeekTermColumn { get { return this.columnWeekTerm; } }
            public global::System.Data.DataColumn TermTermColumn { get { return this.columnTermTerm; } }
            public global::System.Data.DataColumn LastSelectedYearNameColumn { get { return this.columnLastSelectedYearName; } }
            public global::System.Data.DataColumn AllStaffSelectedColumn { get { return this.columnAllStaffSelected; } }
            public global::System.Data.DataColumn CurrentTimetableIDColumn { get { return this.columnCurrentTimetableID; } }

            /// <summary>
            /// WordForTerm, WordForWeek and WordForDay test this Count before touching row 0, so an
            /// empty table gives the default words instead of an exception.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            /// <summary>
            /// Index 0 is the only row the Logic methods read. Any later rows are ignored by them.
            /// </summary>
            public SettingsRow this[int index] { get { return ((SettingsRow)(this.Rows[index])); } }

            /// <summary>
            /// No key limits the table to one row, so a second added row is stored but the word
            /// look-ups do not read it.
            /// </summary>
            public void AddSettingsRow(SettingsRow row) { this.Rows.Add(row); }

            /// <summary>
            /// The new row starts with the three words and LastSelectedYearName as "",
            /// AllStaffSelected false and CurrentTimetableID 0.
            /// </summary>
            public SettingsRow NewSettingsRow() { return ((SettingsRow)(this.NewRow())); }

            /// <summary>
            /// The clone gets its column fields re-bound to its own columns.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                SettingsDataTable cln = ((SettingsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            /// <summary>
            /// Cloning creates the new instance through this method, so the cast in Clone holds.
            /// </summary>
            protected override global::System.Data.DataTable CreateInstance() { return new SettingsDataTable(); }

            /// <summary>
            /// Each column is looked up by the name InitClass gives it.
            /// </summary>
            internal void InitVars() {
                this.columnDayTerm = base.Columns["DayTerm"];
                this.columnWeekTerm = base.Columns["WeekTerm"];
                this.columnTermTerm = base.Columns["TermTerm"];
                this.columnLastSelectedYearName = base.Columns["LastSelectedYearName"];
                this.columnAllStaffSelected = base.Columns["AllStaffSelected"];
                this.columnCurrentTimetableID = base.Columns["CurrentTimetableID"];
            }

            /// <summary>
            /// Every column here has a default, so a new Settings row has no DBNull values.
            /// </summary>
            private void InitClass() {
                this.columnDayTerm = new global::System.Data.DataColumn("DayTerm", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDayTerm);
                this.columnWeekTerm = new global::System.Data.DataColumn("WeekTerm", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnWeekTerm);
                this.columnTermTerm = new global::System.Data.DataColumn("TermTerm", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTermTerm);
                this.columnLastSelectedYearName = new global::System.Data.DataColumn("LastSelectedYearName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLastSelectedYearName);
                this.columnAllStaffSelected = new global::System.Data.DataColumn("AllStaffSelected", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAllStaffSelected);
                this.columnCurrentTimetableID = new global::System.Data.DataColumn("CurrentTimetableID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCurrentTimetableID);
                // An empty word counts as unset: WordForDay returns ACalStrings.DefaultWordForDay
                // while DayTerm is "", and returns the stored text as soon as one is set.
                this.columnDayTerm.DefaultValue = "";
                this.columnWeekTerm.DefaultValue = "";
                this.columnTermTerm.DefaultValue = "";
                // LastSelectedYearName defaults to "".
                this.columnLastSelectedYearName.DefaultValue = "";
                this.columnAllStaffSelected.DefaultValue = false;
                // CurrentTimetableID defaults to 0.
                this.columnCurrentTimetableID.DefaultValue = ((int)(0));
            }

            /// <summary>
            /// This override makes NewRow return a SettingsRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new SettingsRow(builder); }

            /// <summary>
            /// GetRowType reports SettingsRow as this table's row type.
            /// </summary>
            protected override global::System.Type GetRowType() { return typeof(SettingsRow); }
        }

        /// <summary>A row of the Settings table.</summary>
        public partial class SettingsRow : global::System.Data.DataRow {
            /// <summary>
            /// The typed table is cached so that each getter reaches its column through a property.
            /// </summary>
            private SettingsDataTable tableSettings;

            /// <summary>
            /// The cast to SettingsDataTable holds because only SettingsDataTable.NewRowFromBuilder
            /// builds rows of this type.
            /// </summary>
            internal SettingsRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableSettings = ((SettingsDataTable)(this.Table));
            }

            /// <summary>
            /// DayTerm defaults to "". It is DBNull only if a load or a caller leaves it so, and
            /// then WordForDay's read would throw StrongTypingException.
            /// </summary>
            public string DayTerm {
                get {
                    try {
                        return ((string)(this[this.tableSettings.DayTermColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'DayTerm\' in table \'Settings\' is DBNull.", e);
                    }
                }
                set { this[this.tableSettings.DayTermColumn] = value; }
            }

            /// <summary>
            /// WeekTerm defaults to "", and WordForWeek treats that the same as no row.
            /// </summary>
            public string WeekTerm {
                get {
                    try {
                        return ((string)(this[this.tableSettings.WeekTermColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'WeekTerm\' in table \'Settings\' is DBNull.", e);
                    }
                }
                set { this[this.tableSettings.WeekTermColumn] = value; }
            }

            /// <summary>
            /// TermTerm defaults to "", and WordForTerm treats that the same as no row.
            /// </summary>
            public string TermTerm {
                get {
                    try {
                        return ((string)(this[this.tableSettings.TermTermColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TermTerm\' in table \'Settings\' is DBNull.", e);
                    }
                }
                set { this[this.tableSettings.TermTermColumn] = value; }
            }

            /// <summary>
            /// LastSelectedYearName defaults to "".
            /// </summary>
            public string LastSelectedYearName {
                get {
                    try {
                        return ((string)(this[this.tableSettings.LastSelectedYearNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'LastSelectedYearName\' in table \'Settings\' is DBNull.", e);
                    }
                }
                set { this[this.tableSettings.LastSelectedYearNameColumn] = value; }
            }

            /// <summary>
            /// AllStaffSelected defaults to false.
            /// </summary>
            public bool AllStaffSelected {
                get {
                    try {
                        return ((bool)(this[this.tableSettings.AllStaffSelectedColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'AllStaffSelected\' in table \'Settings\' is DBNull.", e);
                    }
                }
                set { this[this.tableSettings.AllStaffSelectedColumn] = value; }
            }

            /// <summary>
            /// CurrentTimetableID defaults to 0.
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
        }

        /// <summary>The Categories table.</summary>
        [global::System.Serializable()]
        public partial class CategoriesDataTable : global::System.Data.TypedTableBase<CategoriesRow> {
            /// <summary>
            /// These fields cache the three Categories columns. No key is defined, so category
            /// names are kept unique only by AddCategoryIfMissing checking before it adds.
            /// </summary>
            private global::System.Data.DataColumn columnName;
            private global::System.Data.DataColumn columnColourName;
            private global::System.Data.DataColumn columnColourNumber;

            /// <summary>
            /// The table name "Categories" must stay as it is, because the dataset's InitVars looks
            /// the table up by that name.
            /// </summary>
            public CategoriesDataTable() {
                this.TableName = "Categories";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Only table-level settings are copied, and the source table must belong to a DataSet.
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
            /// After base deserialisation, InitVars binds the column fields by name.
            /// </summary>
            protected CategoriesDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            /// <summary>
            /// NameColumn is cached like the other column accessors.
            /// </summary>
            public global::System.Data.DataColumn NameColumn { get { return this.columnName; } }
            public global::System.Data.DataColumn ColourNameColumn { get { return this.columnColourName; } }
            public global::System.Data.DataColumn ColourNumberColumn { get { return this.columnColourNumber; } }

            /// <summary>
            /// Count includes Deleted rows, which is why AddCategoryIfMissing and
            /// DeleteCategoriesNotNeeded check RowState before reading Name.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            /// <summary>
            /// Deleting a row that was added since the last AcceptChanges removes it from Rows at
            /// once, while deleting any other row only marks it Deleted. Count can therefore fall
            /// during a loop, and walking from the end down, as DeleteCategoriesNotNeeded does,
            /// keeps each index valid.
            /// </summary>
            public CategoriesRow this[int index] { get { return ((CategoriesRow)(this.Rows[index])); } }

            /// <summary>
            /// No key check applies here, so adding a second row with an existing name would store
            /// a duplicate.
            /// </summary>
            public void AddCategoriesRow(CategoriesRow row) { this.Rows.Add(row); }

            /// <summary>
            /// The new row starts with ColourName "". Name and ColourNumber stay DBNull until they
            /// are set.
            /// </summary>
            public CategoriesRow NewCategoriesRow() { return ((CategoriesRow)(this.NewRow())); }

            /// <summary>
            /// The clone gets its column fields re-bound to its own columns.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                CategoriesDataTable cln = ((CategoriesDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            /// <summary>
            /// Cloning creates the new instance through this method, so the cast in Clone holds.
            /// </summary>
            protected override global::System.Data.DataTable CreateInstance() { return new CategoriesDataTable(); }

            /// <summary>
            /// Each column is looked up by the name InitClass gives it.
            /// </summary>
            internal void InitVars() {
                this.columnName = base.Columns["Name"];
                this.columnColourName = base.Columns["ColourName"];
                this.columnColourNumber = base.Columns["ColourNumber"];
            }

            /// <summary>
            /// Every column is an element column, and none has an expression or a constraint.
            /// </summary>
            private void InitClass() {
                this.columnName = new global::System.Data.DataColumn("Name", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnName);
                this.columnColourName = new global::System.Data.DataColumn("ColourName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnColourName);
                this.columnColourNumber = new global::System.Data.DataColumn("ColourNumber", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnColourNumber);
                // ColourName is the only column with a default. Name and ColourNumber start
                // DBNull.
                this.columnColourName.DefaultValue = "";
            }

            /// <summary>
            /// This override makes NewRow return a CategoriesRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new CategoriesRow(builder); }

            /// <summary>
            /// GetRowType reports CategoriesRow as this table's row type.
            /// </summary>
            protected override global::System.Type GetRowType() { return typeof(CategoriesRow); }
        }

        /// <summary>A row of the Categories table.</summary>
        public partial class CategoriesRow : global::System.Data.DataRow {
            /// <summary>
            /// The typed table is cached so that each getter reaches its column through a property.
            /// </summary>
            private CategoriesDataTable tableCategories;

            /// <summary>
            /// The cast to CategoriesDataTable holds because only
            /// CategoriesDataTable.NewRowFromBuilder builds rows of this type.
            /// </summary>
            internal CategoriesRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableCategories = ((CategoriesDataTable)(this.Table));
            }

            /// <summary>
            /// AddCategoryIfMissing and DeleteCategoriesNotNeeded read Name on every non-deleted
            /// row, so a row whose Name is DBNull makes either of them throw StrongTypingException.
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
            /// AddCategoryIfMissing sets this from ACalCategories.NextColourName for each row it
            /// creates, and leaves existing rows' colours as they are.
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

            /// <summary>
            /// ColourNumber has no default, and AddCategoryIfMissing sets only Name and ColourName.
            /// Reading this on a row it created throws StrongTypingException until a number is
            /// assigned.
            /// </summary>
            public int ColourNumber {
                get {
                    try {
                        return ((int)(this[this.tableCategories.ColourNumberColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ColourNumber\' in table \'Categories\' is DBNull.", e);
                    }
                }
                set { this[this.tableCategories.ColourNumberColumn] = value; }
            }
        }

        /// <summary>The Appointments table.</summary>
        [global::System.Serializable()]
        public partial class AppointmentsDataTable : global::System.Data.TypedTableBase<AppointmentsRow> {

            /// <summary>
            /// The table name "Appointments" must stay as it is, because the dataset's InitVars
            /// looks the table up by that name.
            /// </summary>
            public AppointmentsDataTable() {
                this.TableName = "Appointments";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Only table-level settings are copied, and the source table must belong to a DataSet.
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
            /// After base deserialisation, any columns the stream holds are present, but InitVars
            /// caches none of them.
            /// </summary>
            protected AppointmentsDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }


            /// <summary>
            /// Count includes rows marked Deleted, as in the other tables.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            /// <summary>
            /// The indexer gives positional access in Rows order.
            /// </summary>
            public AppointmentsRow this[int index] { get { return ((AppointmentsRow)(this.Rows[index])); } }

            /// <summary>
            /// Rows are added with no constraint checks, because the table defines none.
            /// </summary>
            public void AddAppointmentsRow(AppointmentsRow row) { this.Rows.Add(row); }

            /// <summary>
            /// The new row holds no typed values, because the table defines no columns.
            /// </summary>
            public AppointmentsRow NewAppointmentsRow() { return ((AppointmentsRow)(this.NewRow())); }

            /// <summary>
            /// The clone is re-bound through InitVars, which has nothing to bind here.
            /// </summary>
            public override global::System.Data.DataTable Clone() {
                AppointmentsDataTable cln = ((AppointmentsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            /// <summary>
            /// Cloning creates the new instance through this method, so the cast in Clone holds.
            /// </summary>
            protected override global::System.Data.DataTable CreateInstance() { return new AppointmentsDataTable(); }

            /// <summary>
            /// There are no column fields to re-read, so this does nothing.
            /// </summary>
            internal void InitVars() {
            }

            /// <summary>
            /// No columns are added, so the table starts with an empty schema.
            /// </summary>
            private void InitClass() {
            }

            /// <summary>
            /// This override makes NewRow return an AppointmentsRow.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new AppointmentsRow(builder); }

            /// <summary>
            /// GetRowType reports AppointmentsRow as this table's row type.
            /// </summary>
            protected override global::System.Type GetRowType() { return typeof(AppointmentsRow); }
        }

        /// <summary>A row of the Appointments table.</summary>
        public partial class AppointmentsRow : global::System.Data.DataRow {
            /// <summary>
            /// The typed table is cached like in the other row types, but no property reads it.
            /// </summary>
            private AppointmentsDataTable tableAppointments;

            /// <summary>
            /// The cast to AppointmentsDataTable holds because only
            /// AppointmentsDataTable.NewRowFromBuilder builds rows of this type.
            /// </summary>
            internal AppointmentsRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableAppointments = ((AppointmentsDataTable)(this.Table));
            }
        }
    }
}
