'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("MosDataSet"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Partial Public Class MosDataSet
    Inherits Global.System.Data.DataSet
    
    Private tableAnswerMethod As AnswerMethodDataTable
    
    Private tableUpdateInfo As UpdateInfoDataTable
    
    Private tableSection As SectionDataTable
    
    Private tableLastUpdate As LastUpdateDataTable
    
    Private tableTask As TaskDataTable
    
    Private tableProject As ProjectDataTable
    
    Private tableTest As TestDataTable
    
    Private tableTestResult As TestResultDataTable
    
    Private tableTaskResult As TaskResultDataTable
    
    Private tableProjectResult As ProjectResultDataTable
    
    Private tableIcon As IconDataTable
    
    Private relationFK_TestResult_Test As Global.System.Data.DataRelation
    
    Private relationFK_Task_Project As Global.System.Data.DataRelation
    
    Private relationFK_Task_Section As Global.System.Data.DataRelation
    
    Private relationFK_Task_TaskResult As Global.System.Data.DataRelation
    
    Private relationFK_TaskResult_ProjectResult As Global.System.Data.DataRelation
    
    Private relationFK_AnswerMethod_Task As Global.System.Data.DataRelation
    
    Private relationFK_Project_Test As Global.System.Data.DataRelation
    
    Private relationFK_ProjectResult_TestResult As Global.System.Data.DataRelation
    
    Private relationFK_ProjectResult_Project As Global.System.Data.DataRelation
    
    Private relationFK_TestResult_TaskResult As Global.System.Data.DataRelation
    
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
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
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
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
            If (Not (ds.Tables("AnswerMethod")) Is Nothing) Then
                MyBase.Tables.Add(New AnswerMethodDataTable(ds.Tables("AnswerMethod")))
            End If
            If (Not (ds.Tables("UpdateInfo")) Is Nothing) Then
                MyBase.Tables.Add(New UpdateInfoDataTable(ds.Tables("UpdateInfo")))
            End If
            If (Not (ds.Tables("Section")) Is Nothing) Then
                MyBase.Tables.Add(New SectionDataTable(ds.Tables("Section")))
            End If
            If (Not (ds.Tables("LastUpdate")) Is Nothing) Then
                MyBase.Tables.Add(New LastUpdateDataTable(ds.Tables("LastUpdate")))
            End If
            If (Not (ds.Tables("Task")) Is Nothing) Then
                MyBase.Tables.Add(New TaskDataTable(ds.Tables("Task")))
            End If
            If (Not (ds.Tables("Project")) Is Nothing) Then
                MyBase.Tables.Add(New ProjectDataTable(ds.Tables("Project")))
            End If
            If (Not (ds.Tables("Test")) Is Nothing) Then
                MyBase.Tables.Add(New TestDataTable(ds.Tables("Test")))
            End If
            If (Not (ds.Tables("TestResult")) Is Nothing) Then
                MyBase.Tables.Add(New TestResultDataTable(ds.Tables("TestResult")))
            End If
            If (Not (ds.Tables("TaskResult")) Is Nothing) Then
                MyBase.Tables.Add(New TaskResultDataTable(ds.Tables("TaskResult")))
            End If
            If (Not (ds.Tables("ProjectResult")) Is Nothing) Then
                MyBase.Tables.Add(New ProjectResultDataTable(ds.Tables("ProjectResult")))
            End If
            If (Not (ds.Tables("Icon")) Is Nothing) Then
                MyBase.Tables.Add(New IconDataTable(ds.Tables("Icon")))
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
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property AnswerMethod() As AnswerMethodDataTable
        Get
            Return Me.tableAnswerMethod
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property UpdateInfo() As UpdateInfoDataTable
        Get
            Return Me.tableUpdateInfo
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Section() As SectionDataTable
        Get
            Return Me.tableSection
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property LastUpdate() As LastUpdateDataTable
        Get
            Return Me.tableLastUpdate
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Task() As TaskDataTable
        Get
            Return Me.tableTask
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Project() As ProjectDataTable
        Get
            Return Me.tableProject
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Test() As TestDataTable
        Get
            Return Me.tableTest
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property TestResult() As TestResultDataTable
        Get
            Return Me.tableTestResult
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property TaskResult() As TaskResultDataTable
        Get
            Return Me.tableTaskResult
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property ProjectResult() As ProjectResultDataTable
        Get
            Return Me.tableProjectResult
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Icon() As IconDataTable
        Get
            Return Me.tableIcon
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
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
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As MosDataSet = CType(MyBase.Clone,MosDataSet)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("AnswerMethod")) Is Nothing) Then
                MyBase.Tables.Add(New AnswerMethodDataTable(ds.Tables("AnswerMethod")))
            End If
            If (Not (ds.Tables("UpdateInfo")) Is Nothing) Then
                MyBase.Tables.Add(New UpdateInfoDataTable(ds.Tables("UpdateInfo")))
            End If
            If (Not (ds.Tables("Section")) Is Nothing) Then
                MyBase.Tables.Add(New SectionDataTable(ds.Tables("Section")))
            End If
            If (Not (ds.Tables("LastUpdate")) Is Nothing) Then
                MyBase.Tables.Add(New LastUpdateDataTable(ds.Tables("LastUpdate")))
            End If
            If (Not (ds.Tables("Task")) Is Nothing) Then
                MyBase.Tables.Add(New TaskDataTable(ds.Tables("Task")))
            End If
            If (Not (ds.Tables("Project")) Is Nothing) Then
                MyBase.Tables.Add(New ProjectDataTable(ds.Tables("Project")))
            End If
            If (Not (ds.Tables("Test")) Is Nothing) Then
                MyBase.Tables.Add(New TestDataTable(ds.Tables("Test")))
            End If
            If (Not (ds.Tables("TestResult")) Is Nothing) Then
                MyBase.Tables.Add(New TestResultDataTable(ds.Tables("TestResult")))
            End If
            If (Not (ds.Tables("TaskResult")) Is Nothing) Then
                MyBase.Tables.Add(New TaskResultDataTable(ds.Tables("TaskResult")))
            End If
            If (Not (ds.Tables("ProjectResult")) Is Nothing) Then
                MyBase.Tables.Add(New ProjectResultDataTable(ds.Tables("ProjectResult")))
            End If
            If (Not (ds.Tables("Icon")) Is Nothing) Then
                MyBase.Tables.Add(New IconDataTable(ds.Tables("Icon")))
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
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tableAnswerMethod = CType(MyBase.Tables("AnswerMethod"),AnswerMethodDataTable)
        If (initTable = true) Then
            If (Not (Me.tableAnswerMethod) Is Nothing) Then
                Me.tableAnswerMethod.InitVars
            End If
        End If
        Me.tableUpdateInfo = CType(MyBase.Tables("UpdateInfo"),UpdateInfoDataTable)
        If (initTable = true) Then
            If (Not (Me.tableUpdateInfo) Is Nothing) Then
                Me.tableUpdateInfo.InitVars
            End If
        End If
        Me.tableSection = CType(MyBase.Tables("Section"),SectionDataTable)
        If (initTable = true) Then
            If (Not (Me.tableSection) Is Nothing) Then
                Me.tableSection.InitVars
            End If
        End If
        Me.tableLastUpdate = CType(MyBase.Tables("LastUpdate"),LastUpdateDataTable)
        If (initTable = true) Then
            If (Not (Me.tableLastUpdate) Is Nothing) Then
                Me.tableLastUpdate.InitVars
            End If
        End If
        Me.tableTask = CType(MyBase.Tables("Task"),TaskDataTable)
        If (initTable = true) Then
            If (Not (Me.tableTask) Is Nothing) Then
                Me.tableTask.InitVars
            End If
        End If
        Me.tableProject = CType(MyBase.Tables("Project"),ProjectDataTable)
        If (initTable = true) Then
            If (Not (Me.tableProject) Is Nothing) Then
                Me.tableProject.InitVars
            End If
        End If
        Me.tableTest = CType(MyBase.Tables("Test"),TestDataTable)
        If (initTable = true) Then
            If (Not (Me.tableTest) Is Nothing) Then
                Me.tableTest.InitVars
            End If
        End If
        Me.tableTestResult = CType(MyBase.Tables("TestResult"),TestResultDataTable)
        If (initTable = true) Then
            If (Not (Me.tableTestResult) Is Nothing) Then
                Me.tableTestResult.InitVars
            End If
        End If
        Me.tableTaskResult = CType(MyBase.Tables("TaskResult"),TaskResultDataTable)
        If (initTable = true) Then
            If (Not (Me.tableTaskResult) Is Nothing) Then
                Me.tableTaskResult.InitVars
            End If
        End If
        Me.tableProjectResult = CType(MyBase.Tables("ProjectResult"),ProjectResultDataTable)
        If (initTable = true) Then
            If (Not (Me.tableProjectResult) Is Nothing) Then
                Me.tableProjectResult.InitVars
            End If
        End If
        Me.tableIcon = CType(MyBase.Tables("Icon"),IconDataTable)
        If (initTable = true) Then
            If (Not (Me.tableIcon) Is Nothing) Then
                Me.tableIcon.InitVars
            End If
        End If
        Me.relationFK_TestResult_Test = Me.Relations("FK_TestResult_Test")
        Me.relationFK_Task_Project = Me.Relations("FK_Task_Project")
        Me.relationFK_Task_Section = Me.Relations("FK_Task_Section")
        Me.relationFK_Task_TaskResult = Me.Relations("FK_Task_TaskResult")
        Me.relationFK_TaskResult_ProjectResult = Me.Relations("FK_TaskResult_ProjectResult")
        Me.relationFK_AnswerMethod_Task = Me.Relations("FK_AnswerMethod_Task")
        Me.relationFK_Project_Test = Me.Relations("FK_Project_Test")
        Me.relationFK_ProjectResult_TestResult = Me.Relations("FK_ProjectResult_TestResult")
        Me.relationFK_ProjectResult_Project = Me.Relations("FK_ProjectResult_Project")
        Me.relationFK_TestResult_TaskResult = Me.Relations("FK_TestResult_TaskResult")
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Sub InitClass()
        Me.DataSetName = "MosDataSet"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/MosDataSet.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tableAnswerMethod = New AnswerMethodDataTable()
        MyBase.Tables.Add(Me.tableAnswerMethod)
        Me.tableUpdateInfo = New UpdateInfoDataTable()
        MyBase.Tables.Add(Me.tableUpdateInfo)
        Me.tableSection = New SectionDataTable()
        MyBase.Tables.Add(Me.tableSection)
        Me.tableLastUpdate = New LastUpdateDataTable()
        MyBase.Tables.Add(Me.tableLastUpdate)
        Me.tableTask = New TaskDataTable()
        MyBase.Tables.Add(Me.tableTask)
        Me.tableProject = New ProjectDataTable()
        MyBase.Tables.Add(Me.tableProject)
        Me.tableTest = New TestDataTable()
        MyBase.Tables.Add(Me.tableTest)
        Me.tableTestResult = New TestResultDataTable()
        MyBase.Tables.Add(Me.tableTestResult)
        Me.tableTaskResult = New TaskResultDataTable()
        MyBase.Tables.Add(Me.tableTaskResult)
        Me.tableProjectResult = New ProjectResultDataTable()
        MyBase.Tables.Add(Me.tableProjectResult)
        Me.tableIcon = New IconDataTable()
        MyBase.Tables.Add(Me.tableIcon)
        Me.relationFK_TestResult_Test = New Global.System.Data.DataRelation("FK_TestResult_Test", New Global.System.Data.DataColumn() {Me.tableTest.IdColumn}, New Global.System.Data.DataColumn() {Me.tableTestResult.TestIdColumn}, false)
        Me.Relations.Add(Me.relationFK_TestResult_Test)
        Me.relationFK_Task_Project = New Global.System.Data.DataRelation("FK_Task_Project", New Global.System.Data.DataColumn() {Me.tableProject.IdColumn}, New Global.System.Data.DataColumn() {Me.tableTask.ProjectIdColumn}, false)
        Me.Relations.Add(Me.relationFK_Task_Project)
        Me.relationFK_Task_Section = New Global.System.Data.DataRelation("FK_Task_Section", New Global.System.Data.DataColumn() {Me.tableSection.IdColumn}, New Global.System.Data.DataColumn() {Me.tableTask.SectionIdColumn}, false)
        Me.Relations.Add(Me.relationFK_Task_Section)
        Me.relationFK_Task_TaskResult = New Global.System.Data.DataRelation("FK_Task_TaskResult", New Global.System.Data.DataColumn() {Me.tableTask.IdColumn}, New Global.System.Data.DataColumn() {Me.tableTaskResult.TaskIdColumn}, false)
        Me.Relations.Add(Me.relationFK_Task_TaskResult)
        Me.relationFK_TaskResult_ProjectResult = New Global.System.Data.DataRelation("FK_TaskResult_ProjectResult", New Global.System.Data.DataColumn() {Me.tableProjectResult.IdColumn}, New Global.System.Data.DataColumn() {Me.tableTaskResult.ProjectResultIdColumn}, false)
        Me.Relations.Add(Me.relationFK_TaskResult_ProjectResult)
        Me.relationFK_AnswerMethod_Task = New Global.System.Data.DataRelation("FK_AnswerMethod_Task", New Global.System.Data.DataColumn() {Me.tableTask.IdColumn}, New Global.System.Data.DataColumn() {Me.tableAnswerMethod.TaskIdColumn}, false)
        Me.Relations.Add(Me.relationFK_AnswerMethod_Task)
        Me.relationFK_Project_Test = New Global.System.Data.DataRelation("FK_Project_Test", New Global.System.Data.DataColumn() {Me.tableTest.IdColumn}, New Global.System.Data.DataColumn() {Me.tableProject.TestIdColumn}, false)
        Me.Relations.Add(Me.relationFK_Project_Test)
        Me.relationFK_ProjectResult_TestResult = New Global.System.Data.DataRelation("FK_ProjectResult_TestResult", New Global.System.Data.DataColumn() {Me.tableTestResult.IdColumn}, New Global.System.Data.DataColumn() {Me.tableProjectResult.TestResultIdColumn}, false)
        Me.Relations.Add(Me.relationFK_ProjectResult_TestResult)
        Me.relationFK_ProjectResult_Project = New Global.System.Data.DataRelation("FK_ProjectResult_Project", New Global.System.Data.DataColumn() {Me.tableProject.IdColumn}, New Global.System.Data.DataColumn() {Me.tableProjectResult.ProjectIdColumn}, false)
        Me.Relations.Add(Me.relationFK_ProjectResult_Project)
        Me.relationFK_TestResult_TaskResult = New Global.System.Data.DataRelation("FK_TestResult_TaskResult", New Global.System.Data.DataColumn() {Me.tableTestResult.IdColumn}, New Global.System.Data.DataColumn() {Me.tableTaskResult.TestResultIdColumn}, false)
        Me.Relations.Add(Me.relationFK_TestResult_TaskResult)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeAnswerMethod() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeUpdateInfo() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeSection() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeLastUpdate() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeTask() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeProject() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeTest() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeTestResult() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeTaskResult() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeProjectResult() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeIcon() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As MosDataSet = New MosDataSet()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Try 
                Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                    s2.SetLength(0)
                    schema.Write(s2)
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        
                        Do While ((s1.Position <> s1.Length)  _
                                    AndAlso (s1.ReadByte = s2.ReadByte))
                            
                            
                        Loop
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If
                    
                Loop
            Finally
                If (Not (s1) Is Nothing) Then
                    s1.Close
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close
                End If
            End Try
        End If
        xs.Add(dsSchema)
        Return type
    End Function
    
End Class
