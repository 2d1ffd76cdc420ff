#pragma warning disable 1591

namespace CyviTia.ACalWinFormLib.Data {
    
    
    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    [global::System.ComponentModel.ToolboxItem(true)]
    [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema")]
    [global::System.Xml.Serialization.XmlRootAttribute("ACalMcmDataset")]
    [global::System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")]
    public partial class ACalMcmDataset : global::System.Data.DataSet {
        public enum FileType { SimsAllStaffTimetables, SimsStafftimetableWithDaysAsColumnNames, SimsStaffTimetableWithPeriodsAsColumnNames, UnknownFormat, NoFileFound, MMC }
        public FileType SelectedFileType;

        public void ReadACalManagerDatatFromXML() {
            Reset(true);
        }


        public enum StaffCodeFormat { firstAndLastNameInitials, firstNameInitialAndFirstAndLastLettersOfLastName, firstNameInitialAndFirstTwoLettersOfLastName };
        public StaffCodeFormat SelectedStaffCodeFormat;

        private System.Collections.Generic.Dictionary<string, string> StaffCodeFromID;

        string fullDataFileLocation;
        public void Reset(bool reload) {

            string folderLocation = CyviTia.AddinUtils.Locations.AppDataFolderPath;
            fullDataFileLocation = folderLocation + @"\" + dataFileName;

            if (reload) {
                if (System.IO.File.Exists(fullDataFileLocation)) {
                    CyviTia.AddinUtils.Log.Record("Clearing ACalMmcDataset");
                    CyviTia.AddinUtils.Log.Record("Load " + dataFileName);
                    Clear();
                    ReadXml(fullDataFileLocation);
                } else {
                    SelectiveClear();
                }
            } else {
                SelectiveClear();
            }

            SetTaskSettingsToDefault();
            AddDefaultEntriesToYearGroupColoursIfEmpty();
        }

        public void SelectiveClear() {
            CyviTia.AddinUtils.Log.Record("Clearing selected entries in ACalMmcDataset.TaskSettings");
            Staff.Clear();
            Timetable.Clear();
            Timetable2.Clear();
            TimetableAppointments.Clear();
            TimetableCategories.Clear();
            TimetableFiles.Clear();
            SessionNameMappings.Clear();
        }

        public void SetTaskSettingsToDefault() {
            if (TaskSettings.Count == 0) {
                CyviTia.AddinUtils.Log.Record("Setting ACalMmcDataset.TaskSettings to defaults");
                TaskSettingsRow task = TaskSettings.NewTaskSettingsRow();                
                TaskSettings.AddTaskSettingsRow(task);
            }
            if (DateSettings.Count == 0) { DateSettings.AddDateSettingsRow(DateSettings.NewDateSettingsRow()); }
        }

        private void AddDefaultEntriesToYearGroupColoursIfEmpty() {

            if (YearGroupColours.Count == 0 ) {

                AddYearToYearGroupColours("7");
                AddYearToYearGroupColours("8");
                AddYearToYearGroupColours("9");
                AddYearToYearGroupColours("10");
                AddYearToYearGroupColours("11");
                AddYearToYearGroupColours("12");
                AddYearToYearGroupColours("13");                
            }
        }

        private void AddYearToYearGroupColours(string year) {
            YearGroupColoursRow r = YearGroupColours.NewYearGroupColoursRow();
            r.YearName = year;
            r.YearColourName = Logic.ACalCategories.NextColourName();
            YearGroupColours.AddYearGroupColoursRow(r);
        }

        public void SaveACalManagerDataset() {

            if (HasChanges()) {
                string folderLocation = CyviTia.AddinUtils.Locations.AppDataFolderPath;
                string fullDataFileLocation = folderLocation + @"\" + dataFileName;

                CyviTia.AddinUtils.Log.Record("Saving " + dataFileName);
                
                WriteXml(fullDataFileLocation);
                AcceptChanges();
            }
        }

        public void SelectAllStaff() {

            if (Logic.MMC.SelectedActionMode == Logic.MMC.ActionMode.UpdateTT) {
                foreach (StaffRow rw in Staff) {
                    if (rw.HasUpdates) { rw.Selected = true; }
                }
            } else {
                foreach (StaffRow rw in Staff) {
                    rw.Selected = true;
                }
            }
            WriteXml(fullDataFileLocation);
        }

        public void DeSelectAllStaff() {
            foreach (StaffRow rw in Staff) {
                rw.Selected = false;
            }
            WriteXml(fullDataFileLocation);
        }

        public bool AtLeastOneStaffSelected() {

            foreach (StaffRow rw in Staff) {
                if (rw.Selected) { return true; }

            }
            return false;
        }

        public bool SelectedStaffHaveValideEmails() {
            foreach (StaffRow rw in Staff) {
                if (rw.Selected) {
                    if (rw.IsEmailNull()) {
                        return false;
                    }
                    if (!CyviTia.AddinUtils.OLUtils.IsValidEmailAddress(rw.Email)) {
                        return false;
                    }
                }
            }
            return true;
        }

        public bool AllStaffSelectedHaveTimetableUpdates() {

            bool allOK = true;
            foreach (StaffRow rw in Staff) {
                if (rw.Selected) {
                    if (!rw.HasUpdates) { allOK = false; }
                }
            }
            return allOK;
        }

        public bool AllSelectedStaffWithUpdatesHaveEmailAddresses() {

            bool allOK = true;

            foreach (StaffRow rw in Staff) {
                if ((rw.Selected) && (rw.HasUpdates)) {
                   if (!CyviTia.AddinUtils.OLUtils.IsValidEmailAddress(rw.Email)) {
                        allOK = false;
                    }
                }
            }
            return allOK;
        }
        public int StaffSelectedCount() {
            int selected = 0;
            foreach (StaffRow rw in Staff) {
                if (rw.Selected) {
                    selected++;
                }
            }
            return selected;
        }

        public string StaffSelectedFirstCode() {

            foreach (StaffRow rw in Staff) {
                if (rw.Selected) {
                    return rw.StaffCode;
                }
            }
            return string.Empty;
        }


        public void EnsureAllStaffWithTimetableDetailsAreInStaffTable() {

            foreach (TimetableRow rw in Timetable.Rows) {

                if (TaskSettings[0].ImportFrom == "SIMS") {
                    AddTeacherFullNameToStaffIfNotYetThere(rw);
                } else {
                    AddTeacherCodeToStaffIfNotYetThere(rw);
                }
            }
        }

        private void AddTeacherFullNameToStaffIfNotYetThere(TimetableRow ttRow) {

            if (TeacherFullNameIsInStaffTable(ttRow.Teacher) == false) {
                StaffRow newRow = Staff.NewStaffRow();
                newRow.FullName = ttRow.Teacher;                
                Staff.Rows.Add(newRow);
            }
        }


        private void AddTeacherCodeToStaffIfNotYetThere(TimetableRow ttRow) {
            if (TeacherCodeIsInStaffTable(ttRow.Teacher) == false) {
                StaffRow newRow = Staff.NewStaffRow();
                newRow.StaffCode = ttRow.Teacher;               
                Staff.Rows.Add(newRow);
            }
        }

        private void AddTeacherIdToStaffIfNotYetThere(TimetableRow ttRow) {
            if (TeacherIdIsInStaffTable(ttRow.Teacher) == false) {
                StaffRow newRow = Staff.NewStaffRow();
                newRow.StaffCode = ttRow.Teacher;
                Staff.Rows.Add(newRow);
            }
        }

        private bool TeacherFullNameIsInStaffTable(string teacher) {

            foreach (StaffRow row in Staff.Rows) {
                if (teacher == row.FullName) {
                    return true;
                }
            }
            return false;
        }

        private bool TeacherCodeIsInStaffTable(string teacher) {

            foreach (StaffRow row in Staff.Rows) {
                if (teacher == row.StaffCode) {
                    return true;
                }
            }
            return false;
        }

        private bool TeacherIdIsInStaffTable(string teacherID) {

            //See whether STaffID format is "(sn0014)".
            if (teacherID.Contains("(")) {
                //Strip brackets.
                teacherID = teacherID.Substring(teacherID.IndexOf("(") + 1);
                teacherID = teacherID.Substring(0, teacherID.Length - 1);
            }

            foreach (StaffRow row in Staff.Rows) {
                if (teacherID == row.StaffID) {
                    return true;
                }
            }
            return false;
        }


        internal void UpdateHasUpdatesColumn() {
            foreach (StaffRow row in Staff) {
            }          
        }

        /// <summary>
        /// Returns a string identifying the staff. Preference is given to SIMS data format.
        /// </summary>
        public string StaffCodeOrFullName(StaffRow staff)
        {
            string userEntry;

            if (TaskSettings[0].ImportFrom == "SIMS")
            {
                userEntry = staff.FullName;
            }
            else {
                userEntry = staff.StaffCode;
            }

            if (string.IsNullOrEmpty(userEntry))
            {
                userEntry = staff.Email;
            }
            return userEntry;
        }


        private void ExecuteStoredProcToImportStaffDataFromEngage(System.Data.SqlClient.SqlConnection conn, System.Data.DataTable dtEngageTT) {

            Staff.Clear();

            using (System.Data.SqlClient.SqlCommand cmd = new System.Data.SqlClient.SqlCommand("export_StaffEmailList", conn)) {
                System.Data.SqlClient.SqlDataAdapter da = new System.Data.SqlClient.SqlDataAdapter(cmd);
                da.SelectCommand.CommandType = System.Data.CommandType.StoredProcedure;

                System.Data.DataTable dt = new System.Data.DataTable();

                try {
                    da.Fill(dt);

                    foreach (System.Data.DataRow rowFromEngage in dt.Rows) {

                        StaffRow rw = Staff.NewStaffRow();

                        rw.Email = rowFromEngage[2].ToString();
                        rw.FullName = string.Empty;
                        rw.HasUpdates = false;
                        rw.Notes = rowFromEngage[1].ToString();
                        rw.Selected = false;
                        rw.StaffID = rowFromEngage[0].ToString();
                        rw.StaffCode = GetStaffCodeFromEngageTT(rw.StaffID, dtEngageTT);
                        Staff.AddStaffRow(rw);
                    }
                } catch (System.Exception ex) {
                    CyviTia.AddinUtils.ErrorHandler.Handle(ex);
                }
            }
        }

        private string GetStaffCodeFromEngageTT(string staffID, System.Data.DataTable dtEngageTT) {

            int colWithStaffCode = 0;
            int colWithStaffID = 0;

            for (int i = 0; (i <= (dtEngageTT.Columns.Count - 1)); i++) {
                if (dtEngageTT.Columns[i].Caption == "StaffTimeTableStaffCode") {
                    colWithStaffCode = i;
                }
                if (dtEngageTT.Columns[i].Caption == "StaffID") {
                    colWithStaffID = i;
                }
            }

            foreach (System.Data.DataRow rw in dtEngageTT.Rows) {
                if (rw[colWithStaffID].ToString() == staffID) {
                    return rw[colWithStaffCode].ToString();
                }
            }
            return string.Empty;
        }
    
        public void ClearTimetable() {
            CyviTia.AddinUtils.Log.Record("Clearing ACalMmcDataset.Timetable");
            Timetable.Clear();
        }

        public void ClearTimetable2() {
            CyviTia.AddinUtils.Log.Record("Clearing ACalMmcDataset.Timetable2");
            Timetable2.Clear();
        }

        private void AddRowToTimetable(string staff, string session, string subject, string location) {

            if (Logic.MMC.SelectedActionMode == Logic.MMC.ActionMode.UpdateTT) {
                Timetable2Row updateRow = Timetable2.NewTimetable2Row();

                updateRow.Location = location;
                updateRow.Session = session;
                updateRow.Subject = subject;
                updateRow.Teacher = staff;

                Timetable2.AddTimetable2Row(updateRow);
                return;
            }

            TimetableRow row = Timetable.NewTimetableRow();

            row.Location = location;
            row.Session = session;
            row.Teacher = staff;
            row.Subject = subject;
            if (!string.IsNullOrEmpty(subject)) {
                row.UpdateAction = "Create";
            }
            Timetable.AddTimetableRow(row);
        }


        public TimetableRow ImportedTimetableRow(string staffIdentifier, string sessionName) {

            foreach (TimetableRow rw in Timetable) {
                if (rw.Teacher.Trim().ToLower() == staffIdentifier.Trim().ToLower()) {
                    if (rw.Session == sessionName) {
                        return rw;
                    }
                }
            }
            return null; //Not found.
        }

        private void AddEntriesForSingleMemberOfStaffToTimetableData(System.Collections.ArrayList colNames, System.Collections.ArrayList rowNames, string staffMember, string[,] timetableForSingleStaff) {

            if (ACalData.MMCDataset.SelectedFileType == FileType.SimsStafftimetableWithDaysAsColumnNames) {
                for (int j = 1; j < colNames.Count; j++) {
                    for (int i = 1; i < rowNames.Count; i++) {
                        if (timetableForSingleStaff[j, i] == null) {
                            AddRowToTimetable(staffMember, colNames[j] + ":" + rowNames[i], "", "");
                        } else {
                            string className = string.Empty;
                            string[] subjectAndLocation = timetableForSingleStaff[j, i].Split(':');
                            className = subjectAndLocation[0];
                            string location = subjectAndLocation[1];
                            AddRowToTimetable(staffMember, colNames[j] + ":" + rowNames[i], className, location);
                        }
                    }
                }
            }  else if (ACalData.MMCDataset.SelectedFileType == FileType.SimsStaffTimetableWithPeriodsAsColumnNames) {
                for (int i = 1; i < rowNames.Count; i++) {
                    for (int j = 1; j < colNames.Count; j++) {
                        if (timetableForSingleStaff[i, j] == null) {
                            AddRowToTimetable(staffMember, rowNames[i] + ":" + colNames[j], "", "");
                        } else {
                            string className = string.Empty;
                            string[] subjectAndLocation = timetableForSingleStaff[i, j].Split(':');
                            className = subjectAndLocation[0];
                            string location = subjectAndLocation[1];
                            AddRowToTimetable(staffMember, rowNames[i] + ":" + colNames[j], className, location);
                        }
                    }
                }
            }
        }

        private System.Collections.ArrayList ColumnNames(string file) {

            System.Xml.XmlTextReader reader = new System.Xml.XmlTextReader(file);

            string nodeName = string.Empty;
            System.Collections.ArrayList colNames = new System.Collections.ArrayList();
            string name = string.Empty;

            //The first column is not used for Session in any of the SIMS timetable formats.
            colNames.Add(string.Empty);            
            
            while (reader.Read()) {
                switch (reader.NodeType) {
                    case System.Xml.XmlNodeType.Element:
                        nodeName = reader.Name;
                        break;
                    case System.Xml.XmlNodeType.Text:
                        if (nodeName == "ColName") {
                            name = reader.Value;
                            if (!colNames.Contains(name)) {
                                colNames.Add(name);
                            }
                        }
                        break;
                    case System.Xml.XmlNodeType.EndElement:
                        if ((reader.Name == "ColumnHeader") || (reader.Name == "TableHeader")) {
                            return colNames;
                        }                       
                        break;
                }
            }
            return colNames;
        }

        private System.Collections.ArrayList RowNames(string file) {
            System.Xml.XmlTextReader reader = new System.Xml.XmlTextReader(file);
            
            string nodeName = string.Empty;
            System.Collections.ArrayList rowNames = new System.Collections.ArrayList();
            string name = string.Empty;

            //The first row is not used for Session in any of the SIMS timetable formats.
            rowNames.Add(string.Empty);

            while (reader.Read()) {
                switch (reader.NodeType) {
                    case System.Xml.XmlNodeType.Element:
                        nodeName = reader.Name;
                        break;
                    case System.Xml.XmlNodeType.Text:
                        if (nodeName == "CellData") {
                            name = reader.Value;
                            if (!rowNames.Contains(name)) {
                                rowNames.Add(name);
                            }
                        }
                        break;
                    case System.Xml.XmlNodeType.EndElement:
                        if (reader.Name == "TimetableData") {
                            return rowNames; //Collected all that we need from file.
                        }
                        break;
                }
            }

            return rowNames;
        }



        internal int CountOfImportedSessions() {

            System.Collections.ArrayList sessionCount = new System.Collections.ArrayList();
            string sessionName = string.Empty;

            foreach (TimetableRow rw in ACalData.MMCDataset.Timetable) {

                try {
                    sessionName = rw.Session;
                    if (!sessionCount.Contains(sessionName)) {
                        sessionCount.Add(sessionName);
                    }
                } catch (System.Exception ex) {
                    CyviTia.AddinUtils.ErrorHandler.Handle(ex);                    
                }
            }
            return sessionCount.Count;
        }

        public void SaveTimetableMappings(string fileName, string format) {

            if (TimetableMappings.Count > 0) {
                TimetableMappings.Clear();
            }

            TimetableMappingsRow row = TimetableMappings.NewTimetableMappingsRow();
            row.FileName = fileName;
            row.Format = format;
            row.LastImported = System.DateTime.Now;
            ACalData.MMCDataset.TimetableMappings.AddTimetableMappingsRow(row);
        }


        public void ImportFromSIMS(string file) {

            SelectedFileType = SIMSFileType(file);

            if (Logic.MMC.SelectedActionMode == Logic.MMC.ActionMode.UpdateTT) {
                Timetable2.Clear();
                CyviTia.AddinUtils.Log.Record("Updating: Clear ACalMMCDataset.Timetable2");
            }

            switch (SelectedFileType) {

                case FileType.SimsAllStaffTimetables:
                    ImportSIMSAllStaffFile(file);
                    break;

                case FileType.SimsStafftimetableWithDaysAsColumnNames:
                case FileType.SimsStaffTimetableWithPeriodsAsColumnNames:
                    ImportSimsSelectedStaffTimetables(file);
                    break;              
            }

            if (Logic.MMC.SelectedActionMode == Logic.MMC.ActionMode.UpdateTT) {
                IdentifyUpdateChanges();
                CyviTia.AddinUtils.Log.Record("Updated timetable data imported to ACalMMCDataset.Timetable2.");
            } else {
                CyviTia.AddinUtils.Log.Record("Timetable data imported to Timetable table of ACalMMCDataset.");
            }
        }

        private void ImportSIMSAllStaffFile(string file) {

            CyviTia.AddinUtils.Log.Record("Import SIMS All Staff file");

            System.Xml.XmlTextReader reader = new System.Xml.XmlTextReader(file);

            string nodeName = string.Empty;
            bool nextTextIsStaffName = false;
            bool nextTextIsTimetableItem = false;

            System.Collections.ArrayList staffList = new System.Collections.ArrayList();
            System.Collections.ArrayList sessionNames = ColumnNames(file); //Session names are in Column Names in SIMS timetable export files.

            string staffMemberFullName = string.Empty;            
            string previousStaffMember = string.Empty;
            string staffCode = string.Empty;
            int numInCellNames = 0;
                        
            while (reader.Read()) {

                switch (reader.NodeType) {
                    case System.Xml.XmlNodeType.Element:
                        nodeName = reader.Name;
                        if (reader.Name == "DataRow") {
                            numInCellNames = 0; //Reset to "resource name" value.
                            nextTextIsTimetableItem = false;
                        }
                        if (reader.Name == "CellRow") {
                            nextTextIsTimetableItem = true;
                        }
                        if (reader.Name == "CellData") {
                            nextTextIsStaffName = CheckWhetherElementContainsStaffName(reader, nextTextIsStaffName);
                        }                        
                        break;

                    case System.Xml.XmlNodeType.Text:

                        if (nextTextIsStaffName) {
                            staffMemberFullName = reader.Value;
                            GetStaffCodeAndAddStaffToDataTable(staffList, staffMemberFullName, previousStaffMember, ref staffCode);
                            nextTextIsStaffName = false;
                        }

                        if (nextTextIsTimetableItem) {
                            string session = sessionNames[numInCellNames].ToString();
                            string[] subjectAndLocation = reader.Value.Split(' ');
                            string className = subjectAndLocation[0];
                            string roomNo = string.Empty;
                            if (subjectAndLocation.Length > 1) {
                                roomNo = subjectAndLocation[1];
                            }
                            AddRowToTimetable(staffMemberFullName, session, className, roomNo);
                            nextTextIsTimetableItem = false;

                        }
                        break;

                    case System.Xml.XmlNodeType.EndElement:
                        if (reader.Name == "CellData") {
                            numInCellNames++;
                        }
                        break;

                    case System.Xml.XmlNodeType.Whitespace:

                        if (nextTextIsTimetableItem) {
                            //Empty cell with no class.
                            string session = sessionNames[numInCellNames].ToString();
                            string className = string.Empty;
                            string roomNo = string.Empty;
                            AddRowToTimetable(staffMemberFullName, session, className, roomNo);
                            nextTextIsTimetableItem = false;
                        }
                        break;
                }
            }
        }

        private void ImportSimsSelectedStaffTimetables(string file) {

            CyviTia.AddinUtils.Log.Record("Import SIMS Selected Staff timetables");

            System.Xml.XmlTextReader reader = new System.Xml.XmlTextReader(file);

            string nodeName = string.Empty;
            string previousNodeName = string.Empty;

            System.Collections.ArrayList colNames = ColumnNames(file);
            System.Collections.ArrayList rowNames = RowNames(file); //First item is column labels i.e. 'Session'/Period'

            string staffMember = string.Empty;
            string className = string.Empty;
            string roomNo = string.Empty;
            int colNum = 0;
            int rowNum = 0;
            int newLineCount = 1;
            bool inSubjectCell = false;
            string[,] timetableForSinglestaff = new string[1, 1];

            if (ACalData.MMCDataset.SelectedFileType == FileType.SimsStafftimetableWithDaysAsColumnNames) {
                timetableForSinglestaff = new string[colNames.Count, rowNames.Count];
            } else if (ACalData.MMCDataset.SelectedFileType == FileType.SimsStaffTimetableWithPeriodsAsColumnNames) {
                timetableForSinglestaff = new string[rowNames.Count, colNames.Count];
            }


            try {
                while (reader.Read()) {
                    switch (reader.NodeType) {

                        case System.Xml.XmlNodeType.Whitespace:
                            if (reader.Value.StartsWith("\r\n")) {
                                newLineCount++;
                            }
                            break;

                        case System.Xml.XmlNodeType.Element:

                            previousNodeName = nodeName;
                            nodeName = reader.Name;

                            if (ThisIsFirstElementOfNewTableRow(nodeName, previousNodeName)) {
                                rowNum++;
                                colNum = 0;
                            }

                            if (ThisIsSubjectElement(nodeName, previousNodeName, reader.IsEmptyElement)) {
                                colNum++;

                                if (colNum >= colNames.Count) {
                                    colNum = 1;
                                }

                                if (reader.IsEmptyElement) {
                                    className = string.Empty;
                                }
                            }

                            if ((reader.IsEmptyElement) && (!string.IsNullOrEmpty(className)) && (inSubjectCell == true)) {
                                PutTimetableEntriesDetailsInArray(colNames, className, string.Empty, colNum, rowNum, timetableForSinglestaff);
                                inSubjectCell = false;
                            }

                            break;

                        case System.Xml.XmlNodeType.Text:
                            if (previousNodeName == "Comment") {
                                if (nodeName == "ResourceName") {
                                    //This line gives a single staff name, followed by subject and role.
                                    string teacher = reader.Value;

                                    //Isolate the identifing part of the staff name.
                                    //[This code does little to disguish the key part. Assumption is that most SIMS
                                    //Teacher settings will yield a similar format.]
                                    staffMember = teacher.Substring(teacher.IndexOf("-") + 1).Trim();
                                    
                                    colNum = 0;
                                    rowNum = 0;
                                }
                            }

                            if (previousNodeName == "TableRow") {
                                if (nodeName == "CellData") {
                                    //This line gives a single staff lesson time e.g. "CHE / SP102"
                                    string value = reader.Value;
                                }
                            }

                            if (ThisIsSubjectElement(nodeName, previousNodeName, reader.IsEmptyElement)) {             
                                className = reader.Value;
                                inSubjectCell = true;
                            }

                            if (ThisIsLocationElement(nodeName, previousNodeName)) {

                                roomNo = reader.Value;

                                PutTimetableEntriesDetailsInArray(colNames, className, roomNo, colNum, rowNum, timetableForSinglestaff);
                            }
                            break;

                        case System.Xml.XmlNodeType.EndElement:

                            if (reader.Name == "TimetableData") {
                                //All timetable data for this person extracted. Handle it.
                                AddEntriesForSingleMemberOfStaffToTimetableData(colNames, rowNames, staffMember, timetableForSinglestaff);
                                System.Array.Clear(timetableForSinglestaff, 0, timetableForSinglestaff.Length);
                                className = string.Empty;
                                rowNum = 0;
                                colNum = 0;
                            }

                            break;
                    }
                }
            } catch (System.Exception ex) {
                CyviTia.AddinUtils.ErrorHandler.Handle(ex);
            }
        }

        private static bool ThisIsFirstElementOfNewTableRow(string currentElement, string previousElement) {
            if (currentElement == "TableRow") {
                return true;
            }
            return false;
        }

        private static bool ThisIsSubjectElement(string currentElement, string previousElement, bool IsEmptyElement) {

            if ((currentElement == "CellRow") && (previousElement == "CellData")) {
                return true;
            }

            if ((currentElement == "CellData") && (IsEmptyElement)) {
                return true;
            }

            return false;
        }

        private static bool ThisIsLocationElement(string currentElement, string previousElement) {
            if ((currentElement == "CellRow") && (previousElement == "CellRow")) {
                return true;
            }
            return false;
        }


        private static void PutTimetableEntriesDetailsInArray(
              System.Collections.ArrayList colNames, string className, string location, int colIndex, int rowIndex, string[,] timetableForSingleStaff) {

            if (ACalData.MMCDataset.SelectedFileType == FileType.SimsStafftimetableWithDaysAsColumnNames) {

                string label = colNames[colIndex].ToString(); //Label is column name for text Day in Daystableith SIMS format.
                timetableForSingleStaff[colIndex, rowIndex] = className + ":" + location;

            } else if (ACalData.MMCDataset.SelectedFileType == FileType.SimsStaffTimetableWithPeriodsAsColumnNames) {

                timetableForSingleStaff[rowIndex, colIndex] = className + ":" + location;
            }

            className = string.Empty;
            location = string.Empty;
        }


        internal FileType SIMSFileType(string file) {
            if (System.IO.File.Exists(file) == false) {
                return FileType.NoFileFound;
            }

            if (IsFileIsSIMSAllStaffTimetable(file)) {
                return FileType.SimsAllStaffTimetables;
            }


            System.Collections.ArrayList columnHeadings = ColumnNames(file);

            //Check for a colon in column headers as evidence of the Periods in Columns type time table.

            bool periodsFound = false;
            foreach (string item in columnHeadings) {
                if (item.Contains( ":")) { //Match any column. Avoids need to maintain separate lists of periods, formats etc.
                    periodsFound = true;
                }
            }

            if (periodsFound) {
                return FileType.SimsStaffTimetableWithPeriodsAsColumnNames;
            } else {
                
                //Check for day columns - this suggests the Days in columns type timetable.
                bool monFound = false;
                bool tueFound = false;
                bool wedFound = false;

                foreach (string item in columnHeadings) {

                    if (item.ToLower().Contains("mon")) {
                        monFound = true;
                    }
                    if (item.ToLower().Contains("1mo")) {
                        monFound = true;
                    }

                    if (item.ToLower().Contains("tue")) {
                        tueFound = true;
                    }

                    if (item.ToLower().Contains("1tu")) {
                        tueFound = true;
                    }

                    if (item.ToLower().Contains("wed")) {
                        wedFound = true;
                    }

                    if (item.ToLower().Contains("1we")) {
                        wedFound = true;
                    }
                }

                if (monFound && tueFound && wedFound) {
                    return FileType.SimsStafftimetableWithDaysAsColumnNames;
                } else {
                    return FileType.SimsStaffTimetableWithPeriodsAsColumnNames;
                }
            }
        }    

        private bool IsFileIsSIMSAllStaffTimetable(string file) {
            
            System.Xml.XmlTextReader rdr = new System.Xml.XmlTextReader(file);
                        
            string nodeName = string.Empty;
            string attributeName = string.Empty;

            while (rdr.Read()) {
                if (rdr.NodeType == System.Xml.XmlNodeType.Element) {
                    if (rdr.Name == "SpreadsheetTimetable") {
                          return true;
                    }
                }
            }
            return false;
        }


        private void GetStaffCodeAndAddStaffToDataTable(System.Collections.ArrayList staffList, string staffMember, string previousStaffMember, ref string staffCode) {
            if (staffMember != previousStaffMember) {
                staffCode = StaffCodeFromFullName(staffMember);
                staffList.Add(staffMember);
                AddStaffFromSIMSTimetableToStaffTable(staffCode, staffMember);
                previousStaffMember = staffMember;
            }
        }


        private void AddStaffFromSIMSTimetableToStaffTable(string staffCode, string fullName) {

            StaffRow rw = StaffTableAlreadyContainsStaffCode(staffCode, fullName);
            if (rw == null) {
                rw = Staff.NewStaffRow();
                rw.Email = string.Empty;
                rw.StaffCode = staffCode;
                rw.FullName = fullName;
                Staff.AddStaffRow(rw);
            } else {
                rw.FullName = fullName;               
            }
        }


        private static bool CheckWhetherElementContainsStaffName(System.Xml.XmlTextReader reader, bool nextTextIsStaffName) {

            if ((reader.Name == "CellData") && (reader.HasAttributes)) {
                while (reader.MoveToNextAttribute()) {
                    if ((reader.Name == "IsRowHeader") & (reader.Value == "True")) {
                        nextTextIsStaffName = true;
                    }
                }
            }
            return nextTextIsStaffName;
        }

        private string StaffCodeFromFullName(string fullName) {

            string[] nameParts = fullName.Split(' ');

            string firstName = string.Empty;
            firstName = nameParts[0].Substring(0, 1);
            if ((nameParts[0] == "Mr") || (nameParts[0] == "Ms") || (nameParts[0] == "Mrs") || (nameParts[0] == "Dr") || (nameParts[0] == "Sir")) {
                firstName = nameParts[1].Substring(0, 1);
            }

            string lastName = string.Empty;
            lastName = nameParts[nameParts.Length - 1];

            string firstLastName = lastName.Substring(0, 1);
            string lastLastName = lastName.Substring(lastName.Length - 1, 1);

            string code = string.Empty;

            switch (SelectedStaffCodeFormat) {
                case StaffCodeFormat.firstAndLastNameInitials:
                    code = firstName + firstLastName;
                    break;
                case StaffCodeFormat.firstNameInitialAndFirstAndLastLettersOfLastName:
                    code = firstName + firstLastName + lastLastName;
                    break;
                case StaffCodeFormat.firstNameInitialAndFirstTwoLettersOfLastName:
                    code = firstName + lastName.Substring(0, 2);
                    break;
            }
            return code.ToUpper();
        }

        private StaffRow StaffTableAlreadyContainsStaffCode(string staffCode, string fullName) {

            Staff.AcceptChanges();

            foreach (StaffRow rw in Staff.Rows) {

                if ((!rw.IsStaffCodeNull() && rw.StaffCode.ToLower() == staffCode.ToLower()) || (!rw.IsFullNameNull() && rw.FullName.ToLower().Trim() == fullName.ToLower().Trim())) {
                    return rw;
                }
            }
            return null;
        }
    }
}

#pragma warning restore 1591
