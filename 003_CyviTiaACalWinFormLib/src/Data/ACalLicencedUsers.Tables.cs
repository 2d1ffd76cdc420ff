// Tables, rows and schema set-up of ACalLicencedUsers; its logic is in ACalLicencedUsers.cs.
#pragma warning disable 1591
namespace CyviTia.ACalWinFormLib.Data {

    public partial class ACalLicencedUsers : global::System.Data.DataSet {
        /// <summary>
        /// Cached reference to the Users table; InitVars sets it again by table name.
        /// </summary>
        private UsersDataTable tableUsers;

        /// <summary>
        /// BeginInit and EndInit bracket the set-up, so adding the table and attaching the schema
        /// handler count as one initialisation.
        /// </summary>
        public ACalLicencedUsers() {
            this.BeginInit();
            this.InitClass();
            global::System.ComponentModel.CollectionChangeEventHandler schemaChangedHandler = new global::System.ComponentModel.CollectionChangeEventHandler(this.SchemaChanged);
            // One handler watches both tables and relations; only a Remove makes it look the table
            // up again.
            base.Tables.CollectionChanged += schemaChangedHandler;
            base.Relations.CollectionChanged += schemaChangedHandler;
            this.EndInit();
        }

        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public UsersDataTable Users { get { return this.tableUsers; } }

        /// <summary>
        /// The cast holds because the base clone builds an instance of this typed class; InitVars
        /// then points the clone's field at the table actually in the clone's Tables collection.
        /// </summary>
        public override global::System.Data.DataSet Clone() {
            ACalLicencedUsers cln = ((ACalLicencedUsers)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        /// <summary>
        /// Returning false keeps the Tables and Relations collections themselves out of designer
        /// serialization.
        /// </summary>
        protected override bool ShouldSerializeTables() { return false; }

        protected override bool ShouldSerializeRelations() { return false; }

        internal void InitVars() { this.InitVars(true); }

        /// <summary>
        /// With initTable false only the table field is refreshed; true also makes the table rebind
        /// its column fields. A missing Users table leaves the field null and skips that step.
        /// </summary>
        internal void InitVars(bool initTable) {
            this.tableUsers = ((UsersDataTable)(base.Tables["Users"]));
            if ((initTable == true) && (this.tableUsers != null)) { this.tableUsers.InitVars(); }
        }

        private void InitClass() {
            this.DataSetName = "ACalLicencedUsers";
            this.EnforceConstraints = true;
            this.tableUsers = new UsersDataTable();
            base.Tables.Add(this.tableUsers);
        }

        private void SchemaChanged(object sender, global::System.ComponentModel.CollectionChangeEventArgs e) {
            if ((e.Action == global::System.ComponentModel.CollectionChangeAction.Remove)) { this.InitVars(); }
        }


        /// <summary>The Users table.</summary>
        [global::System.Serializable()]
        public partial class UsersDataTable : global::System.Data.TypedTableBase<UsersRow> {
            private global::System.Data.DataColumn columnEmail;
            private global::System.Data.DataColumn columnRegisteredUntil;

            public UsersDataTable() {
                this.TableName = "Users";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Copies case sensitivity, locale and namespace only where they differ from the
            /// source's DataSet, so inherited values stay inherited; it reads table.DataSet, so the
            /// source must belong to a DataSet. Columns and rows are not copied.
            /// </summary>
            internal UsersDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) { this.CaseSensitive = table.CaseSensitive; }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) { this.Locale = table.Locale; }
                if ((table.Namespace != table.DataSet.Namespace)) { this.Namespace = table.Namespace; }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            /// <summary>
            /// Deserialization restores the columns without running InitClass, so InitVars binds
            /// the column fields by name.
            /// </summary>
            protected UsersDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            public global::System.Data.DataColumn EmailColumn { get { return this.columnEmail; } }
            public global::System.Data.DataColumn RegisteredUntilColumn { get { return this.columnRegisteredUntil; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public UsersRow this[int index] { get { return ((UsersRow)(this.Rows[index])); } }

            /// <summary>
            /// The row should come from NewUsersRow on this table; a row already in a table is
            /// rejected by Rows.Add with ArgumentException.
            /// </summary>
            public void AddUsersRow(UsersRow row) { this.Rows.Add(row); }

            public UsersRow NewUsersRow() { return ((UsersRow)(this.NewRow())); }

            public override global::System.Data.DataTable Clone() {
                UsersDataTable cln = ((UsersDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new UsersDataTable(); }

            /// <summary>
            /// Names must match InitClass and the XML file exactly; a mismatch leaves the field
            /// null and breaks the matching row property.
            /// </summary>
            internal void InitVars() {
                this.columnEmail = base.Columns["Email"];
                this.columnRegisteredUntil = base.Columns["RegisteredUntil"];
            }

            private void InitClass() {
                // MappingType.Element writes each value as a child element of its row element in
                // XML; this table sets no defaults or constraints, so duplicate emails are
                // accepted.
                this.columnEmail = new global::System.Data.DataColumn("Email", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEmail);
                this.columnRegisteredUntil = new global::System.Data.DataColumn("RegisteredUntil", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRegisteredUntil);
            }

            /// <summary>
            /// NewRow calls this, so every row of the table is a UsersRow and the casts in the
            /// indexer and NewUsersRow hold.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new UsersRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(UsersRow); }
        }

        /// <summary>A row of the Users table.</summary>
        public partial class UsersRow : global::System.Data.DataRow {
            private UsersDataTable tableUsers;

            internal UsersRow(global::System.Data.DataRowBuilder rb) : base(rb) {
                this.tableUsers = ((UsersDataTable)(this.Table));
            }

            public string Email {
                get {
                    try {
                        // An unset Email is DBNull, whose cast to string fails; the failure is
                        // rethrown as StrongTypingException, so check IsEmailNull first.
                        return ((string)(this[this.tableUsers.EmailColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Email\' in table \'Users\' is DBNull.", e);
                    }
                }
                set { this[this.tableUsers.EmailColumn] = value; }
            }

            public global::System.DateTime RegisteredUntil {
                get {
                    try {
                        // RegisteredUntil has no default, so a new row holds DBNull here until a
                        // date is stored; ACalLicencedUsers checks IsNull on this column before
                        // reading it.
                        return ((global::System.DateTime)(this[this.tableUsers.RegisteredUntilColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'RegisteredUntil\' in table \'Users\' is DBNull.", e);
                    }
                }
                set { this[this.tableUsers.RegisteredUntilColumn] = value; }
            }

            public bool IsEmailNull() { return this.IsNull(this.tableUsers.EmailColumn); }
        }
    }
}
