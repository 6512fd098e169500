''' <summary>
''' Loads the question data and saved results into one MosDataSet, saves the results back, and
''' builds trimmed datasets for HTML output. GetDataSet reads the question file from the
''' executable's folder, then merges in the three result tables from the result file.
''' SaveResultDataSet writes a copy with the question tables emptied, so that file holds results.
''' The New...DataSet functions copy or import a narrowed part of a loaded dataset, sometimes with
''' extra display columns or tables, and most clear Namespace. OutputHtmlFile serializes such a
''' dataset through DataSet's non-public tree writer and applies an XSLT to write HTML.
''' </summary>
Public Class DataSetUtility

    ''' <summary>
    ''' {0} is filled with AssemblyUtility.GetNamespace, so a namespace of "Abc" gives "Abc.dat".
    ''' </summary>
    Const TestDataSetFileNameFormat As String = "{0}.dat"


    ''' <summary>
    ''' The question file must exist, or FileNotFoundException propagates. Only the TestResult,
    ''' ProjectResult and TaskResult tables of the result file are merged, so any other rows stored
    ''' there are ignored.
    ''' </summary>
    Public Shared Function GetDataSet() As MosDataSet
        Dim dataSet As MosDataSet = GetWorkbookDataSet()
        Dim resultDataSet = GetResultDataSet()
        dataSet.Merge(resultDataSet.TestResult)
        dataSet.Merge(resultDataSet.ProjectResult)
        dataSet.Merge(resultDataSet.TaskResult)
        Return dataSet
    End Function

    ''' <summary>
    ''' Returns an empty MosDataSet when the result file is missing, or when it fails to load for
    ''' any reason other than an I/O or access error.
    ''' </summary>
    Private Shared Function GetResultDataSet() As MosDataSet
        Dim path As String = FileUtility.ResultDataPath
        Dim file As New IO.FileInfo(path)
        If file.Exists Then
            Dim dataSet As New MosDataSet
            Try
                dataSet.ReadXml(file.FullName)
            Catch ex As System.Data.ConstraintException
                file.Delete()
                Return New MosDataSet
            Catch ex As Exception When Not (TypeOf ex Is IO.IOException OrElse TypeOf ex Is UnauthorizedAccessException)
                file.Delete()
                Return New MosDataSet
            End Try
            ' The DataTable expression "Id = Min(Id)" selects the row holding the smallest Id. The
            ' seed becomes one below it, so stored Ids from -1 to -5 give a seed of -6. On an
            ' empty table FirstOrDefault is Nothing and the seed stays as it is.
            Dim testResult = dataSet.TestResult.Select("Id = Min(Id)").FirstOrDefault
            If testResult IsNot Nothing Then
                Dim tr = CType(testResult, MosDataSet.TestResultRow)
                dataSet.TestResult.IdColumn.AutoIncrementSeed = tr.Id - 1
            End If

            Dim projectResult = dataSet.ProjectResult.Select("Id = Min(Id)").FirstOrDefault
            If projectResult IsNot Nothing Then
                Dim pr = CType(projectResult, MosDataSet.ProjectResultRow)
                dataSet.ProjectResult.IdColumn.AutoIncrementSeed = pr.Id - 1
            End If

            Dim taskResult = dataSet.TaskResult.Select("Id = Min(Id)").FirstOrDefault
            If taskResult IsNot Nothing Then
                Dim tr = CType(taskResult, MosDataSet.TaskResultRow)
                dataSet.TaskResult.IdColumn.AutoIncrementSeed = tr.Id - 1
            End If

            Return dataSet
        Else
            Return New MosDataSet
        End If
    End Function

    ''' <summary>
    ''' Throws IOException when the space or drive check fails. Otherwise it returns True, and
    ''' errors from WriteXml propagate.
    ''' </summary>
    Public Shared Function SaveResultDataSet(dataSource As MosDataSet) As Boolean
        Dim path As String = FileUtility.ResultDataPath
        If Not FileUtility.HasEnoughSpaceAndReady(path) Then Throw New IO.IOException("空き容量が不足しているか、ドライブ未準備、または読み取り専用状態。")
        ' The work is done on a copy, so the caller's dataset keeps its question rows while the
        ' written file holds the result tables.
        Dim dataSet As MosDataSet = dataSource.Copy
        With dataSet
            .Icon.Rows.Clear()
            .Section.Rows.Clear()
            .AnswerMethod.Rows.Clear()
            .Task.Rows.Clear()
            .Project.Rows.Clear()
            .Test.Rows.Clear()
            .WriteXml(path)
        End With
        Return True
    End Function

    ''' <summary>
    ''' The path is the executable's directory plus the formatted name, for example "&lt;exe
    ''' dir&gt;\Abc.dat". Unlike the result file, read errors here are not caught.
    ''' </summary>
    Private Shared Function GetWorkbookDataSet() As MosDataSet
        Dim namespace_ As String = String.Format(TestDataSetFileNameFormat, AssemblyUtility.GetNamespace(Nothing))
        Dim path As String = IO.Path.Combine(IO.Path.GetDirectoryName(Application.ExecutablePath), namespace_)
        Dim file As New IO.FileInfo(path)
        If file.Exists Then
            Dim dataSet As New MosDataSet
            dataSet.ReadXml(file.FullName)
            Return dataSet
        Else
            Throw New IO.FileNotFoundException("問題集ファイルが存在しません。", namespace_)
        End If
    End Function

    ''' <summary>
    ''' Reflection creates System.Data.XmlDataTreeWriter through its non-public constructor that
    ''' takes a DataSet, then invokes its non-public Save(XmlWriter, False). This writes the
    ''' dataset's XML, which is buffered in memory, loaded into an XPathDocument, transformed with
    ''' the XSLT file and written to output as UTF-8. The call depends on those non-public members
    ''' being present in the loaded System.Data.
    ''' </summary>
    Public Shared Sub OutputHtmlFile(ds As DataSet, xslt As IO.FileInfo, output As IO.FileInfo)
        Dim assm As Reflection.Assembly = Reflection.Assembly.GetAssembly(GetType(DataSet))
        Dim xmlDataTreeWriterType As Type = assm.GetType("System.Data.XmlDataTreeWriter")
        Dim ctor As Reflection.ConstructorInfo = xmlDataTreeWriterType.GetConstructor(
            Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic,
            Type.DefaultBinder,
            New Type() {GetType(DataSet)}, Nothing)
        Dim xmlDataTreeWriter As Object = ctor.Invoke(New Object() {ds})
        Dim writeMethod As Reflection.MethodInfo = xmlDataTreeWriterType.GetMethod("Save", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Using stream As New IO.MemoryStream
            Dim settings As New Xml.XmlWriterSettings
            settings.Indent = True
            Using w As Xml.XmlWriter = Xml.XmlWriter.Create(stream, settings)
                writeMethod.Invoke(xmlDataTreeWriter, New Object() {w, False})
            End Using
            ' The inner Using has closed and flushed the writer, and the stream is rewound so the
            ' reader starts at the first byte, not at the end.
            stream.Position = 0
            Using sr As Xml.XmlReader = Xml.XmlReader.Create(stream)
                Dim xp As Xml.XPath.XPathDocument = New Xml.XPath.XPathDocument(sr)
                Dim xsl As New Xml.Xsl.XslCompiledTransform
                xsl.Load(xslt.FullName)
                Using w As New Xml.XmlTextWriter(output.FullName, System.Text.Encoding.UTF8)
                    xsl.Transform(xp, w)
                    w.Close()
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Same pipeline as the FileInfo overload, except that the stylesheet is loaded from a reader
    ''' the caller supplies and still owns.
    ''' </summary>
    Public Shared Sub OutputHtmlFile(ds As DataSet, xslt As Xml.XmlReader, output As IO.FileInfo)
        Dim assm As Reflection.Assembly = Reflection.Assembly.GetAssembly(GetType(DataSet))
        Dim xmlDataTreeWriterType As Type = assm.GetType("System.Data.XmlDataTreeWriter")
        Dim ctor As Reflection.ConstructorInfo = xmlDataTreeWriterType.GetConstructor(
            Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic,
            Type.DefaultBinder,
            New Type() {GetType(DataSet)}, Nothing)
        Dim xmlDataTreeWriter As Object = ctor.Invoke(New Object() {ds})
        Dim writeMethod As Reflection.MethodInfo = xmlDataTreeWriterType.GetMethod("Save", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Using stream As New IO.MemoryStream
            Dim settings As New Xml.XmlWriterSettings
            settings.Indent = True
            Using w As Xml.XmlWriter = Xml.XmlWriter.Create(stream, settings)
                writeMethod.Invoke(xmlDataTreeWriter, New Object() {w, False})
            End Using
            stream.Position = 0
            Using sr As Xml.XmlReader = Xml.XmlReader.Create(stream)
                Dim xp As Xml.XPath.XPathDocument = New Xml.XPath.XPathDocument(sr)
                Dim xsl As New Xml.Xsl.XslCompiledTransform
                xsl.Load(xslt)
                Using w As New Xml.XmlTextWriter(output.FullName, System.Text.Encoding.UTF8)
                    xsl.Transform(xp, w)
                    w.Close()
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Passing Nothing sets every IsComplete, IsReserve and IsReaded flag to False.
    ''' </summary>
    Public Shared Function NewInstructionsDataSet(dataSource As MosDataSet, tasks As List(Of MosDataSet.TaskRow)) As MosDataSet
        Return NewInstructionsDataSet(dataSource, tasks, Nothing)
    End Function

    ''' <summary>
    ''' The Test and Project rows come only from the first task, so the list must be non-empty
    ''' (First throws otherwise), and tasks from other projects keep a ProjectId with no matching
    ''' row. Four untyped columns are added to Task for the stylesheet.
    ''' </summary>
    Public Shared Function NewInstructionsDataSet(dataSource As MosDataSet, tasks As List(Of MosDataSet.TaskRow), realTestContent As RealTestContent) As MosDataSet
        Dim returnValue As New MosDataSet
        returnValue.Test.ImportRow(tasks.First.ProjectRow.TestRow)
        returnValue.Project.ImportRow(tasks.First.ProjectRow)
        tasks.ForEach(Sub(t) returnValue.Task.ImportRow(t))
        ' The list is taken from returnValue, so the edits below change the imported rows and
        ' leave dataSource untouched.
        Dim importedTasks As List(Of MosDataSet.TaskRow) = returnValue.Task.ToList
        Dim isCompleteColumn As New DataColumn("IsComplete", GetType(Boolean))
        returnValue.Task.Columns.Add(isCompleteColumn)
        Dim isReserveColumn As New DataColumn("IsReserve", GetType(Boolean))
        returnValue.Task.Columns.Add(isReserveColumn)
        Dim isReadedColumn As New DataColumn("IsReaded", GetType(Boolean))
        returnValue.Task.Columns.Add(isReadedColumn)
        Dim indexColumn As New DataColumn("Index", GetType(Integer))
        returnValue.Task.Columns.Add(indexColumn)
        importedTasks.ForEach(
            Sub(t)
                ' Contents are made HTML-ready: "a b\" followed by a newline and "c" becomes
                ' "a&nbsp;b&yen;<br/>c".
                t.Contents = t.Contents.Replace(Space(1), "&nbsp;")
                t.Contents = t.Contents.Replace("\", "&yen;")
                t.Contents = t.Contents.Replace(Environment.NewLine, "<br/>")
                If realTestContent IsNot Nothing Then
                    ' The status is found by matching the task Id against TaskStatuses keys. First
                    ' throws if a task has no entry.
                    t(isCompleteColumn) = realTestContent.TaskStatuses.Where(Function(ts) ts.Key.Id = t.Id).First.Value.IsComplete
                    t(isReserveColumn) = realTestContent.TaskStatuses.Where(Function(ts) ts.Key.Id = t.Id).First.Value.IsReserve
                    t(isReadedColumn) = realTestContent.TaskStatuses.Where(Function(ts) ts.Key.Id = t.Id).First.Value.IsReaded
                Else
                    t(isCompleteColumn) = False
                    t(isReserveColumn) = False
                    t(isReadedColumn) = False
                End If
                ' A 1-based position in the Task table, so the third task gets 3. The list is
                ' rebuilt for every row.
                t("Index") = returnValue.Task.ToList.IndexOf(t) + 1
            End Sub)
        ' An empty Namespace writes the XML elements without a namespace.
        returnValue.Namespace = String.Empty
        Return returnValue
    End Function

    ''' <summary>
    ''' Imports every Test row from the source, but only the projects in realTestContent.Projects
    ''' and their tasks, then adds the same four display columns as NewInstructionsDataSet.
    ''' </summary>
    Public Shared Function NewTaskListDataSet(realTestContent As RealTestContent) As MosDataSet
        Dim returnValue As New MosDataSet
        realTestContent.DataSource.Test.ToList.ForEach(Sub(t) returnValue.Test.ImportRow(t))
        realTestContent.Projects.ToList.ForEach(Sub(p) returnValue.Project.ImportRow(p))
        realTestContent.Projects.ToList.ForEach(Sub(p) p.GetTaskRows.ToList.ForEach(Sub(t) returnValue.Task.ImportRow(t)))
        Dim isCompleteColumn As New DataColumn("IsComplete", GetType(Boolean))
        returnValue.Task.Columns.Add(isCompleteColumn)
        Dim isReserveColumn As New DataColumn("IsReserve", GetType(Boolean))
        returnValue.Task.Columns.Add(isReserveColumn)
        Dim isReadedColumn As New DataColumn("IsReaded", GetType(Boolean))
        returnValue.Task.Columns.Add(isReadedColumn)
        Dim indexColumn As New DataColumn("Index", GetType(Integer))
        returnValue.Task.Columns.Add(indexColumn)
        Dim contentColumn As DataColumn = returnValue.Task.ContentsColumn
        ' The timing is written only to debug output and does not change the result.
        Dim sw As New Stopwatch
        sw.Start()
        returnValue.Task.ToList.ForEach(
            Sub(t As DataRow)
                t(contentColumn) = CStr(t(contentColumn)).Replace(Space(1), "&nbsp;")
                t(contentColumn) = CStr(t(contentColumn)).Replace("\", "&yen;")
                t(contentColumn) = CStr(t(contentColumn)).Replace(Environment.NewLine, "<br/>")
                ' As in NewInstructionsDataSet, every imported task must have a TaskStatuses
                ' entry, or First throws.
                t(isCompleteColumn) = realTestContent.TaskStatuses.Where(Function(ts) ts.Key.Id = CType(t, MosDataSet.TaskRow).Id).First.Value.IsComplete
                t(isReserveColumn) = realTestContent.TaskStatuses.Where(Function(ts) ts.Key.Id = CType(t, MosDataSet.TaskRow).Id).First.Value.IsReserve
                t(isReadedColumn) = realTestContent.TaskStatuses.Where(Function(ts) ts.Key.Id = CType(t, MosDataSet.TaskRow).Id).First.Value.IsReaded
                t(indexColumn) = returnValue.Task.ToList.IndexOf(CType(t, MosDataSet.TaskRow)) + 1
            End Sub)
        Debug.WriteLine("NewTaskListDataSet returnValue.Task.ToList.ForEach elapsed:{0}", sw.Elapsed)
        sw.Stop()
        returnValue.Namespace = String.Empty
        Return returnValue
    End Function


    ''' <summary>
    ''' Works on a copy. It keeps tasks whose Id is in tasks and that have at least one answer
    ''' method, numbers their answer methods in one sequence, and folds ItemStyle 2 rows into the
    ''' row before them. It then deletes every answer method not kept, every task not kept, and
    ''' every project left with no tasks.
    ''' </summary>
    Public Shared Function NewAnswerDataSet(dataSource As MosDataSet, tasks As List(Of MosDataSet.TaskRow)) As MosDataSet
        Dim returnValue As MosDataSet = dataSource.Copy
        Dim deleteShouldTaskRows As New List(Of MosDataSet.TaskRow)
        Dim keptAnswerMethodRows As New List(Of MosDataSet.AnswerMethodRow)
        Dim numberedAnswerMethodRows As New List(Of MosDataSet.AnswerMethodRow)
        Dim addedAnswerMethodRows As New List(Of MosDataSet.AnswerMethodRow)
        Dim answerMethodNumber As Integer = 0
        For Each task As MosDataSet.TaskRow In returnValue.Task
            Dim willKeepTaskRow As Boolean = False
            For Each item In tasks
                ' The matching row is looked up in the copy, and only the entry whose Id equals
                ' the outer task's Id gets past the next check.
                Dim task2 As MosDataSet.TaskRow = returnValue.Task.FindById(item.Id)
                If task.Id <> task2.Id Then Continue For
                Dim answerMethods As MosDataSet.AnswerMethodRow() = task2.GetAnswerMethodRows
                Dim answerMethodList As New List(Of MosDataSet.AnswerMethodRow)
                answerMethodList.AddRange(answerMethods)
                ' A listed task with no answer methods never sets willKeepTaskRow, so it is
                ' deleted later like an unlisted task.
                If answerMethodList.Count = 0 Then Continue For
                ' The folding below depends on this order, because an ItemStyle 2 row attaches to
                ' the last other row before it in the sorted list.
                answerMethodList.Sort(New MosDataSet.AnswerMethodCompareByItemStyle)
                Dim lastAnserMethodRow As MosDataSet.AnswerMethodRow = Nothing
                Dim willIncrementNumber As Boolean = True
                For Each answerMethod As MosDataSet.AnswerMethodRow In answerMethodList
                    ' Rows already handled are skipped, so no row is numbered or folded twice.
                    If addedAnswerMethodRows.Contains(answerMethod) Then Continue For
                    If answerMethod.ItemStyle = 2 Then
                        ' An ItemStyle 2 row with no earlier row to join is logged and never added
                        ' to keptAnswerMethodRows, so the cleanup below deletes it.
                        If lastAnserMethodRow Is Nothing Then
                            Dim msg = String.Format("[警告]以下の解答行が無視されました。QuestionTaskId:{0} Number:{1}", answerMethod.TaskId, answerMethod.Number)
                            Debug.WriteLine(msg)
                            Continue For
                        Else
                            ' For a base row "A", a first note "x" gives "A<br/><br/>※x", and a
                            ' second note right after gives one more "<br/>※y". Notes get both
                            ' newline and backslash replacement, but base rows only get the
                            ' backslash replacement.
                            Dim contents As New Text.StringBuilder
                            contents.Append("<br/>")
                            If willIncrementNumber Then contents.Append("<br/>")
                            contents.Append("※")
                            contents.Append(answerMethod.Contents.Replace(Environment.NewLine, "<br/>").Replace("\", "&yen;"))
                            lastAnserMethodRow.Contents &= contents.ToString
                            ' Remove detaches the folded row. It is still added to
                            ' keptAnswerMethodRows, but the Detached check below leaves its Id
                            ' out.
                            returnValue.AnswerMethod.Rows.Remove(answerMethod)
                            willIncrementNumber = False
                        End If
                    Else
                        lastAnserMethodRow = answerMethod
                        willIncrementNumber = True
                        ' The counter is not reset per task, so if the first task has two rows
                        ' numbered 1 and 2, the next task starts at 3.
                        answerMethodNumber += 1
                        answerMethod.Contents = answerMethod.Contents.Replace("\", "&yen;")
                        answerMethod.Number = answerMethodNumber
                        numberedAnswerMethodRows.Add(answerMethod)
                    End If
                    addedAnswerMethodRows.Add(answerMethod)
                    keptAnswerMethodRows.Add(answerMethod)
                Next
                willKeepTaskRow = True
                Exit For
            Next
            If willKeepTaskRow Then
            Else
                deleteShouldTaskRows.Add(task)
            End If
        Next
        ' Any answer method whose Id is not in the kept, still-attached set is deleted, including
        ' every row of unlisted tasks.
        Dim realDeleteShouldAnswerMethodRows As New List(Of MosDataSet.AnswerMethodRow)
        Dim existsAnswerMethodIdList As New List(Of Integer)
        For Each item In keptAnswerMethodRows
            If item.RowState = DataRowState.Detached Then Continue For
            existsAnswerMethodIdList.Add(item.Id)
        Next
        For Each item In returnValue.AnswerMethod
            If existsAnswerMethodIdList.Contains(item.Id) Then Continue For
            realDeleteShouldAnswerMethodRows.Add(item)
        Next
        For Each item In realDeleteShouldAnswerMethodRows
            item.Delete()
        Next
        For Each item In deleteShouldTaskRows
            item.Delete()
        Next
        ' Runs after the task deletions, so projects whose tasks were all deleted are dropped.
        ' Test rows are not pruned.
        Dim deleteShouldProjects As New List(Of MosDataSet.ProjectRow)
        For Each project As MosDataSet.ProjectRow In returnValue.Project
            If project.GetTaskRows.Length = 0 Then deleteShouldProjects.Add(project)
        Next
        For Each item In deleteShouldProjects
            item.Delete()
        Next
        returnValue.Namespace = String.Empty
        Return returnValue
    End Function

    ''' <summary>
    ''' Keeps one TestResult row with its TaskResult and ProjectResult rows. Task results are
    ''' deleted first, so a project result counts only surviving task rows and is dropped when none
    ''' remain.
    ''' </summary>
    Public Shared Function NewTestResultDataSet(dataSource As MosDataSet, testResultId As Integer) As MosDataSet
        Dim returnValue As MosDataSet = dataSource.Copy
        returnValue.TaskResult.ToList.ForEach(Sub(tr) If testResultId <> tr.TestResultId Then tr.Delete())
        returnValue.ProjectResult.ToList.ForEach(Sub(pr) If testResultId <> pr.TestResultId OrElse pr.GetTaskResultRows.Count = 0 Then pr.Delete())
        returnValue.TestResult.ToList.ForEach(Sub(tr) If testResultId <> tr.Id Then tr.Delete())
        ' Clear empties the AnswerMethod and Section tables outright, while the filtered rows
        ' above are only marked deleted.
        returnValue.AnswerMethod.Clear()
        returnValue.Section.Clear()
        returnValue.Namespace = String.Empty

        Return returnValue
    End Function


    ''' <summary>
    ''' Adds three untyped tables, named Header, TestResultSummary and TestResultSectionSummary, to
    ''' a copy without answer methods. The summaries are built from testResult and dataSource, not
    ''' from the copy.
    ''' </summary>
    Public Shared Function NewReportDataSet(dataSource As MosDataSet,
        testResult As MosDataSet.TestResultRow, userName As String) As MosDataSet
        Dim returnValue As MosDataSet = dataSource.Copy

        returnValue.AnswerMethod.Clear()

        Dim reportHeader As DataTable = NewReportHeaderTabele(testResult, userName)
        returnValue.Tables.Add(reportHeader)

        Dim testSummary As DataTable = NewTestResultSummary(testResult, dataSource)
        returnValue.Tables.Add(testSummary)

        Dim testSectionSummary As DataTable = NewTestResultSectionSummary(testResult, dataSource)
        returnValue.Tables.Add(testSectionSummary)

        returnValue.Namespace = String.Empty

        Return returnValue
    End Function

    ''' <summary>
    ''' Builds a single-row table. The title embeds the course name, and the other values come from
    ''' testResult and its Test row.
    ''' </summary>
    Public Shared Function NewReportHeaderTabele(testResult As MosDataSet.TestResultRow, userName As String) As DataTable
        Dim returnValue As New DataTable
        returnValue.TableName = "Header"

        Dim titleColumn As New DataColumn("Title", GetType(String))
        returnValue.Columns.Add(titleColumn)

        Dim numberColumn As New DataColumn("TestNumber", GetType(Integer))
        returnValue.Columns.Add(numberColumn)

        Dim nameColum As New DataColumn("Name", GetType(String))
        returnValue.Columns.Add(nameColum)

        Dim dateColum As New DataColumn("TestDate", GetType(DateTime))
        returnValue.Columns.Add(dateColum)

        Dim pointColum As New DataColumn("Point", GetType(Integer))
        returnValue.Columns.Add(pointColum)

        Dim newRow As DataRow = returnValue.NewRow
        newRow("Title") = String.Format("MOS模擬テスト {0} テスト結果", AssemblyUtility.GetCourseName)
        newRow("TestNumber") = testResult.TestRow.Number
        newRow("Name") = userName
        newRow("TestDate") = testResult.TestDate
        newRow("Point") = testResult.Point
        returnValue.Rows.Add(newRow)
        Return returnValue
    End Function

    ''' <summary>
    ''' Emits one row per task result, grouped by project in ascending project Number and by task
    ''' result Number within each project. With initial char "X", test 2 and project 3 the label is
    ''' "X2-3".
    ''' </summary>
    Private Shared Function NewTestResultSummary(testResult As MosDataSet.TestResultRow, dataSource As MosDataSet) As DataTable
        Dim returnValue As New DataTable("TestResultSummary")
        Dim labelColumn As New DataColumn("ProjectLabel", GetType(String))
        returnValue.Columns.Add(labelColumn)
        Dim numberColumn As New DataColumn("TaskNumber", GetType(Integer))
        returnValue.Columns.Add(numberColumn)
        Dim isValidColumn As New DataColumn("IsValid", GetType(Boolean))
        returnValue.Columns.Add(isValidColumn)
        Dim projectIndexColumn As New DataColumn("ProjectIndex", GetType(Integer))
        returnValue.Columns.Add(projectIndexColumn)
        Dim isFirstColumn As New DataColumn("IsFirst", GetType(Boolean))
        Dim isLastColumn As New DataColumn("IsLast", GetType(Boolean))
        returnValue.Columns.Add(isFirstColumn)
        returnValue.Columns.Add(isLastColumn)
        Dim previousProjectNumber As Integer = Integer.MinValue
        For Each projectResult In testResult.GetProjectResultRows.OrderBy(Function(r) r.ProjectRow.Number)
            ' The index is the position in the unsorted GetProjectResultRows array, so it can
            ' differ from the sorted loop order.
            Dim projectIndex As Integer = testResult.GetProjectResultRows.IndexOf(projectResult)
            Dim projectResultRows As New List(Of DataRow)
            For Each taskResult In projectResult.GetTaskResultRows.OrderBy(Function(r) r.Number)
                Dim newRow As DataRow = returnValue.NewRow
                newRow(projectIndexColumn) = projectIndex
                newRow(labelColumn) = String.Format("{0}{1}-{2}", AssemblyUtility.GetResourceText(ResourceNames.InitialChar), testResult.TestRow.Number, projectResult.ProjectRow.Number)
                newRow(numberColumn) = taskResult.TaskRow.Number
                newRow(isValidColumn) = taskResult.IsSuccess
                projectResultRows.Add(newRow)
            Next
            ' A project with no task results adds no rows. Otherwise its first row gets IsFirst
            ' and its last gets IsLast, and the others stay DBNull.
            If projectResultRows.Count = 0 Then Continue For
            projectResultRows.FirstOrDefault.Item(isFirstColumn) = True
            projectResultRows.LastOrDefault.Item(isLastColumn) = True
            projectResultRows.ForEach(Sub(r) returnValue.Rows.Add(r))
        Next

        Return returnValue
    End Function

    ''' <summary>
    ''' A task counts as passed only if every one of its task results succeeded. Passed tasks are
    ''' then counted per section, and one row is emitted for each section of dataSource in ascending
    ''' Number.
    ''' </summary>
    Friend Shared Function NewTestResultSectionSummary(testresult As MosDataSet.TestResultRow, dataSource As MosDataSet) As DataTable
        Dim test As MosDataSet.TestRow = testresult.TestRow
        Dim taskResultDictionary As New Dictionary(Of MosDataSet.TaskRow, Boolean)
        For Each taskResult In testresult.GetTaskResultRows.OrderBy(Function(r) r.Number)
            If taskResult.TaskRow Is Nothing Then Continue For
            Dim task As MosDataSet.TaskRow = taskResult.TaskRow
            If task Is Nothing Then Continue For
            ' The dictionary first assumes success, and any failed result for the same task turns
            ' it to False for good.
            If Not taskResultDictionary.ContainsKey(task) Then taskResultDictionary.Add(task, True)
            If Not taskResult.IsSuccess Then taskResultDictionary(task) = False
        Next
        Dim sectionQuestionCount As New Dictionary(Of Integer, Integer)
        Dim sectionSuccessCount As New Dictionary(Of Integer, Integer)
        For Each taskResult In taskResultDictionary
            Dim task As MosDataSet.TaskRow = taskResult.Key
            If task.SectionRow Is Nothing Then Continue For
            Dim section As MosDataSet.SectionRow = task.SectionRow
            If section Is Nothing Then Continue For
            If Not sectionQuestionCount.ContainsKey(section.Id) Then sectionQuestionCount.Add(section.Id, 0)
            If Not sectionSuccessCount.ContainsKey(section.Id) Then sectionSuccessCount.Add(section.Id, 0)
            If taskResult.Value Then sectionSuccessCount(section.Id) += 1
            sectionQuestionCount(section.Id) += 1
        Next

        Dim returnValue As New DataTable("TestResultSectionSummary")
        returnValue.Columns.Add(New DataColumn("IsValid", GetType(Boolean)))
        returnValue.Columns.Add(New DataColumn("Width", GetType(Integer)))
        returnValue.Columns.Add(New DataColumn("SectionName", GetType(String)))
        returnValue.Columns.Add(New DataColumn("SectionNumber", GetType(Integer)))
        For Each section As MosDataSet.SectionRow In dataSource.Section.Select("", "Number ASC")
            Dim newRow As DataRow = returnValue.NewRow
            Dim sectionId As Integer = section.Id
            If sectionSuccessCount.ContainsKey(sectionId) Then
                ' Because "/" is floating division, a section of 7 tasks with a success-to-full
                ' ratio of 0.7 needs Ceiling(4.9) = 5 passes.
                Dim validPoint = CInt(Math.Ceiling(sectionQuestionCount(sectionId) * (AssemblyUtility.GetSuccessPoint / AssemblyUtility.GetFullPoint)))
                newRow("IsValid") = (validPoint <= sectionSuccessCount(sectionId))
                ' The bar width scales the pass ratio to 403, so 3 of 4 gives Round(302.25) = 302.
                newRow("Width") = Math.Round(sectionSuccessCount(sectionId) / sectionQuestionCount(sectionId) * 403)
            Else
                ' Sections with no tasks in this result show as failed with zero width.
                newRow("IsValid") = False
                newRow("Width") = 0
            End If
            newRow("SectionName") = section.Name
            newRow("SectionNumber") = section.Number
            returnValue.Rows.Add(newRow)
        Next
        Return returnValue
    End Function

    ''' <summary>
    ''' The copy keeps only the Test row of testResult's test plus the untouched Icon table. Result,
    ''' task and project tables are cleared before the Test rows are deleted.
    ''' </summary>
    Public Shared Function GetResultImageDataSet(dataSource As MosDataSet, testResult As MosDataSet.TestResultRow) As MosDataSet
        Dim returnValue As MosDataSet = dataSource.Copy
        returnValue.AnswerMethod.Clear()
        returnValue.Section.Clear()
        returnValue.TaskResult.Clear()
        returnValue.ProjectResult.Clear()
        returnValue.TestResult.Clear()
        returnValue.Task.Clear()
        returnValue.Project.Clear()
        Dim deleteShouldTests As New List(Of MosDataSet.TestRow)
        For Each test As MosDataSet.TestRow In returnValue.Test
            If test.Id = testResult.TestId Then Continue For
            deleteShouldTests.Add(test)
        Next
        For Each item In deleteShouldTests
            item.Delete()
        Next
        returnValue.Namespace = String.Empty
        Return returnValue
    End Function

    ''' <summary>
    ''' Builds a new dataset with the test, its projects, their tasks and all icons. It has no
    ''' sections, answer methods or results.
    ''' </summary>
    Public Shared Function NewTaskDataSet(dataSource As MosDataSet, test As MosDataSet.TestRow) As MosDataSet
        Dim returnValue As New MosDataSet
        returnValue.Test.ImportRow(test)
        test.GetProjectRows.ToList.ForEach(Sub(p) returnValue.Project.ImportRow(p))
        test.GetProjectRows.ToList.ForEach(Sub(p) p.GetTaskRows.ToList.ForEach(Sub(t) returnValue.Task.ImportRow(t)))
        dataSource.Icon.ToList.ForEach(Sub(i) returnValue.Icon.ImportRow(i))
        returnValue.Namespace = String.Empty
        Return returnValue
    End Function

End Class
