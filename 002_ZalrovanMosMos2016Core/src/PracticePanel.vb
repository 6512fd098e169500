' Shows one test's tasks in practice mode and starts a practice run from either the tasks the user
' ticked or a whole section. Setting TestId or DataSource rebuilds the panel through
' BindDataSource, which does nothing until both a data set and an id of 1 or more are present, so
' the two properties may be set in either order. Binding writes an HTML task list rendered through
' an XSLT template and opens it in the web browser, then replaces the section buttons. Both click
' paths hand the chosen task rows to listeners through TryButtonClicked.
Imports System.ComponentModel
Imports System.Text.RegularExpressions

Public Class PracticePanel
    ''' <summary>
    ''' Keeps the section row it was created for; its name, tab index and caption come from the
    ''' section number, so section 3 gives the name "Section3Button" and TabIndex 3.
    ''' </summary>
    Private Class SectionButton
        Inherits ImageButtonLabel
        Private Const NameFormat As String = "Section{0}Button"
        Private Const TextFormat As String = "第{0}章"
        Public ReadOnly Property Section As MosDataSet.SectionRow
        Public Sub New(sectionRow As MosDataSet.SectionRow)
            Me._Section = sectionRow
            Me.Image = My.Resources.Resources.WorkItemGroup_24x
            Anchor = (AnchorStyles.Bottom Or AnchorStyles.Left)
            ForeColor = Color.FromArgb(64, 64, 64)
            Location = New System.Drawing.Point(361, 3)
            Name = String.Format(NameFormat, sectionRow.Number)
            Size = New System.Drawing.Size(90, 41)
            TabIndex = sectionRow.Number
            ButtonText = String.Format(TextFormat, sectionRow.Number)
        End Sub
    End Class

    Private Enum Columns
        TaskColumn
        ContentColumn
    End Enum

    Public Event TryButtonClicked(sender As Object, e As TryButtonClickEventArgs)

    ''' <summary>
    ''' Zero means no test is selected yet; BindDataSource ignores any id below 1.
    ''' </summary>
    Private _testId As Integer = 0
    Private _dataSource As MosDataSet = Nothing

    Private WithEvents _testManager As TestManager = TestManager.Instance

    Public Property TestId As Integer
        Get
            Return _testId
        End Get
        Set(value As Integer)
            _testId = value
            ' Rebinds at once with the current data source, which does nothing while that source
            ' is Nothing.
            BindDataSource(_dataSource, value)
        End Set
    End Property

    Public Property DataSource As MosDataSet
        Get
            Return _dataSource
        End Get
        Set(value As MosDataSet)
            _dataSource = value
            ' With no test id yet there is nothing to render, so binding waits for TestId to be
            ' set.
            If TestId <> 0 Then
                BindDataSource(_dataSource, TestId)
            End If
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub BindDataSource(sourceDataSet As MosDataSet, selectedTestId As Integer)
        If sourceDataSet Is Nothing Then
            Return
        End If
        If selectedTestId < 1 Then
            Return
        End If

        Dim test = sourceDataSet.Test.FindById(selectedTestId)
        TitleLabel.Text = $"{test.Name} 練習モード"

        ' The task data set is only needed to write the HTML file, so it is disposed once the file
        ' has been written and the browser has been pointed at it.
        Using dataset = DataSetUtility.NewTaskDataSet(sourceDataSet, test)
            Dim templateFileInfo = FileUtility.GetSourceFileInfo("Tasks.xslt")
            Dim outputFileInfo = FileUtility.GetTasksFileInfo()
            DataSetUtility.OutputHtmlFile(dataset, templateFileInfo, outputFileInfo)

            Dim filePath = outputFileInfo.FullName
            MainWebBrowser.Navigate(filePath)
            MainWebBrowser.Refresh()
            ' Navigate loads asynchronously, so at this point Document can still be missing or can
            ' hold the previous page; the scroll only runs when a document exists.
            If MainWebBrowser.Document IsNot Nothing Then
                MainWebBrowser.Document.Window.ScrollTo(New Point(0, 0))
            End If
            Application.DoEvents()
        End Using

        ' The controls are copied to an array before Clear, because Clear only removes them from
        ' the panel; each old label and button is then disposed explicitly.
        Dim oldControls = SectionFlowLayoutPanel.Controls.Cast(Of Control)().ToArray()
        SectionFlowLayoutPanel.Controls.Clear()
        For Each oldControl In oldControls
            oldControl.Dispose()
        Next
        SectionFlowLayoutPanel.Controls.Add(NewSectionLabel())
        ' The label goes first, then one button per section in ascending section number, each
        ' wired to SectionButton_Click.
        For Each s In sourceDataSet.Section.OrderBy(Function(row) row.Number)
            Dim button As New SectionButton(s)
            SectionFlowLayoutPanel.Controls.Add(button)
            AddHandler button.Click, AddressOf SectionButton_Click
        Next
    End Sub

    Private Function NewSectionLabel() As Label
        Return New Label() With {
             .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left,
             .ForeColor = Color.FromArgb(64, 64, 64),
             .Location = New Point(3, 0),
             .Name = "SectionLabel",
             .Size = New Size(92, 40),
             .TabIndex = 0,
             .Text = "章ごとの復習",
             .TextAlign = ContentAlignment.MiddleLeft
                }
    End Function

    Private Sub TryImageButtonLabel_Click(sender As Object, e As EventArgs) Handles TryImageButtonLabel.Click
        Dim checkedList = New List(Of String)
        For Each item As HtmlElement In MainWebBrowser.Document.Body.GetElementsByTagName("input") ' Nameで問題ないようだが勝手に消される可能性もあるため、タグ名で検索
            If Not String.Equals(item.GetAttribute("type"), "checkbox") Then ' チェックボックスの場合だけ、処理する
                Continue For
            End If
            Dim id = item.GetAttribute("id")
            ' Only ids shaped like "project2_task15" count; the match is not anchored, so other
            ' text around that pattern is still accepted.
            If Not Regex.IsMatch(id, "project\d+_task\d+") Then
                Continue For
            End If
            If String.Equals(item.GetAttribute("checked"), "True") Then
                checkedList.Add(item.GetAttribute("id"))
            End If
        Next

        ' The trailing digits of a checked id are the task id, so "project2_task15" yields 15.
        Dim numberRegex = New Regex("\d+$", RegexOptions.Singleline)
        Dim checkedIdList = New List(Of Integer)
        For Each item In checkedList
            checkedIdList.Add(CInt(numberRegex.Match(item).Value))
        Next

        Dim taskList = New List(Of MosDataSet.TaskRow)
        For Each item In checkedIdList
            ' Ids are looked up in the whole Task table of DataSource, not only among the current
            ' test's tasks.
            taskList.Add(DataSource.Task.FindById(item))
        Next

        ' When nothing is ticked, a warning is shown and no event is raised.
        If taskList.Count = 0 Then
            MessageBox.Show("実行するタスクにチェックをしてから実行してください。", AssemblyUtility.GetApplicationName(Nothing),
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Exclamation,
                    MessageBoxDefaultButton.Button1)
            Return
        End If

        RaiseEvent TryButtonClicked(Me, New TryButtonClickEventArgs(taskList))
    End Sub

    Private Sub BackButton_Click(sender As Object, e As EventArgs) Handles BackButton.Click
        ' The panel moves itself behind its sibling controls in z-order.
        SendToBack()
    End Sub

    Private Sub SectionButton_Click(sender As Object, e As EventArgs)
        If Not TypeOf sender Is SectionButton Then
            Return
        End If

        Dim sectionButton = CType(sender, SectionButton)
        ' Takes the clicked section's tasks, keeps those whose project belongs to the current
        ' test, and orders them by test, project and task number; it is passed on as a deferred
        ' LINQ query rather than a list.
        Dim taskList = sectionButton.Section.GetTaskRows() _
             .Where(Function(task) task.ProjectRow.TestId = TestId) _
             .OrderBy(Function(task) task.ProjectRow.TestRow.Number) _
             .ThenBy(Function(task) task.ProjectRow.Number) _
             .ThenBy(Function(task) task.Number) _
             .Select(Function(task) task)

        RaiseEvent TryButtonClicked(Me, New TryButtonClickEventArgs(taskList))
    End Sub

End Class
