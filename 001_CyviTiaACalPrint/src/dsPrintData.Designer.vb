Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("dsPrintData"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Partial Public Class dsPrintData
    Inherits Global.System.Data.DataSet
    
    Private tablePrintData As PrintDataDataTable
    
    Private tableSession1 As Session1DataTable
    
    Private tableSession2 As Session2DataTable
    
    Private tableSession3 As Session3DataTable
    
    Private tableSession4 As Session4DataTable
    
    Private tableSession5 As Session5DataTable
    
    Private tableSession6 As Session6DataTable
    
    Private tableSession7 As Session7DataTable
    
    Private tableSession8 As Session8DataTable
    
    Private tableSession9 As Session9DataTable
    
    Private tableSession10 As Session10DataTable
    
    Private tableSession12 As Session12DataTable
    
    Private tableSession11 As Session11DataTable
    
    Private tableSession13 As Session13DataTable
    
    Private tableSession14 As Session14DataTable
    
    Private tableSession15 As Session15DataTable
    
    Private tableSession16 As Session16DataTable
    
    Private tableSessionAfterSessions As SessionAfterSessionsDataTable
    
    Private tableDates As DatesDataTable
    
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")>  _
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, false)
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("PrintData")) Is Nothing) Then
                MyBase.Tables.Add(New PrintDataDataTable(ds.Tables("PrintData")))
            End If
            If (Not (ds.Tables("Session1")) Is Nothing) Then
                MyBase.Tables.Add(New Session1DataTable(ds.Tables("Session1")))
            End If
            If (Not (ds.Tables("Session2")) Is Nothing) Then
                MyBase.Tables.Add(New Session2DataTable(ds.Tables("Session2")))
            End If
            If (Not (ds.Tables("Session3")) Is Nothing) Then
                MyBase.Tables.Add(New Session3DataTable(ds.Tables("Session3")))
            End If
            If (Not (ds.Tables("Session4")) Is Nothing) Then
                MyBase.Tables.Add(New Session4DataTable(ds.Tables("Session4")))
            End If
            If (Not (ds.Tables("Session5")) Is Nothing) Then
                MyBase.Tables.Add(New Session5DataTable(ds.Tables("Session5")))
            End If
            If (Not (ds.Tables("Session6")) Is Nothing) Then
                MyBase.Tables.Add(New Session6DataTable(ds.Tables("Session6")))
            End If
            If (Not (ds.Tables("Session7")) Is Nothing) Then
                MyBase.Tables.Add(New Session7DataTable(ds.Tables("Session7")))
            End If
            If (Not (ds.Tables("Session8")) Is Nothing) Then
                MyBase.Tables.Add(New Session8DataTable(ds.Tables("Session8")))
            End If
            If (Not (ds.Tables("Session9")) Is Nothing) Then
                MyBase.Tables.Add(New Session9DataTable(ds.Tables("Session9")))
            End If
            If (Not (ds.Tables("Session10")) Is Nothing) Then
                MyBase.Tables.Add(New Session10DataTable(ds.Tables("Session10")))
            End If
            If (Not (ds.Tables("Session12")) Is Nothing) Then
                MyBase.Tables.Add(New Session12DataTable(ds.Tables("Session12")))
            End If
            If (Not (ds.Tables("Session11")) Is Nothing) Then
                MyBase.Tables.Add(New Session11DataTable(ds.Tables("Session11")))
            End If
            If (Not (ds.Tables("Session13")) Is Nothing) Then
                MyBase.Tables.Add(New Session13DataTable(ds.Tables("Session13")))
            End If
            If (Not (ds.Tables("Session14")) Is Nothing) Then
                MyBase.Tables.Add(New Session14DataTable(ds.Tables("Session14")))
            End If
            If (Not (ds.Tables("Session15")) Is Nothing) Then
                MyBase.Tables.Add(New Session15DataTable(ds.Tables("Session15")))
            End If
            If (Not (ds.Tables("Session16")) Is Nothing) Then
                MyBase.Tables.Add(New Session16DataTable(ds.Tables("Session16")))
            End If
            If (Not (ds.Tables("SessionAfterSessions")) Is Nothing) Then
                MyBase.Tables.Add(New SessionAfterSessionsDataTable(ds.Tables("SessionAfterSessions")))
            End If
            If (Not (ds.Tables("Dates")) Is Nothing) Then
                MyBase.Tables.Add(New DatesDataTable(ds.Tables("Dates")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property PrintData() As PrintDataDataTable
        Get
            Return Me.tablePrintData
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Session1() As Session1DataTable
        Get
            Return Me.tableSession1
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Session2() As Session2DataTable
        Get
            Return Me.tableSession2
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Session3() As Session3DataTable
        Get
            Return Me.tableSession3
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Session4() As Session4DataTable
        Get
            Return Me.tableSession4
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Session5() As Session5DataTable
        Get
            Return Me.tableSession5
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Session6() As Session6DataTable
        Get
            Return Me.tableSession6
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Session7() As Session7DataTable
        Get
            Return Me.tableSession7
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Session8() As Session8DataTable
        Get
            Return Me.tableSession8
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Session9() As Session9DataTable
        Get
            Return Me.tableSession9
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Session10() As Session10DataTable
        Get
            Return Me.tableSession10
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Session12() As Session12DataTable
        Get
            Return Me.tableSession12
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Session11() As Session11DataTable
        Get
            Return Me.tableSession11
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Session13() As Session13DataTable
        Get
            Return Me.tableSession13
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Session14() As Session14DataTable
        Get
            Return Me.tableSession14
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Session15() As Session15DataTable
        Get
            Return Me.tableSession15
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Session16() As Session16DataTable
        Get
            Return Me.tableSession16
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property SessionAfterSessions() As SessionAfterSessionsDataTable
        Get
            Return Me.tableSessionAfterSessions
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Dates() As DatesDataTable
        Get
            Return Me.tableDates
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0"),  _
     Global.System.ComponentModel.BrowsableAttribute(true),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0"),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0"),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As dsPrintData = CType(MyBase.Clone,dsPrintData)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("PrintData")) Is Nothing) Then
                MyBase.Tables.Add(New PrintDataDataTable(ds.Tables("PrintData")))
            End If
            If (Not (ds.Tables("Session1")) Is Nothing) Then
                MyBase.Tables.Add(New Session1DataTable(ds.Tables("Session1")))
            End If
            If (Not (ds.Tables("Session2")) Is Nothing) Then
                MyBase.Tables.Add(New Session2DataTable(ds.Tables("Session2")))
            End If
            If (Not (ds.Tables("Session3")) Is Nothing) Then
                MyBase.Tables.Add(New Session3DataTable(ds.Tables("Session3")))
            End If
            If (Not (ds.Tables("Session4")) Is Nothing) Then
                MyBase.Tables.Add(New Session4DataTable(ds.Tables("Session4")))
            End If
            If (Not (ds.Tables("Session5")) Is Nothing) Then
                MyBase.Tables.Add(New Session5DataTable(ds.Tables("Session5")))
            End If
            If (Not (ds.Tables("Session6")) Is Nothing) Then
                MyBase.Tables.Add(New Session6DataTable(ds.Tables("Session6")))
            End If
            If (Not (ds.Tables("Session7")) Is Nothing) Then
                MyBase.Tables.Add(New Session7DataTable(ds.Tables("Session7")))
            End If
            If (Not (ds.Tables("Session8")) Is Nothing) Then
                MyBase.Tables.Add(New Session8DataTable(ds.Tables("Session8")))
            End If
            If (Not (ds.Tables("Session9")) Is Nothing) Then
                MyBase.Tables.Add(New Session9DataTable(ds.Tables("Session9")))
            End If
            If (Not (ds.Tables("Session10")) Is Nothing) Then
                MyBase.Tables.Add(New Session10DataTable(ds.Tables("Session10")))
            End If
            If (Not (ds.Tables("Session12")) Is Nothing) Then
                MyBase.Tables.Add(New Session12DataTable(ds.Tables("Session12")))
            End If
            If (Not (ds.Tables("Session11")) Is Nothing) Then
                MyBase.Tables.Add(New Session11DataTable(ds.Tables("Session11")))
            End If
            If (Not (ds.Tables("Session13")) Is Nothing) Then
                MyBase.Tables.Add(New Session13DataTable(ds.Tables("Session13")))
            End If
            If (Not (ds.Tables("Session14")) Is Nothing) Then
                MyBase.Tables.Add(New Session14DataTable(ds.Tables("Session14")))
            End If
            If (Not (ds.Tables("Session15")) Is Nothing) Then
                MyBase.Tables.Add(New Session15DataTable(ds.Tables("Session15")))
            End If
            If (Not (ds.Tables("Session16")) Is Nothing) Then
                MyBase.Tables.Add(New Session16DataTable(ds.Tables("Session16")))
            End If
            If (Not (ds.Tables("SessionAfterSessions")) Is Nothing) Then
                MyBase.Tables.Add(New SessionAfterSessionsDataTable(ds.Tables("SessionAfterSessions")))
            End If
            If (Not (ds.Tables("Dates")) Is Nothing) Then
                MyBase.Tables.Add(New DatesDataTable(ds.Tables("Dates")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tablePrintData = CType(MyBase.Tables("PrintData"),PrintDataDataTable)
        If (initTable = true) Then
            If (Not (Me.tablePrintData) Is Nothing) Then
                Me.tablePrintData.InitVars
            End If
        End If
        Me.tableSession1 = CType(MyBase.Tables("Session1"),Session1DataTable)
        If (initTable = true) Then
            If (Not (Me.tableSession1) Is Nothing) Then
                Me.tableSession1.InitVars
            End If
        End If
        Me.tableSession2 = CType(MyBase.Tables("Session2"),Session2DataTable)
        If (initTable = true) Then
            If (Not (Me.tableSession2) Is Nothing) Then
                Me.tableSession2.InitVars
            End If
        End If
        Me.tableSession3 = CType(MyBase.Tables("Session3"),Session3DataTable)
        If (initTable = true) Then
            If (Not (Me.tableSession3) Is Nothing) Then
                Me.tableSession3.InitVars
            End If
        End If
        Me.tableSession4 = CType(MyBase.Tables("Session4"),Session4DataTable)
        If (initTable = true) Then
            If (Not (Me.tableSession4) Is Nothing) Then
                Me.tableSession4.InitVars
            End If
        End If
        Me.tableSession5 = CType(MyBase.Tables("Session5"),Session5DataTable)
        If (initTable = true) Then
            If (Not (Me.tableSession5) Is Nothing) Then
                Me.tableSession5.InitVars
            End If
        End If
        Me.tableSession6 = CType(MyBase.Tables("Session6"),Session6DataTable)
        If (initTable = true) Then
            If (Not (Me.tableSession6) Is Nothing) Then
                Me.tableSession6.InitVars
            End If
        End If
        Me.tableSession7 = CType(MyBase.Tables("Session7"),Session7DataTable)
        If (initTable = true) Then
            If (Not (Me.tableSession7) Is Nothing) Then
                Me.tableSession7.InitVars
            End If
        End If
        Me.tableSession8 = CType(MyBase.Tables("Session8"),Session8DataTable)
        If (initTable = true) Then
            If (Not (Me.tableSession8) Is Nothing) Then
                Me.tableSession8.InitVars
            End If
        End If
        Me.tableSession9 = CType(MyBase.Tables("Session9"),Session9DataTable)
        If (initTable = true) Then
            If (Not (Me.tableSession9) Is Nothing) Then
                Me.tableSession9.InitVars
            End If
        End If
        Me.tableSession10 = CType(MyBase.Tables("Session10"),Session10DataTable)
        If (initTable = true) Then
            If (Not (Me.tableSession10) Is Nothing) Then
                Me.tableSession10.InitVars
            End If
        End If
        Me.tableSession12 = CType(MyBase.Tables("Session12"),Session12DataTable)
        If (initTable = true) Then
            If (Not (Me.tableSession12) Is Nothing) Then
                Me.tableSession12.InitVars
            End If
        End If
        Me.tableSession11 = CType(MyBase.Tables("Session11"),Session11DataTable)
        If (initTable = true) Then
            If (Not (Me.tableSession11) Is Nothing) Then
                Me.tableSession11.InitVars
            End If
        End If
        Me.tableSession13 = CType(MyBase.Tables("Session13"),Session13DataTable)
        If (initTable = true) Then
            If (Not (Me.tableSession13) Is Nothing) Then
                Me.tableSession13.InitVars
            End If
        End If
        Me.tableSession14 = CType(MyBase.Tables("Session14"),Session14DataTable)
        If (initTable = true) Then
            If (Not (Me.tableSession14) Is Nothing) Then
                Me.tableSession14.InitVars
            End If
        End If
        Me.tableSession15 = CType(MyBase.Tables("Session15"),Session15DataTable)
        If (initTable = true) Then
            If (Not (Me.tableSession15) Is Nothing) Then
                Me.tableSession15.InitVars
            End If
        End If
        Me.tableSession16 = CType(MyBase.Tables("Session16"),Session16DataTable)
        If (initTable = true) Then
            If (Not (Me.tableSession16) Is Nothing) Then
                Me.tableSession16.InitVars
            End If
        End If
        Me.tableSessionAfterSessions = CType(MyBase.Tables("SessionAfterSessions"),SessionAfterSessionsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableSessionAfterSessions) Is Nothing) Then
                Me.tableSessionAfterSessions.InitVars
            End If
        End If
        Me.tableDates = CType(MyBase.Tables("Dates"),DatesDataTable)
        If (initTable = true) Then
            If (Not (Me.tableDates) Is Nothing) Then
                Me.tableDates.InitVars
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")>  _
    Private Sub InitClass()
        Me.DataSetName = "dsPrintData"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/dsPrintData.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tablePrintData = New PrintDataDataTable()
        MyBase.Tables.Add(Me.tablePrintData)
        Me.tableSession1 = New Session1DataTable()
        MyBase.Tables.Add(Me.tableSession1)
        Me.tableSession2 = New Session2DataTable()
        MyBase.Tables.Add(Me.tableSession2)
        Me.tableSession3 = New Session3DataTable()
        MyBase.Tables.Add(Me.tableSession3)
        Me.tableSession4 = New Session4DataTable()
        MyBase.Tables.Add(Me.tableSession4)
        Me.tableSession5 = New Session5DataTable()
        MyBase.Tables.Add(Me.tableSession5)
        Me.tableSession6 = New Session6DataTable()
        MyBase.Tables.Add(Me.tableSession6)
        Me.tableSession7 = New Session7DataTable()
        MyBase.Tables.Add(Me.tableSession7)
        Me.tableSession8 = New Session8DataTable()
        MyBase.Tables.Add(Me.tableSession8)
        Me.tableSession9 = New Session9DataTable()
        MyBase.Tables.Add(Me.tableSession9)
        Me.tableSession10 = New Session10DataTable()
        MyBase.Tables.Add(Me.tableSession10)
        Me.tableSession12 = New Session12DataTable()
        MyBase.Tables.Add(Me.tableSession12)
        Me.tableSession11 = New Session11DataTable()
        MyBase.Tables.Add(Me.tableSession11)
        Me.tableSession13 = New Session13DataTable()
        MyBase.Tables.Add(Me.tableSession13)
        Me.tableSession14 = New Session14DataTable()
        MyBase.Tables.Add(Me.tableSession14)
        Me.tableSession15 = New Session15DataTable()
        MyBase.Tables.Add(Me.tableSession15)
        Me.tableSession16 = New Session16DataTable()
        MyBase.Tables.Add(Me.tableSession16)
        Me.tableSessionAfterSessions = New SessionAfterSessionsDataTable()
        MyBase.Tables.Add(Me.tableSessionAfterSessions)
        Me.tableDates = New DatesDataTable()
        MyBase.Tables.Add(Me.tableDates)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")>  _
    Private Function ShouldSerializePrintData() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")>  _
    Private Function ShouldSerializeSession1() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")>  _
    Private Function ShouldSerializeSession2() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")>  _
    Private Function ShouldSerializeSession3() As Boolean
        Return false
    End Function
    
End Class
