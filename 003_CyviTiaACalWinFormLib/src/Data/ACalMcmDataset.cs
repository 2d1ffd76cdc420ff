/*
 * Loads a teaching timetable from one of several sources into the Timetable table of this typed
 * DataSet, then reconciles a second timetable against it and builds calendar categories from what
 * it holds. Each importer reduces a lesson to four strings (teacher, session, lesson description,
 * location) and passes them to AddRowToTimetable. One importer walks an XML export node by node,
 * two split semicolon or comma text lines, and one reads a stored procedure over SQL. For updates,
 * the new timetable sits in Timetable2, and IdentifyUpdateChanges marks Timetable rows Create,
 * Change or Delete. MarkUpdateActionsAsCompleted later turns those marks into Created, Changed or
 * Deleted, which the delete pass and the selection checks read back. Much of the behaviour depends
 * on shared state read through TaskSettings[0], MMC.SelectedActionMode and the ACalData datasets,
 * so the task settings row must exist before most of these methods run.
 */
namespace CyviTia.ACalWinFormLib.Data {
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Data.SqlClient;
    using System.Windows.Forms;
    using System.Xml;
    using System.Xml.Serialization;
    using CyviTia.AddinUtils;
    using CyviTia.ACalWinFormLib.Logic;
    
    
    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    public partial class ACalMcmDataset : DataSet {

        string dataFileName = "ACalManagerData.xml";
		
		private global::System.Data.SchemaSerializationMode _schemaSerializationMode = global::System.Data.SchemaSerializationMode.IncludeSchema;
		
		[global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
		[global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
		public ACalMcmDataset() {
			// InitClass runs between BeginInit and EndInit so the tables are set up as one batch.
			// The same SchemaChanged handler is then attached to both the Tables and Relations
			// collections, so adding or removing either kind of schema object reaches it.
			this.BeginInit();
			this.InitClass();
			System.ComponentModel.CollectionChangeEventHandler schemaChangedHandler1 = new System.ComponentModel.CollectionChangeEventHandler(this.SchemaChanged);
			base.Tables.CollectionChanged += schemaChangedHandler1;
			base.Relations.CollectionChanged += schemaChangedHandler1;
			this.EndInit();
		}
		
		[global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
		[global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
		protected ACalMcmDataset(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : 
				base(info, context, false) {
			// On the binary path the rest of the constructor is skipped: the typed fields are
			// re-bound with InitVars(false), the handler is attached, and it returns without
			// reading a schema string or calling GetSerializationData.
			if ((this.IsBinarySerialized(info, context) == true)) {
				this.InitVars(false);
				System.ComponentModel.CollectionChangeEventHandler schemaChangedHandler1 = new System.ComponentModel.CollectionChangeEventHandler(this.SchemaChanged);
				this.Tables.CollectionChanged += schemaChangedHandler1;
				this.Relations.CollectionChanged += schemaChangedHandler1;
				return;
			}
			// Otherwise the schema arrives as an XML string stored under the key XmlSchema in the
			// serialization info.
			string strSchema = ((string)(info.GetValue("XmlSchema", typeof(string))));
			// With IncludeSchema the schema is parsed into a scratch DataSet. Each known table
			// name present there is wrapped in its typed table class, so rows read later from the
			// payload land in typed tables. A name absent from the schema is simply not added, and
			// its typed property stays unbound.
			if ((this.DetermineSchemaSerializationMode(info, context) == System.Data.SchemaSerializationMode.IncludeSchema)) {
				DataSet ds = new DataSet();
				ds.ReadXmlSchema(new System.Xml.XmlTextReader(new System.IO.StringReader(strSchema)));
				if ((ds.Tables["Staff"] != null)) {
					base.Tables.Add(new StaffDataTable(ds.Tables["Staff"]));
				}
				if ((ds.Tables["StaffMappings"] != null)) {
					base.Tables.Add(new StaffMappingsDataTable(ds.Tables["StaffMappings"]));
				}
				if ((ds.Tables["TimetableMappings"] != null)) {
					base.Tables.Add(new TimetableMappingsDataTable(ds.Tables["TimetableMappings"]));
				}
				if ((ds.Tables["Timetable"] != null)) {
					base.Tables.Add(new TimetableDataTable(ds.Tables["Timetable"]));
				}
				if ((ds.Tables["TimetableFiles"] != null)) {
					base.Tables.Add(new TimetableFilesDataTable(ds.Tables["TimetableFiles"]));
				}
				if ((ds.Tables["SessionNameMappings"] != null)) {
					base.Tables.Add(new SessionNameMappingsDataTable(ds.Tables["SessionNameMappings"]));
				}
				if ((ds.Tables["TaskSettings"] != null)) {
					base.Tables.Add(new TaskSettingsDataTable(ds.Tables["TaskSettings"]));
				}
				if ((ds.Tables["TimetableCategories"] != null)) {
					base.Tables.Add(new TimetableCategoriesDataTable(ds.Tables["TimetableCategories"]));
				}
				if ((ds.Tables["TimetableAppointments"] != null)) {
					base.Tables.Add(new TimetableAppointmentsDataTable(ds.Tables["TimetableAppointments"]));
				}
				if ((ds.Tables["Timetable2"] != null)) {
					base.Tables.Add(new Timetable2DataTable(ds.Tables["Timetable2"]));
				}
				if ((ds.Tables["YearGroupColours"] != null)) {
					base.Tables.Add(new YearGroupColoursDataTable(ds.Tables["YearGroupColours"]));
				}
				if ((ds.Tables["CommonCategories"] != null)) {
					base.Tables.Add(new CommonCategoriesDataTable(ds.Tables["CommonCategories"]));
				}
				// The dataset-wide settings are copied from the scratch DataSet before merging, so
				// the merge and the data read below run under the serialized name, namespace,
				// locale, case sensitivity and constraint setting.
				this.DataSetName = ds.DataSetName;
				this.Prefix = ds.Prefix;
				this.Namespace = ds.Namespace;
				this.Locale = ds.Locale;
				this.CaseSensitive = ds.CaseSensitive;
				this.EnforceConstraints = ds.EnforceConstraints;
				// Merge with MissingSchemaAction.Add brings in any schema parts not already added
				// above, such as relations or tables without a typed class here. InitVars then
				// re-binds the typed fields to the tables now present.
				this.Merge(ds, false, System.Data.MissingSchemaAction.Add);
				this.InitVars();
			}
			else {
				// In the other mode the schema is read straight into this instance instead of
				// going through a scratch DataSet.
				this.ReadXmlSchema(new System.Xml.XmlTextReader(new System.IO.StringReader(strSchema)));
			}
			// Row data is read only after the schema is in place on either path. The handler is
			// attached last, so the table additions made above do not raise SchemaChanged.
			this.GetSerializationData(info, context);
			System.ComponentModel.CollectionChangeEventHandler schemaChangedHandler = new System.ComponentModel.CollectionChangeEventHandler(this.SchemaChanged);
			base.Tables.CollectionChanged += schemaChangedHandler;
			base.Relations.CollectionChanged += schemaChangedHandler;
		}

		[global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
		[global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
		[global::System.ComponentModel.Browsable(false)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
		public StaffDataTable Staff {
			get {
				return this.tableStaff;
			}
		}

		[global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
		[global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
		[global::System.ComponentModel.Browsable(false)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
		public StaffMappingsDataTable StaffMappings {
			get {
				return this.tableStaffMappings;
			}
		}

		[global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
		[global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
		[global::System.ComponentModel.Browsable(false)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
		public TimetableMappingsDataTable TimetableMappings {
			get {
				return this.tableTimetableMappings;
			}
		}

		[global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
		[global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
		[global::System.ComponentModel.Browsable(false)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
		public TimetableDataTable Timetable {
			get {
				return this.tableTimetable;
			}
		}

		[global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
		[global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
		[global::System.ComponentModel.Browsable(false)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
		public TimetableFilesDataTable TimetableFiles {
			get {
				return this.tableTimetableFiles;
			}
		}

        #region KJ

        /// <summary>
        /// This import the timetable data from KJ 
        /// <para>Note - This version does not clean the class names to remove subjects. For example, parsed names such as "7A (Sc1)" could occur.</para>
        /// <note type="important">
        /// <para>
        /// The XML below is typical of the file format, but the data shown corresponds to a Tabulex timetable https://www.tabulex.com/ra/175.html
        /// </para>
        ///         <code>
        /// &lt;?xml version="1.0"?&gt;
        ///  &lt;TimetableData&gt;
        ///    &lt;Structures&gt;
        ///      &lt; StandardPeriodList&gt;
        ///       &lt; StandardPeriod&gt;
        ///        &lt; PeriodIndex&gt;1&lt; /PeriodIndex&gt;
        ///        &lt; ShortName&gt;Period 1&lt; /ShortName&gt;
        ///       &lt; /StandardPeriod&gt;
        ///       &lt; StandardPeriod&gt;
        ///        &lt; PeriodIndex&gt;2&lt; /PeriodIndex&gt;
        ///        &lt; ShortName&gt;Period 2&lt; /ShortName&gt;
        ///       &lt; /StandardPeriod&gt;
        ///       &amp;helli;
        ///       &lt; StandardPeriod&gt;
        ///        &lt; PeriodIndex&gt;5&lt; /PeriodIndex&gt;
        ///        &lt; ShortName&gt;Period 5&lt; /ShortName&gt;
        ///       &lt; /StandardPeriod&gt;
        ///      &lt; /StandardPeriodList&gt;
        ///      &lt;TTDayList&gt;
        ///        &lt;TTDay&gt;
        ///          &lt;TTDayId&gt;1&lt;/TTDayId&gt;
        ///          &lt;ShortName&gt;Day 1&lt;/ ShortName&gt;
        ///        &lt;/TTDay&gt;
        ///        &lt;TTDay&gt;
        ///          &lt; TTDayId&gt;2&lt;/TTDayId&gt;
        ///          &lt; ShortName&gt;Day 2&lt;/ShortName&gt;
        ///        &lt;/TTDay&gt;
        ///      &lt;/TTDayList&gt;
        ///      &lt;TeachingGroupList&gt;
        ///        &lt; TeachingGroup&gt;
        ///          &lt;RefId&gt;Year07A&lt;/RefId&gt;
        ///          &lt;ShortName&gt;7A&lt;/ShortName&gt;
        ///        &lt;/TeachingGroup&gt;
        ///        &lt; TeachingGroup&gt;
        ///          &lt;RefId&gt;Year07B&lt;/RefId&gt;
        ///          &lt;ShortName&gt;7B&lt;/ShortName&gt;
        ///        &lt;/TeachingGroup&gt;
        ///      &lt;/TeachingGroupList&gt;
        ///      &lt;TTTeacherList&gt;
        ///        &lt;TTTeacher&gt;
        ///          &lt;RefId&gt;Staff001&lt;/RefId&gt;
        ///          &lt;Code&gt;ABC&lt;/Code&gt;
        ///        &lt;/TTTeacher&gt;
        ///         &lt;TTTeacher&gt;
        ///          &lt;RefId&gt;Staff002&lt;/RefId&gt;
        ///          &lt;Code&gt;DEF&lt;/Code&gt;
        ///        &lt;/TTTeacher &gt;
        ///      &lt;/TTTeacherList&gt;
        ///      &lt;TTRoomList&gt;
        ///        &lt;TTRoom&gt;
        ///             &lt;Code&gt;Room01&lt;/Code&gt;
        ///        &lt;/TTRoom&gt;
        ///        &lt;TTRoom&gt;
        ///          &lt;Code&gt;Room02&lt;/Code&gt;
        ///        &lt;/TTRoom&gt;
        ///      &lt;/TTRoomList&gt;
        ///    &lt;/Structures&gt;
        ///    &lt;LessonList&gt;
        ///      &lt;Lesson&gt;
        ///        &lt;RefId&gt;General001&lt;/RefId&gt;
        ///        &lt;TTDayId&gt;1&lt;/TTDayId&gt;
        ///        &lt;PeriodIndex&gt;1&lt;/PeriodIndex&gt;
        ///        &lt;TeachingGroupRefId&gt;Year07A&lt;/TeachingGroupRefId&gt;
        ///        &lt;TTTeacherRefId&gt;Staff001&lt;/ TTTeacherRefId&gt;
        ///        &lt;TTRoomRefId&gt;Room01&lt;/TTRoomRefId&gt;
        ///      &lt;/Lesson&gt;
        ///      &lt;Lesson&gt;
        ///        &lt;RefId&gt;General002&lt;/RefId&gt;
        ///        &lt;TTDayId&gt;1&lt;/TTDayId&gt;
        ///        &lt;PeriodIndex&gt;1&lt;/PeriodIndex&gt;
        ///        &lt;TeachingGroupRefId&gt;Year07B&lt;/ TeachingGroupRefId&gt;
        ///        &lt;TTTeacherRefId&gt;Staff001&lt;/TTTeacherRefId&gt;
        ///        &lt;TTRoomRefId&gt;Room01&lt;/TTRoomRefId&gt;
        ///      &lt;/Lesson&gt;
        ///    &lt;/LessonList&gt;
        ///   &lt;/TimetableData&gt;
        /// </code>
        /// </note>
        /// </summary>
        /// <param name="file"></param>
        public void ImportFromKJTimetabler(string file) {

            // Streams the file once, forward only, without building a document. Elements in the
            // lookup lists fill dictionaries from a reference id to display text. Each lesson is
            // emitted the moment its TTRoomRefId text is read, so every lesson must come after the
            // lists it refers to and must give its room reference last.
            XmlTextReader reader = new XmlTextReader(@file);
            // With no resolver, external DTDs or entities named in the file are not fetched while
            // reading.
            reader.XmlResolver = null;

            // cName keeps the name of the most recent start element, and each Text node is
            // attributed to it; this links text to its tag without tracking the full element path.
            string cName = string.Empty;
            // Each flag is set at the start tag of its list and cleared at its end tag. That is
            // how a child name shared by several lists, such as ShortName or Code, is routed to
            // the right dictionary.
            bool inDays = false;
            bool inPeriods = false;
            bool inStaff = false;
            bool inTeachingGroups = false;
            bool inLessons = false;
            bool inRooms = false;

            // Lookups built from the Structures section. Add throws ArgumentException on a
            // duplicate key, and the indexer reads made while handling lessons throw
            // KeyNotFoundException for a reference that was never listed.
            Dictionary<string, string> TTTeacherRefId_TTTeacherCode = new Dictionary<string, string> { };
            Dictionary<string, string> TeachingGroupRefId_TeachingGroupName = new Dictionary<string, string> { };
            Dictionary<int, string> PeriodIndex_ShortName = new Dictionary<int, string> { };
            Dictionary<string, string> DayId_DayName = new Dictionary<string, string> { };
            Dictionary<string, string> RoomCode_RoomName = new Dictionary<string, string> { };

            // These hold the last value seen and are not reset between lessons, so a lesson that
            // omits a field silently reuses the previous lesson's value for it.
            int periodIndex = 0;
            string tTTeacherRefId = string.Empty;
            string teachingGroupRefId = string.Empty;
            string tTDayId = string.Empty;
            string roomCode = string.Empty;

            // Only in the default action mode is the existing timetable cleared; in any other mode
            // the imported rows are added alongside the rows already held.
            if (MMC.SelectedActionMode == default(MMC.ActionMode)) Timetable.Clear();

            while (reader.Read())
            {
                switch (reader.NodeType)
                {
                    case XmlNodeType.Element:
                        cName = reader.Name; //Current element name
                        // A list's flag stays true until its end tag, so nested elements of any
                        // depth inside it count as belonging to that list.
                        if (reader.Name == "StandardPeriodList")
                        {
                            inPeriods = true;
                        }
                        if (reader.Name == "TTTeacherList")
                        {
                            inStaff = true;
                        }
                        if (reader.Name == "TeachingGroupList")
                        {
                            inTeachingGroups = true;
                        }
                        if (reader.Name == "LessonList")
                        {
                            inLessons = true;
                        }
                        if (reader.Name == "TTDayList")
                        {
                            inDays = true;
                        }
                        if (reader.Name == "TTRoomList")
                        {
                            inRooms = true;
                        }
                        if (reader.Name == "TTTeacher" && reader.HasAttributes)
                        {
                            //just take the first
                            reader.MoveToAttribute(0);
                            // MoveToAttribute leaves the reader on that attribute, so reader.Value
                            // is the attribute's text and reader.Name is the attribute's name for
                            // the remaining checks in this case.
                            tTTeacherRefId = reader.Value;
                        }
                        if (reader.Name == "TeachingGroup" && reader.HasAttributes)
                        {
                            //just take the first
                            reader.MoveToAttribute(0);
                            teachingGroupRefId = reader.Value;
                        }
                        if (reader.Name == "TTRoom")
                        {
                            //just take the first
                            reader.MoveToAttribute(0);
                            roomCode = reader.Value;
                        }
                        break;
                    // End tags only close list flags; cName is left as it was, so any text
                    // appearing after an end tag would still be attributed to the last start
                    // element.
                    case XmlNodeType.EndElement: // End element
                        if (reader.Name == "StandardPeriodList")
                        {
                            inPeriods = false;
                        }
                        if (reader.Name == "TTTeacherList")
                        {
                            inStaff = false;
                        }
                        if (reader.Name == "TeachingGroupList")
                        {
                            inTeachingGroups = false;
                        }
                        if (reader.Name == "LessonList")
                        {
                            inLessons = false;
                        }
                        if (reader.Name == "TTDayList")
                        {
                            inDays = false;
                        }
                        if (reader.Name == "TTRoomList")
                        {
                            inRooms = false;
                        }
                            break;
                    // Indentation reaches the reader as Whitespace nodes rather than Text, so only
                    // real element text gets into these branches.
                    case XmlNodeType.Text:
                        if (inStaff && cName == "Code")
                        {
                            // Keyed by the teacher id captured from the TTTeacher attribute, which
                            // gives a map from id to teacher code.
                            TTTeacherRefId_TTTeacherCode.Add(tTTeacherRefId, reader.Value);
                        }

                        if (inTeachingGroups && cName == "ShortName")
                        {
                            // Keyed by the group id from the TeachingGroup attribute; the
                            // ShortName text becomes the lesson description.
                            TeachingGroupRefId_TeachingGroupName.Add(teachingGroupRefId, reader.Value);
                        }

                        //In the XML standards file the data is in this order:
                        //    < StandardPeriodList >
                        //    < StandardPeriod >
                        //    < PeriodIndex > 1 </ PeriodIndex >
                        //    < ShortName > Period 1 </ ShortName >
                        //    </ StandardPeriod >
                        if (inPeriods && cName == "PeriodIndex")
                        {
                            // Convert.ToInt32 throws FormatException for non-numeric text. The
                            // index stays set until the next PeriodIndex, which is what the
                            // ShortName that follows it relies on.
                            periodIndex = Convert.ToInt32(reader.Value);
                        }
                        if (inPeriods && cName == "ShortName")
                        {
                            //This gets the first instance of the code - we are assuming it is the short name
                            PeriodIndex_ShortName.Add(periodIndex, reader.Value);
                        }

                        if (inDays && cName == "TTDayId")
                        {
                            // Day ids stay strings, so "1" and "01" would be different keys here
                            // and in the lesson lookups below.
                            tTDayId = reader.Value;
                        }
                        if (inDays && cName == "ShortName")
                        {
                            //This gets the first instance of the code - we are assuming it is the short name
                            DayId_DayName.Add(tTDayId, reader.Value);
                        }

                        if (inRooms && cName == "Code")
                        {
                            // Keyed by the room code from the TTRoom attribute, with the Code text
                            // kept as the location shown for that room.
                            RoomCode_RoomName.Add(roomCode, reader.Value);
                        }

                        // Inside a lesson the same shared variables are reused as the lesson's own
                        // fields, overwriting whatever the Structures section left in them.
                        if (inLessons)
                        {
                            if (cName == "TTDayId")
                            {
                                tTDayId = reader.Value;
                            }
                            if (cName == "PeriodIndex")
                            {
                                periodIndex = Convert.ToInt32(reader.Value);
                            }
                            if (cName == "TeachingGroupRefId")
                            {
                                teachingGroupRefId = reader.Value;
                            }
                            if (cName == "TTTeacherRefId")
                            {
                                tTTeacherRefId = reader.Value;
                            }
                            if (cName == "TTRoomRefId")
                            {
                                //All the data is now captured to enable a row to be added.
                                string staffCode = TTTeacherRefId_TTTeacherCode[tTTeacherRefId];
                                // The block is the day id, the day's name in brackets, then the
                                // period's name. For example, day 1 named Day 1 and period 1 named
                                // Period 1 give "1(Day 1):Period 1".
                                string staffTimeBlock = tTDayId + "(" + DayId_DayName[tTDayId] + "):" + PeriodIndex_ShortName[periodIndex];
                                string lessonDescription = TeachingGroupRefId_TeachingGroupName[teachingGroupRefId];
                                // The room is looked up from this text node directly, because it
                                // is the field that completes the lesson and is not stored in a
                                // variable first.
                                string lessonLocation = RoomCode_RoomName[reader.Value];

                                AddRowToTimetable(staffCode, staffTimeBlock, lessonDescription, lessonLocation);
                            }
                        }
                        break;
                }
            }
        }
        #endregion KJ

        #region Tabulex
        /// <summary>
        /// Handles csv.
        /// Actually, there's no reason why a .txt also wouldn't work
        /// </summary>
        /// <param name="file"></param>
        public void ImportFromTabulex(string file)
        {
            //	Teacher;GroupType;Group;Weeknr;Day;Lesson;Starthour;startminute;EndHour;EndMinute;Length;Subject;Room
            //To enable us to omit irrelevant columns, we can interrogate the header row
            System.IO.StreamReader reader = new System.IO.StreamReader(@ACalData.MMCDataset.TimetableMappings[0].FileName);
            // Reads the file named by the first TimetableMappings row as semicolon-separated text.
            // The header line is read and split only to count its columns, and every later line
            // becomes one timetable row. A file with no lines at all makes ReadLine return null,
            // and the Split call then throws.
            int numberOfColumns = reader.ReadLine().Split(new char[] { ';' }).Length;
            string row = string.Empty;

            while ((row = reader.ReadLine()) != null)
            {
                // Split keeps empty cells, so positions stay fixed even when a field is blank. A
                // line with fewer than eight cells throws IndexOutOfRangeException at the first
                // missing index.
                string[] cells = row.Split(new char[] { ';' });

                //Teacher;GroupType;Group;Weeknr;Day;Lesson;Starthour;startminute;EndHour;EndMinute;Length;Subject;Room
                string staffCode = cells[2];//we ignore Teacher because it's displayed in the form Surname, Title
                // For a line A;B;C;D;E;F;G;H the row gets teacher C, session G:H, description D-E
                // and location F.
                string staffTimeBlock = cells[6] + ":" + cells[7];
                string lessonDescription = cells[3] + "-" + cells[4];
                string lessonLocation = cells[5];
                AddRowToTimetable(staffCode, staffTimeBlock, lessonDescription, lessonLocation);
            }
        }
        #endregion Tabulex

        #region Engage
        /// <summary>
        /// notes:  the columns we need are:
        /// "Teacher: Staff Code",    - the actual columnd Engage uses
        /// "1) Week", 
        /// "DayOfCycle", 
        /// "PeriodID", 
        /// "LocationName",
        /// "YearGroup", 
        /// "Class: ClassName", 
        /// - the corresponding Engage columns for these next two are "TeachingGroup: Code" and "TeachingGroup: Description"
        /// "Absence: AbsenceType", 
        /// "VoidReason"
        /// [0]TimetableID,
        /// [1]TermID,
        /// [2]Explain,
        /// [3]Week,
        /// [4]Term,
        /// [5]TeachingGroup: Code,  Code as reflected on class lists
        /// [6]Teacher: StaffTitle,
        /// [7]Teacher: StaffSurname,
        /// [8]Teacher: StaffForename,
        /// [9]Teacher: StaffID,
        /// [10]Teacher: Staff Code,   Code as displayed on some screens. Not worth bothering about
        /// [11]DayOfWeek,
        /// [12]1) Week,
        /// [13]DayOfCycle,
        /// [14]PeriodID,
        /// [15]LocationName,
        /// [16]LocationStartingTime,
        /// [17]LocationEndingTime,
        /// [18]LocationSort,
        /// [19]Description,
        /// [20]IsVariation,
        /// [21]TimetableState,
        /// [22]YearGroup,
        /// [23]CodeName,
        /// [24]Class: ClassName,
        /// [25]TeachingGroup: Description, description as reflected on class lists
        /// [26]Absence: AbsenceType,
        /// [27]_TTDate,
        /// [28]VoidReason
        /// </summary>
        /// <param name="serverName"></param>
        /// <param name="dbName"></param>
        /// <param name="userName"></param>
        /// <param name="password"></param>
        public void ImportFromEngageDB(string serverName, string dbName, string userName, string password)
        {
            // Each part goes through SqlConnectionStringBuilder, which quotes values containing
            // separators such as ';'. A null part becomes an empty string rather than being left
            // unset.
            SqlConnectionStringBuilder connBuilder = new SqlConnectionStringBuilder();
            connBuilder.DataSource = serverName ?? string.Empty;
            connBuilder.InitialCatalog = dbName ?? string.Empty;
            connBuilder.UserID = userName ?? string.Empty;
            connBuilder.Password = password ?? string.Empty;
            using (SqlConnection conn =
                new SqlConnection(connBuilder.ConnectionString))
            {
                // Open connection 
                try
                {
                    // Open throws SqlException when it fails, and the catch below reports it; the
                    // State check covers an Open that returns without opening.
                    conn.Open();

                    if (conn.State == ConnectionState.Open)
                    {
                        //Get the staff timetable
                        System.Data.DataTable engageStaffTT = ExecuteStoredProcToImportTimetableData(conn);
                        ExecuteStoredProcToImportStaffDataFromEngage(conn, engageStaffTT);
                        // The source is recorded as server and database joined by a colon, for
                        // example SRV:SchoolDb, with a fixed description.
                        SaveTimetableMappings(serverName + ":" + dbName, "Direct import");
                    }
                    else
                    {
                        MessageBox.Show("Connection failed.");
                    }
                }
                catch (SqlException e1)
                {
                    // Only SqlException is caught here; any other exception type passes up to the
                    // caller.
                    ErrorHandler.Handle(e1, "", "");
                }
            }
        }

        /// <summary>
        /// Clears Timetable, runs the stored procedure into a fresh DataTable and locates the
        /// needed columns by caption. It then adds one timetable row per result row, reformats the
        /// session names and returns the raw table for the staff step.
        /// </summary>
        private System.Data.DataTable ExecuteStoredProcToImportTimetableData(SqlConnection conn)
        {
            Timetable.Clear();

            using (SqlCommand cmd = new SqlCommand("export_TimetableData", conn))
            {
                SqlDataAdapter da = new SqlDataAdapter(cmd);
                da.SelectCommand.CommandType = CommandType.StoredProcedure;
                System.Data.DataTable engagedata = new System.Data.DataTable();

                try
                {
                    da.Fill(engagedata);
                }
                catch (Exception ex)
                {
                    // A failed Fill is reported and processing continues with whatever rows were
                    // loaded, possibly none, so the loop below may add nothing.
                    CyviTia.AddinUtils.ErrorHandler.Handle(ex, "", "");
                }

                // Every index starts at 0, so a caption missing from the result makes that field
                // read column 0 instead.
                int yearGroupCodeColumnIndex = 0;
                int classNameColumnIndex = 0;
                int staffCodeColumnIndex = 0;
                int weekColumnIndex = 0;
                int dayColumnIndex = 0;
                int periodColumnIndex = 0;
                int locationColumnIndex = 0;
                int roomIdColumnIndex = 0;
                bool engageRoomNamesIncluded = false;

                // Captions are matched exactly and case-sensitively; if two columns share a
                // caption, the later one wins.
                for (int i = 0; i < engagedata.Columns.Count; i++)
                {
                    if (engagedata.Columns[i].Caption == "YearGroup")
                    {
                        yearGroupCodeColumnIndex = i;
                    }
                    if (engagedata.Columns[i].Caption == "ClassName")
                    {
                        classNameColumnIndex = i;
                    }
                    if (engagedata.Columns[i].Caption == "StaffTimeTableStaffCode")
                    {
                        staffCodeColumnIndex = i;
                    }
                    if (engagedata.Columns[i].Caption == "WeekNumber")
                    {
                        weekColumnIndex = i;
                    }
                    if (engagedata.Columns[i].Caption == "DayOfWeek")
                    {
                        dayColumnIndex = i;
                    }
                    if (engagedata.Columns[i].Caption == "PeriodID")
                    {
                        periodColumnIndex = i;
                    }
                    if (engagedata.Columns[i].Caption == "RoomID")
                    {
                        roomIdColumnIndex = i;
                    }
                    if (engagedata.Columns[i].Caption == "RoomName")
                    {
                        locationColumnIndex = i;
                        // This flag records that a real room name column exists, which decides the
                        // fallback below.
                        engageRoomNamesIncluded = true;
                    }
                }
                if (engageRoomNamesIncluded == false)
                {
                    // Without a RoomName column, the room id column supplies the location.
                    locationColumnIndex = roomIdColumnIndex;
                }

                //Now we can scan the rows
                foreach (DataRow row in engagedata.Rows)
                {
                    // Every result row produces a timetable row, including rows with empty teacher
                    // or class fields.
                    CreateTimetableRowFromEngageTTRow(yearGroupCodeColumnIndex, classNameColumnIndex, staffCodeColumnIndex, weekColumnIndex, dayColumnIndex, periodColumnIndex, locationColumnIndex, row);
                }
                // Session names are reformatted only after every row is in, because the multi-week
                // test scans the whole table.
                MakeSessionNamesReadableAndSortable();
                return engagedata;           
            }
        }

        /// <summary>
        /// Builds the four strings for one result row from the column positions found by the
        /// caller.
        /// </summary>
        private void CreateTimetableRowFromEngageTTRow(int yearGroupCodeColumnIndex, int classNameColumnIndex, int staffCodeColumnIndex, int weekColumnIndex, int dayColumnIndex, int periodColumnIndex, int locationColumnIndex, DataRow engageTTRow)
        {
            string staffCode = string.Empty;
            staffCode = engageTTRow[staffCodeColumnIndex].ToString();
            string descriptionOfTimeSlot = string.Empty;
            // DBNull.ToString() gives an empty string, so a null week counts as absent. Week 2,
            // day 3, period 4 give "2: 3: 4", with spaces; with no week the result is "3:4",
            // without spaces.
            if (string.IsNullOrEmpty(engageTTRow[weekColumnIndex].ToString()))
            {
                descriptionOfTimeSlot = engageTTRow[dayColumnIndex]?.ToString() + ":" + engageTTRow[periodColumnIndex]?.ToString();
            }
            else
            {
                descriptionOfTimeSlot = engageTTRow[weekColumnIndex]?.ToString() + ": " + engageTTRow[dayColumnIndex]?.ToString() + ": " + engageTTRow[periodColumnIndex]?.ToString();
            }
            // Year group 7 and class 7A give "7-7A"; a missing value leaves just its side of the
            // hyphen empty.
            string lessonDescription = engageTTRow[yearGroupCodeColumnIndex]?.ToString() + "-" + engageTTRow[classNameColumnIndex]?.ToString();
            string lessonLocation = engageTTRow[locationColumnIndex].ToString();

            AddRowToTimetable(staffCode, descriptionOfTimeSlot, lessonDescription, lessonLocation);
        }

        /// <summary>
        /// Imports an Engage-exported CSV-formatted timetable and struct
        /// ures it as a tabular data.
        /// </summary>
        public void ImportTimetableFromEngageFromFile()
        {
            //notes:  the columns we need are:
            //"Teacher: Staff Code", "1) Week", "DayOfCycle", "PeriodID", "LocationName", "YearGroup", "Class: ClassName", "Absence: AbsenceType", "VoidReason"
            //[0]TimetableID,[1]TermID,[2]Explain,[3]Week,[4]Term,[5]CodeName(TeachingGroup),[6]Teacher: StaffTitle,[7]Teacher: StaffSurname,[8]Teacher: StaffForename,[9]Teacher: StaffID,[10]Teacher: Staff Code(not used),
            //[11]DayOfWeek,[12]1) Week,[13]DayOfCycle,[14]PeriodID,[15]LocationName,[16]LocationStartingTime,[17]LocationEndingTime,[18]LocationSort,[19]Description,[20]IsVariation,[21]TimetableState,[22]YearGroup,
            //[23]CodeName,[24]Class: ClassName,[25]TeachingGroup: Description,[26]Absence: AbsenceType,[27]_TTDate,[28]VoidReason

            //To enable us to omit irrelevant columns, we can interrogate the header row

            System.IO.StreamReader reader = new System.IO.StreamReader(@ACalData.MMCDataset.TimetableMappings[0].FileName);

            // Reads the comma-separated file named by the first TimetableMappings row; the header
            // line is only consumed. For each data line it records a staff code for each staff id,
            // builds a session from cells 12 to 14 and adds a timetable row. Afterwards, session
            // names are reformatted and staff codes are replaced using the recorded map.
            int numberOfColumns = reader.ReadLine().Split(new char[] { ',' }).Length;
            string row = string.Empty;

            while ((row = reader.ReadLine()) != null)
            {
                // Cells are taken by position, not by header name, so the file's column order must
                // match the layout listed above.
                string[] cells = row.Split(new char[] { ',' });

                string staffId = cells[9];
                string staffCode = cells[10];
                // The map is created on first use and kept across imports. The first code recorded
                // for an id wins; later lines with the same id do not change it.
                if (StaffCodeFromID == null) StaffCodeFromID = new Dictionary<string, string>();
                if (!(StaffCodeFromID.ContainsKey(staffId)))
                {
                    StaffCodeFromID.Add(staffId, staffCode);
                }
                string staffTimeBlock = string.Empty;
                if (!String.IsNullOrEmpty(cells[12])) //i.e. a week number is provided, which implies a full timetable
                {
                    // Week 2, day 3, period 4 give "2:3:4"; with the week cell empty, the result
                    // is "3:4".
                    staffTimeBlock = cells[12] + ":" + cells[13] + ":" + cells[14];
                }
                else
                {
                    staffTimeBlock = cells[13] + ":" + cells[14];
                }

                // The description comes from cell 5 and the location from cell 19, so a line must
                // have at least 20 cells.
                string lessonDescription = cells[5];
                string lessonLocation = cells[19];
                AddRowToTimetable(staffCode, staffTimeBlock, lessonDescription, lessonLocation);
            }
            // Reformatting runs before the codes are replaced, and both act on the whole table
            // rather than just the lines read here.
            MakeSessionNamesReadableAndSortable();
            EnsureEngageFilesUseStaffCode();
        }

        /// <summary>
        /// Engage is corrupted. The header says Staff Code, the data in that column are the Staff IDs and the actual Staff Codes are in the next column.
        /// </summary>
        private void EnsureEngageFilesUseStaffCode()
        {
            // Each staff row's StaffCode is set from the id map filled by the file import. For an
            // id not in the map, TryGetValue gives null, and null is what is assigned.
            foreach (StaffRow stff in Staff)
            {
                string staffCode = string.Empty;
                StaffCodeFromID.TryGetValue(stff.StaffID, out staffCode);
                stff.StaffCode = staffCode;
            }
        }

        /// <summary>
        /// Returns the text between the first '(' and the final character of the first Teacher that
        /// begins with the given id, so "12(XYZ)" gives XYZ. Because this is a prefix test, id "1"
        /// also matches "12(XYZ)", and table order decides. A Teacher with no '(' makes IndexOf
        /// return -1, so everything but its last character is returned. No match gives an empty
        /// string.
        /// </summary>
        private string GetStaffCodefromTimetable(string staffID)
        {
            foreach (var item in Timetable)
            {
                if (item.Teacher.StartsWith(staffID))
                {
                    string staffCode = item.Teacher.Substring(item.Teacher.IndexOf("(") + 1);    //942(CJS) - removes "942"
                    staffCode = staffCode.Substring(0, staffCode.Length - 1);                   //CJS - removes ")"
                    return staffCode;
                }
            }
            return string.Empty;
        }

        internal void MakeSessionNamesReadableAndSortable()
        {
            // This runs only for the one source value checked here, and only while the first row's
            // session still holds a colon. It needs at least one TaskSettings row and one
            // Timetable row.
            if (TaskSettings[0].ImportFrom != "Engage") return;
            if (!(Timetable[0].Session.Contains(":"))) return;

            // The week test is made once for the whole table, so every row is formatted the same
            // way.
            var multiWeekTT = EngageSessionNumbersIndicateMultiWeekTimetable();

            //Sessions are recorded in the form W1:D1:P01(in a 1-week timetable) 
            //or W1:D1:P01 (in a timetable with more than one week)
            foreach (TimetableRow item in Timetable)
            {
                // Each session is rewritten in place, so the original colon-separated form is no
                // longer kept after this loop.
                item.Session = SessionNameWithWordsAndDayNumberWithTwoDigits(item.Session, multiWeekTT);
            }
        }

        /// <summary>
        /// Splits on ':' and rebuilds the name using the week and day words from the first Settings
        /// row of BasicData.
        /// </summary>
        internal string SessionNameWithWordsAndDayNumberWithTwoDigits(string session, bool multiWeekTT)
        {
            var sessionElements = session.Split(':');
            string weekTerm = ACalData.BasicData.Settings[0].WeekTerm;
            string dayTerm = ACalData.BasicData.Settings[0].DayTerm;

            if (multiWeekTT)
            {
                // With the words Week and Day, "2:3:4" gives "Week2: Day3: Session 04". Only the
                // last part is trimmed, so "2: 3: 4" gives "Week2: Day 3: Session 04".
                return $"{weekTerm}{sessionElements[0]}: {dayTerm}{sessionElements[1]}: Session {TwoCharacterNumberString(sessionElements[2])}";
            }
            else if (sessionElements.Length == 3)
            {
                // In a one-week table the week part is dropped, so "1:3:4" gives "Day3: Session
                // 04".
                return $"{dayTerm}{sessionElements[1]}: Session {TwoCharacterNumberString(sessionElements[2])}";
            }
            else
            {
                // A two-part session "3:4" also gives "Day3: Session 04".
                return $"{dayTerm}{sessionElements[0]}: Session {TwoCharacterNumberString(sessionElements[1])}";
            }
        }

        private string TwoCharacterNumberString(string number)
        {
            // Pads only a value of other than two characters after trimming: "4" gives "04" and
            // "12" stays as it is, but "123" becomes "0123" and an empty string becomes "0".
            if (number.Trim().Length == 2) return number.Trim();
            return "0" + number.Trim();
        }

        /// <summary>
        /// Rows are checked in table order, and the first decisive row settles the answer. A
        /// two-part session means false, and a week part other than the exact string "1" means
        /// true, so "01" counts as a different week. A table whose week parts are all "1" counts as
        /// single-week.
        /// </summary>
        private bool EngageSessionNumbersIndicateMultiWeekTimetable()
        {
            foreach (var item in Timetable)
            {
                string[] sessionElements = item.Session.Split(':');
                if (sessionElements.Length == 2) return false;
                if (sessionElements[0] != "1") return true; //week number is greater than 1
            }
            return false;
        }

        internal void IdentifyUpdateChanges()
        {
            int total = Timetable2.Rows.Count;
            int i = 0;
            foreach (Timetable2Row updateTT in Timetable2)
            {
                // Session and Teacher must match exactly. Apostrophes are doubled so that a value
                // containing one still forms a valid Select expression.
                string rowFilter = $"[Session]='{updateTT.Session?.Replace("'", "''")}' and [Teacher]='{updateTT.Teacher?.Replace("'", "''")}'";
                DataRow[] matchingRows = Timetable.Select(rowFilter);
                // No match adds a row marked Create, and one match is compared field by field.
                // Several matches leave the update row with Processed false and change nothing in
                // Timetable.
                switch (matchingRows.Length)
                {
                    case 0:
                        //no match in the master timetable, which implies a create
                        AddUpdateRowToTimetable(updateTT);
                        break;
                    case 1:
                        UpdateTimetableRowToMatchUpdateRow(updateTT, matchingRows);
                        break;
                    default:
                        updateTT.Processed = false;
                        //more than one match, which should not arise
                        break;
                }
                i++;
                // Progress is reported after every row, with the teacher's name, as a count of
                // rows done out of the total.
                MMC.UpdateOnScreenFeedbackAndLog($"{i.ToString()} of {total.ToString()} timetable items processed. ({updateTT.Teacher})", true, false, false);
            }
            // A lesson made before that the new timetable no longer has (a file with one line per
            // lesson simply leaves it out) is deleted, when the new timetable holds its teacher (a
            // file of some of the staff leaves the others' lessons as they are).
            foreach (TimetableRow heldTT in Timetable)
            {
                string teacherFilter = $"[Teacher]='{heldTT.Teacher.Replace("'", "''")}'";
                // Only rows already applied, marked Created or Changed, are candidates; rows added
                // or marked by the loop above carry the present-tense values and are skipped. Each
                // candidate costs two Select scans of Timetable2.
                if ((heldTT.UpdateAction == "Created" || heldTT.UpdateAction == "Changed")
                    && Timetable2.Select(teacherFilter).Length > 0
                    && Timetable2.Select($"[Session]='{heldTT.Session.Replace("'", "''")}' and {teacherFilter}").Length == 0)
                {
                    heldTT.UpdateAction = "Delete";
                }
            }
        }

        /// <summary>
        /// This method simply marks staff who have staff-specific timetable updates
        /// </summary>
        public void MarkStaffThatHaveTimetableUpdates()
        {
            // The filter is declared outside the try, so the error report can include the last
            // filter that was built.
            string filter = string.Empty;
            try
            {
                foreach (ACalMcmDataset.StaffRow stff in Staff)
                {
                    filter = FilterForStaffTimetableAdjustedForTimetableType(filter, stff);

                    // When the helper returns an empty filter, Select returns every row. In that
                    // case HasUpdates is true for every staff member whenever Timetable holds any
                    // rows.
                    if (Timetable.Select(filter).Length > 0) //i.e. lines were returned
                    {
                        stff.HasUpdates = true;
                    }
                    else
                    {
                        stff.HasUpdates = false;
                    }
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex, "", "filter:" + filter);
            }
        }

        /// <summary>
        /// This changes any create, change or delete activities for a particular staff
        /// </summary>
        /// <param name="staff"></param>
        public void MarkUpdateActionsAsCompleted(string staff)
        {
            // Called for one teacher at a time, matched exactly, and turns each pending action
            // into its past tense. A deleted row has its Subject and Location emptied, so a later
            // comparison sees a free slot, and a new subject there becomes Create.
            foreach (TimetableRow TTRow in Timetable)
            {
                if (TTRow.Teacher == staff)
                {
                    if (TTRow.UpdateAction == "Create")
                    {
                        TTRow.UpdateAction = "Created";
                    }
                    if (TTRow.UpdateAction == "Change")
                    {
                        TTRow.UpdateAction = "Changed";
                    }
                    if (TTRow.UpdateAction == "Delete")
                    {
                        TTRow.Subject = string.Empty;
                        TTRow.Location = string.Empty;
                        TTRow.UpdateAction = "Deleted";
                    }
                }
            }
        }

        public bool TimetableHasUpdates()
        {
            bool ttHasUpdates = false;
            foreach (TimetableRow TTRow in Timetable)
            {
                // Only the present-tense values count as outstanding; the past-tense ones set by
                // MarkUpdateActionsAsCompleted do not. All rows are scanned even after a hit.
                if (TTRow.UpdateAction == "Create" || TTRow.UpdateAction == "Change" || TTRow.UpdateAction == "Delete")
                {
                    ttHasUpdates = true;
                }
            }
            return ttHasUpdates;
        }

        /// <summary>
        /// Same whole-table scan as TimetableHasUpdates, but looking for the completed-create value
        /// held in ACalStrings.Created.
        /// </summary>
        internal bool TimetableHasCreatedItems()
        {
            bool ttHasCreatedItems = false;
            foreach (TimetableRow TTRow in Timetable)
            {
                if (TTRow.UpdateAction == ACalStrings.Created)
                {
                    ttHasCreatedItems = true;
                }
            }
            return ttHasCreatedItems;
        }

        /// <summary>
        /// Copies the four fields of a row from the new timetable into Timetable and marks the
        /// source row as processed.
        /// </summary>
        private void AddUpdateRowToTimetable(Timetable2Row updateRow)
        {
            TimetableRow newRow = Timetable.NewTimetableRow();
            newRow.Location = updateRow.Location;
            newRow.Session = updateRow.Session;
            newRow.Subject = updateRow.Subject;
            newRow.Teacher = updateRow.Teacher;
            // A free period of a new row needs no appointment, as in AddRowToTimetable.
            if (!string.IsNullOrEmpty(updateRow.Subject)) newRow.UpdateAction = "Create";
            Timetable.Rows.Add(newRow);
            updateRow.Processed = true;
        }

        /// <summary>
        /// After attempting to match returns fewer than 2 rows this method compares a single row returned from the matching timetable and changes it if there is a change to be made
        /// </summary>
        /// <param name="updateRow"></param>
        /// <param name="matchingRows"></param>
        private static void UpdateTimetableRowToMatchUpdateRow(Timetable2Row updateRow, DataRow[] matchingRows)
        {
            // Only the first matching row is used; IdentifyUpdateChanges calls this only when
            // exactly one row matched.
            TimetableRow timetableRowToUpdate = (TimetableRow)matchingRows[0];
            // Location is compared as stored but written back trimmed, and a difference marks the
            // row Change.
            if (updateRow.Location != timetableRowToUpdate.Location)
            {
                timetableRowToUpdate.Location = updateRow.Location.Trim();
                timetableRowToUpdate.UpdateAction = "Change";
            }
            // Subject is compared trimmed. An empty held subject means a lesson now fills a free
            // slot (Create), and an empty new subject means the lesson is gone (Delete); otherwise
            // the mark is Change. This decision replaces any Change set by the location test.
            if (updateRow.Subject.Trim() != timetableRowToUpdate.Subject.Trim())
            {
                if (string.IsNullOrEmpty(timetableRowToUpdate.Subject))
                {
                    timetableRowToUpdate.UpdateAction = "Create";
                }
                else
                {
                    if (string.IsNullOrEmpty(updateRow.Subject))
                    {
                        timetableRowToUpdate.UpdateAction = "Delete";
                    }
                    else
                    {
                        timetableRowToUpdate.UpdateAction = "Change";
                    }
                }
                // On Delete the old subject is kept, so the lesson to remove can still be
                // identified until MarkUpdateActionsAsCompleted empties it. Held "7A" and new ""
                // give Delete with Subject still "7A"; held "" and new "8B" give Create with
                // Subject "8B".
                if (timetableRowToUpdate.UpdateAction != "Delete")
                {
                    timetableRowToUpdate.Subject = updateRow.Subject.Trim();
                }
            }
        }

        /// <summary>
        /// Builds a Select expression for one staff member's pending rows. For identifier ABC it
        /// gives [Teacher]='ABC' AND ([UpdateAction]='Create' OR [UpdateAction]='Change' OR
        /// [UpdateAction]='Delete'). The filter argument passed in is overwritten.
        /// </summary>
        private string FilterForStaffTimetableAdjustedForTimetableType(string filter, StaffRow staffRow)
        {
            //To advantage of indexing we should include relevant TT Update Codes - Create, Change, Delete
            string checkedStaffIdentifier = CyviTia.AddinUtils.Utils.CheckSearchStringForApostrophes(StaffIdentifierRelevantToDatasource(staffRow));
            string taskFilter;
            filter = taskFilter = $"[Teacher]='{checkedStaffIdentifier}' AND ([UpdateAction]='Create' OR [UpdateAction]='Change' OR [UpdateAction]='Delete')";
            // The default mode and UpdateTT return the same filter; any other mode returns an
            // empty string.
            if (MMC.SelectedActionMode == default(MMC.ActionMode))
            {
                return taskFilter;
            }
            else if (MMC.SelectedActionMode == MMC.ActionMode.UpdateTT)
            {
                return taskFilter;
            }
            else
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// The match should be made on ID because that's the inherent unique identifier in Engage and in the SIMS-Staff tables.
        /// In some instances the TT is exported simply by name, which losses human differentiation
        /// </summary>
        /// <param name="stff"></param>
        /// <returns></returns>
        internal string StaffIdentifierRelevantToDatasource(StaffRow stff)
        {
            // Picks the identifier that Timetable.Teacher is expected to hold for this staff
            // member: FullName for one source value and StaffCode for every other.
            string staffIdentifier = string.Empty;

            //Engage timetable exports identify staff by StaffCode
            //SIMS staff exports dont't use staff codes - there is no obivous replacement
            switch (TaskSettings[0].ImportFrom)
            {
                case "SIMS":
                    staffIdentifier = stff.FullName;
                    break;
                case "KJ":
                    staffIdentifier = stff.StaffCode;
                    break;
                default:
                    staffIdentifier = stff.StaffCode;
                    break;
            }

            // If that is empty, the first non-empty value of FullName, StaffCode and StaffID is
            // used instead. An exception while reading them is swallowed and leaves the identifier
            // as it was, so an empty string is returned when nothing is found.
            if (string.IsNullOrEmpty(staffIdentifier))
            {
                try
                {
                    if (!string.IsNullOrEmpty(stff.FullName))
                    {
                        staffIdentifier = stff.FullName;
                    }
                    else if (!string.IsNullOrEmpty(stff.StaffCode))
                    {
                        staffIdentifier = stff.StaffCode;
                    }
                    else if (!string.IsNullOrEmpty(stff.StaffID))
                    {
                        staffIdentifier = stff.StaffID;
                    }
                }
                catch (Exception)
                {

                }
            }

            return staffIdentifier;
        }

        /// <summary>
        /// Called to establish whether anyone has TT records to create or change. If not, the Create New and Update messages will not be offered
        /// </summary>
        /// <returns>Bool - at least one staff has TT records</returns>
        internal bool AtLeastOneSelectedStaffHasCompletedTTRecords()
        {
            // Only selected staff are considered. A row counts when its Teacher equals the staff
            // identifier exactly and it is marked Changed or Created. The method returns on the
            // first such row, so in the worst case it scans every row for every selected staff
            // member.
            foreach (StaffRow staff in Staff)
            {
                if (staff.Selected)
                {
                    var staffCode = StaffIdentifierRelevantToDatasource(staff);
                    foreach (TimetableRow tt in Timetable)
                    {
                        if (tt.Teacher == staffCode)
                        {
                            if ((tt.UpdateAction == "Changed") || (tt.UpdateAction == "Created"))
                            {
                                return true;
                            }
                        }
                    }
                }
            }
            return false;
        }

		#endregion Engage

		#region Categories
		/// <summary>
		/// Adds common categories for the parts of the task that are switched on. Rows already
		/// present are kept, because each add first checks for the name.
		/// </summary>
		internal void CreateCommonCategories()
        {
            //check whether common categories already exist
            if (CommonCategories.Count == 0)
            { 
                CommonCategories.Clear();
            }

            if (TaskSettings[0].TermDates)
            {
                CreateOrUpdateCommonCategoryWithYearName(ACalCategories.TermDatesCategoryName());
            }
            if (TaskSettings[0].Events)
            {
                CreateEventsCategoriesInCommonCategories();
            }
            if (TaskSettings[0].IndividualTimetables)
            {
                CreateOrUpdateCommonCategoryWithYearName(ACalCategories.MyTimetableCategoryName());
            }
        }

        /// <summary>
        /// Adds the all-events category, then one category for each distinct non-empty category
        /// found among the BasicData events.
        /// </summary>
        private void CreateEventsCategoriesInCommonCategories()
        {
            //'All Events', and each event category will be created in the calendar
            CreateOrUpdateCommonCategoryWithYearName(ACalCategories.EventsCategoryName());
            //also have to create a category for each type of Event being handled
            foreach (ACalDataset.EventsRow thisEvent in ACalData.BasicData.Events)
            {
                if (!(string.IsNullOrEmpty(thisEvent.Category)))
                {
                    //Don't add it if this is a category that has already been added
                    if (!(CommonCategoryExists(thisEvent.Category)))
                    {
                        CreateOrUpdateCommonCategoryWithYearName(thisEvent.Category);
                    }
                }
            }
        }

        /// <summary>
        /// The stored name is the result of CategoryCheckedWithYearAdded. CommonCategoryExists
        /// applies the same call before searching, so the lookup compares against the key in the
        /// form it was stored.
        /// </summary>
        private void CreateOrUpdateCommonCategoryWithYearName(string catName)
        {
            if (CommonCategoryExists(catName)) return;

            ACalMcmDataset.CommonCategoriesRow thisRow = CommonCategories.NewCommonCategoriesRow();
            thisRow.Name = ACalCategories.CategoryCheckedWithYearAdded(catName);
            CommonCategories.AddCommonCategoriesRow(thisRow);
        }

        /// <summary>
        /// Rows.Find needs a single-column primary key on the table and throws
        /// MissingPrimaryKeyException otherwise, so the category name must be that key.
        /// </summary>
        internal bool CommonCategoryExists(string category)
        {
            if (CommonCategories.Rows.Find(ACalCategories.CategoryCheckedWithYearAdded(category)) == null)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Each non-empty part of a comma-separated value is added. Parts are not trimmed, so
        /// "Maths, Art" gives "Maths" and " Art". A value with no comma is added whole, and null or
        /// empty adds nothing.
        /// </summary>
        public void CheckForMulipleTimetableCategoriesAndAddToDatasetIfNecessary(string CategoryName)
        {
            if (string.IsNullOrEmpty(CategoryName)) return;
            if (CategoryName.Contains(","))
            {
                string[] bits = CategoryName.Split(',');
                for (int i = 0; i <= bits.Length - 1; i++)
                {
                    if (!string.IsNullOrEmpty(bits[i]))
                    {
                        AddTimetableCategoryIfNotAlreadyPresent(bits[i]);
                    }
                }
            }
            else
            {
                AddTimetableCategoryIfNotAlreadyPresent(CategoryName);
            }
        }

        /// <summary>
        /// Rebuilds the category list for one teacher from their non-empty subjects. The teacher is
        /// matched ignoring case and surrounding spaces, unlike TimetableSubjectsFor, which needs
        /// an exact match.
        /// </summary>
        internal void CreateTimetableCategories(string staff)
        {
            TimetableCategories.Clear();
            foreach (TimetableRow row in Timetable)
            {
                if ((row.Teacher.Trim().ToLower() == staff.Trim().ToLower()) && (!(string.IsNullOrEmpty(row.Subject))))
                {
                    AddTimetableCategoryIfNotAlreadyPresent(row.Subject);
                }
            }
        }

        /// <summary>
        /// Categories that also exist as common categories keep their colour, and the rest are
        /// recoloured by year prefix. The tables are reached through ACalData.MMCDataset rather
        /// than through this instance.
        /// </summary>
        internal void AddColoursToTimetableCategories()
        {
            foreach (ACalMcmDataset.TimetableCategoriesRow categoryRow in ACalData.MMCDataset.TimetableCategories)
            {
                if (!(ACalData.MMCDataset.CommonCategoryExists(categoryRow.Name)))
                {
                    categoryRow.ColourName = ColorBasedOnInitialCapitals(categoryRow.Name);
                }
            }
        }

        /// <summary>
        /// This alters the colour based on the initial letters of the category. Initially colours were added on a differet basis
        /// </summary>
        /// <param name="name"></param>
        /// <returns>The name of an intenral .Net colour</returns>
        public string ColorBasedOnInitialCapitals(string name)
        {
            // The first YearGroupColours row whose YearName begins the name wins, so order
            // matters: with rows "1" then "10", "10A" gets the colour of "1". With no match, the
            // colour comes from ACalCategories.NextColourName.
            foreach (ACalMcmDataset.YearGroupColoursRow row in ACalData.MMCDataset.YearGroupColours)
            {
                if (name.StartsWith(row.YearName))
                {
                    return row.YearColourName;
                }                    
            }

            return ACalCategories.NextColourName();
        }

        /// <summary>
        /// The key is searched in its year-checked form, while the colour is chosen from the name
        /// as given, so the year added to the stored name does not affect the colour match.
        /// </summary>
        private void AddTimetableCategoryIfNotAlreadyPresent(string categoryName)
        {
            var categoryForSearch = ACalCategories.CategoryCheckedWithYearAdded(categoryName);
            if (TimetableCategories.Rows.Find(categoryForSearch) == null)
            {
                ACalMcmDataset.TimetableCategoriesRow thisRow = TimetableCategories.NewTimetableCategoriesRow();
                thisRow.Name = ACalCategories.CategoryCheckedWithYearAdded(categoryName);
                thisRow.ColourName = ColorBasedOnInitialCapitals(categoryName);
                TimetableCategories.AddTimetableCategoriesRow(thisRow);
            }
        }

        /// <summary>
        /// Same lookup as CommonCategoryExists, but on TimetableCategories, so it needs the same
        /// primary key on the name.
        /// </summary>
        private bool TimetableCategoryExists(string category)
        {
            if (TimetableCategories.Rows.Find(ACalCategories.CategoryCheckedWithYearAdded(category)) == null)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Collects the distinct non-empty subjects for an exact Teacher match and sorts them with
        /// the default string comparer.
        /// </summary>
        public List<string> TimetableSubjectsFor(string staffCode)
        {
            List<string> regList = new List<string>();
            foreach (TimetableRow row in Timetable.Rows)
            {
                if (row.Teacher == staffCode)
                {
                    if (!(regList.Contains(row.Subject)))
                    {
                        if (!(string.IsNullOrEmpty(row.Subject)))
                        {
                            regList.Add(row.Subject);
                        }
                    }
                }
            }
            regList.Sort();
            return regList;
        }
        #endregion 

        /// <summary>
        /// This method is called after confirm details has been processed means that the user is close to leaving the Task Pane.
        /// It lists the items the user have selected as the task progresses.
        /// </summary>
        /// <returns>String to informat the user of the items selected for processing</returns>
        public string SelectedItmesAsString()
        {
            // With term dates, events and timetables all switched on, and TermTerm set to "Term",
            // the result is " Term Dates,  Events and Timetable details". Term dates and
            // timetables alone give " Term Dates and Timetable details", and events alone give "
            // Events". The leading space stays in the output.
            System.Text.StringBuilder sb = new System.Text.StringBuilder();
            // Because of this leading space, an item is already listed only when sb.Length is
            // greater than one.
            sb.Append(" ");
            if (TaskSettings[0].TermDates)
            {
                sb.Append(ACalData.BasicData.Settings[0].TermTerm + " Dates");
            }
            if (TaskSettings[0].Events)
            {
                if (sb.Length > 1)
                {
                    if (TaskSettings[0].IndividualTimetables)
                    {
                        sb.Append(", ");
                    }
                    else
                    {
                        sb.Append(" and ");
                    }
                }
                sb.Append(" Events");
            }
            if (TaskSettings[0].IndividualTimetables)
            {
                if (sb.Length > 1)
                {
                    if (TaskSettings[0].IndividualTimetables)
                    {
                        sb.Append(" and ");
                    }
                    else
                    {
                        sb.Append(", ");
                    }
                }
                sb.Append("Timetable details");
            }
            return sb.ToString();
        }

    }
}
