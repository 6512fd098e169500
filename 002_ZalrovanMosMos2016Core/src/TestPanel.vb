''' <summary>
''' The test list of the menu: one thumbnail tile (PreviewButton) per test. A tile opens its menu of
''' modes, practice or the real exam, and choosing one raises TestSelected with that test's content.
''' </summary>
''' <remarks>
''' When SettingUtility.TestParts is set, the tiles are grouped under the parts' captions and only the
''' tests listed in a part are shown; otherwise every test is shown in Number order.
''' </remarks>
Public Class TestPanel

#Region " プロパティ "

    Private _dataSource As MosDataSet = Nothing

    ''' <summary>
    ''' データソース
    ''' </summary>
    ''' <remarks>Every set rebuilds the tiles and the contents they hand out.</remarks>
    Public Property DataSource As MosDataSet
        Get
            Return _dataSource
        End Get
        Set(value As MosDataSet)
            _dataSource = value
            BindDataSource(value)
        End Set
    End Property

#End Region

#Region " イベント定義 "

    ''' <summary>
    ''' テストのモードが選択されたときに発生します。
    ''' </summary>
    Public Event TestSelected(sender As Object, e As TestSelectedEventArgs)

    ''' <summary>
    ''' テスト選択イベントの引数
    ''' </summary>
    Public Class TestSelectedEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' 選択されたテストの内容。練習モードは PracticeTestContent、本番モードは RealTestContent。
        ''' </summary>
        Public ReadOnly Property TestContent As ITestContent

        Public Sub New(testContent As ITestContent)
            Me.TestContent = testContent
        End Sub
    End Class

#End Region

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    Private Sub BindDataSource(dataSource As MosDataSet)
        For Each control As Control In Me.TestListFlowLayoutPanel.Controls.OfType(Of Control).ToList()
            control.Dispose()
        Next
        If dataSource Is Nothing Then
            Return
        End If

        Me.TestListFlowLayoutPanel.SuspendLayout()
        Dim tests = dataSource.Test.OrderBy(Function(t) t.Number).ToList()
        Dim parts = SettingUtility.Instance.TestParts
        If parts Is Nothing Then
            tests.ForEach(Sub(t) Me.TestListFlowLayoutPanel.Controls.Add(Me.NewPreviewButton(dataSource, t)))
        Else
            For Each part In parts.OrderBy(Function(p) p.PartNumber)
                Me.AddPartCaption(part.Caption)
                For Each test In tests.Where(Function(t) part.Tests.Any(Function(pt) pt.Id = t.Id))
                    Me.TestListFlowLayoutPanel.Controls.Add(Me.NewPreviewButton(dataSource, test))
                Next
            Next
        End If
        Me.TestListFlowLayoutPanel.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Starts a part on a line of its own, its caption above its tiles.
    ''' </summary>
    Private Sub AddPartCaption(caption As String)
        With Me.TestListFlowLayoutPanel
            If 0 < .Controls.Count Then
                .SetFlowBreak(.Controls(.Controls.Count - 1), True)
            End If
            Dim captionLabel As New Label With {
                .AutoSize = True,
                .Font = New Font(Me.Font, FontStyle.Bold),
                .Margin = New Padding(3, 10, 3, 0),
                .Text = caption
            }
            .Controls.Add(captionLabel)
            .SetFlowBreak(captionLabel, True)
        End With
    End Sub

    ''' <summary>
    ''' Builds a test's tile and its menu of modes. The contents are made here once and handed out
    ''' on every choice; MenuForm resets a real content's position before each start.
    ''' </summary>
    Private Function NewPreviewButton(dataSource As MosDataSet, test As MosDataSet.TestRow) As PreviewButton
        Dim button As New PreviewButton With {
            .Name = String.Format("Test{0}PreviewButton", test.Number),
            .Text = test.Name,
            .MouseOverBackColor = AssemblyUtility.GetBaseSubColorForWhiteLight()
        }
        button.Cursor = Cursors.Hand
        If Not test.IsThumbnailNull() Then
            button.Image = NewThumbnail(test.Thumbnail)
        End If
        ' Small mode shows more tiles at once by shrinking each to three quarters.
        If SettingUtility.Instance.ThumbnailNumberMode = SettingUtility.ThumbnailNumberModes.Small Then
            button.Scale(New SizeF(0.75F, 0.75F))
        End If

        Dim tasks = test.GetProjectRows().OrderBy(Function(p) p.Number).SelectMany(Function(p) p.GetTaskRows().OrderBy(Function(t) t.Number))
        Dim practiceItem = NewModeMenuItem(
            AssemblyUtility.GetResourceText(ResourceNames.ModeForm_PracticeLabel_Text),
            "タスクを選んで、解答を確認しながら練習します。",
            My.Resources.Resources.WorkItemGroup_24x,
            New PracticeTestContent(dataSource, tasks))
        ' A random test draws its projects anew on every start; its own label and description say so.
        Dim realItem = NewModeMenuItem(
            AssemblyUtility.GetResourceText(If(test.IsRandomTest, ResourceNames.ModeForm_RandamLabel_Text, ResourceNames.ModeForm_RealModeLabel_Text)),
            String.Format(If(test.IsRandomTest, "ランダムに選ばれたプロジェクトで、制限時間 {0} 分のテストを行います。", "本番と同じ形式で、制限時間 {0} 分のテストを行います。"), AssemblyUtility.GetRealModeTimeLimit()),
            My.Resources.Resources.ValidateDocument_24x,
            New RealTestContent(dataSource, test.Id))

        Dim menu As New ContextMenuStrip With {
            .BackColor = Color.White,
            .ShowImageMargin = False
        }
        Dim headerLabel As New ToolStripLabel(AssemblyUtility.GetResourceText(ResourceNames.ModeForm_Text)) With {
            .Font = New Font(menu.Font, FontStyle.Bold)
        }
        menu.Items.AddRange(New ToolStripItem() {headerLabel, practiceItem, realItem})
        ' PreviewButton shows this menu below the tile on a click or Enter.
        button.ContextMenuStrip = menu
        Return button
    End Function

    ''' <summary>
    ''' Copies the stored picture, so the image does not depend on the stream it was read from.
    ''' </summary>
    Private Shared Function NewThumbnail(bytes As Byte()) As Image
        Using stream As New System.IO.MemoryStream(bytes)
            Using source As Image = Image.FromStream(stream)
                Return New Bitmap(source)
            End Using
        End Using
    End Function

    Private Function NewModeMenuItem(text As String, description As String, image As Image, content As ITestContent) As FlatMenuItem
        Dim control = FlatMenuControl.NewStandardFlatMenuControl()
        control.Text = text
        control.Description = description
        control.Image = image
        Dim item As New FlatMenuItem(control) With {.Tag = content}
        AddHandler item.Click, AddressOf ModeMenuItem_Click
        Return item
    End Function

    Private Sub ModeMenuItem_Click(sender As Object, e As EventArgs)
        Dim item = DirectCast(sender, FlatMenuItem)
        ' A click on a hosted control does not close the menu by itself.
        DirectCast(item.Owner, ToolStripDropDown).Close()
        RaiseEvent TestSelected(Me, New TestSelectedEventArgs(DirectCast(item.Tag, ITestContent)))
    End Sub

End Class
