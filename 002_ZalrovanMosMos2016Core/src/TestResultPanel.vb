' Shows a data set's test results in a grid, with a pass/fail icon column and a delete-button
' column. Assigning DataSource binds one binding source to the Test table, used to look up test
' names, and another to the TestResult table, ordered by Id. A left click on a data cell, or the
' Enter key, raises SelectedResultRow with the chosen result's Id. A click on the delete column
' instead removes that result and its child rows, prunes orphan project results, and saves the
' data set, offering a retry on IOException. CellFormatting turns the hidden success value into an
' image, and ButtonCell paints the "削除" button.
Imports System.IO
Imports System.Windows.Forms.VisualStyles
''' <summary>
''' テスト結果画面を表すパネル。
''' </summary>
Public Class TestResultPanel
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        InitializeControls()

    End Sub

    ''' <summary>
    ''' Member names must equal the grid columns' Name values, because CellFormatting and
    ''' CellPainting compare Columns.X.ToString with the column name. MouseClick compares
    ''' ht.ColumnIndex with the numeric value, so declaration order must also match column order:
    ''' the delete column must sit at index 6.
    ''' </summary>
    Private Enum Columns
        IsSuccessColumn
        TestDateColumn
        PointColumn
        RequiredTimeColumn
        TestNameColumn
        IsSuccessValueColumn
        DeleteButtonColumn
    End Enum

    ''' <summary>
    ''' Written only through the DataSource setter. BindDataSource and the delete handler read it
    ''' back.
    ''' </summary>
    Private _dataSource As MosDataSet

    ''' <summary>
    ''' このパネルに関連付けするデータセット。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DataSource() As MosDataSet
        Get
            Return Me._dataSource
        End Get
        Set(ByVal value As MosDataSet)
            ' The field is stored before binding because BindDataSource reads Me.DataSource, not
            ' its own parameter.
            Me._dataSource = value
            Me.BindDataSource(value)
        End Set
    End Property

    ''' <summary>
    ''' 現在選択している試験結果データ行を表すデータ行。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SelectedTestResult() As MosDataSet.TestResultRow
        Get
            ' Returns Nothing when no row is selected. Otherwise it returns the first selected
            ' row, which under FullRowSelect is the whole highlighted row.
            If (Me.ResultDataGridView.SelectedRows Is Nothing) OrElse 0 >= Me.ResultDataGridView.SelectedRows.Count Then Return Nothing
            Dim row As DataGridViewRow = Me.ResultDataGridView.SelectedRows.Item(0)
            ' Rows are bound through a BindingSource over a typed DataTable, so each bound item is
            ' a DataRowView whose Row casts to TestResultRow.
            Dim drv As DataRowView = DirectCast(row.DataBoundItem, DataRowView)
            Return CType(drv.Row, MosDataSet.TestResultRow)
        End Get
    End Property

    Private _validImage As Image
    Private ReadOnly Property ValidImage As Image
        Get
            ' Loads the resource on first use and caches it, so CellFormatting, which runs for
            ' every visible icon cell, doesn't fetch the resource on each call.
            If Me._validImage Is Nothing Then
                Me._validImage = My.Resources.Valid
            End If
            Return Me._validImage
        End Get
    End Property

    Private _invalidImage As Image
    Private ReadOnly Property InValidImage As Image
        Get
            ' Same lazy caching as ValidImage, used for failed results.
            If Me._invalidImage Is Nothing Then
                Me._invalidImage = My.Resources.Invalid
            End If
            Return Me._invalidImage
        End Get
    End Property

    ''' <summary>
    ''' このパネルのコントロール初期化を行う。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeControls()
        ' The cell's stored test Id is matched against the Id of the lookup items, and the
        ' matching item's Name is shown.
        With Me.TestNameColumn
            .ValueMember = "Id"
            .DisplayMember = "Name"
        End With

        With Me.ResultDataGridView
            .ColumnHeadersDefaultCellStyle.BackColor = AssemblyUtility.GetBaseSubColor

            ' 共通セルの色設定
            .RowsDefaultCellStyle.BackColor = Color.White

            ' 交互行のセル色を設定する
            .AlternatingRowsDefaultCellStyle.BackColor = AssemblyUtility.GetBaseSubColorForWhiteLight

            ' 行選択とする
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            ' "削除"ボタンのセル
            Me.DeleteButtonColumn.CellTemplate = New ButtonCell()

            ' 各列のヘッダー設定
            For Each column As DataGridViewColumn In .Columns
                ' The delete column keeps its default header style, so it gets neither the
                ' alignment nor the extra padding.
                If column.Equals(Me.DeleteButtonColumn) Then
                    Continue For
                End If

                Dim cell As DataGridViewColumnHeaderCell = column.HeaderCell

                If column.Equals(Me.TestNameColumn) Then
                    ' 見出しスタイルの設定：行見出し内容位置及び左マージンを設定
                    cell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                End If

                ' Adds 17 pixels to each header's existing left padding and keeps the other sides;
                ' for example, a left padding of 0 becomes 17.
                cell.Style.Padding = New Padding(cell.Style.Padding.Left + 17, cell.Style.Padding.Top, cell.Style.Padding.Right, cell.Style.Padding.Bottom)
            Next
        End With
    End Sub

    ''' <summary>
    ''' データグリッドビューなどをデータセットのテーブルにバインドする。
    ''' </summary>
    ''' <param name="dataSource"></param>
    ''' <remarks></remarks>
    Private Sub BindDataSource(ByVal dataSource As MosDataSet)
        ' A Nothing data set leaves the existing bindings as they were, although the DataSource
        ' field has already been cleared.
        If dataSource Is Nothing Then Exit Sub

        With Me.ResultDataGridView
            ' Turning off auto-generation keeps only the designer columns that the Columns enum
            ' indexes. Generated columns would shift those indexes.
            .AutoGenerateColumns = False
        End With

        Me.TestBindingSource.DataSource = Me.DataSource.Test
        Me.TestResultBindingSource.DataSource = Me.DataSource.TestResult

        ' Shows results in ascending Id order regardless of table order.
        Me.TestResultBindingSource.Sort = "Id ASC"

    End Sub

    ''' <summary>
    ''' 選択行が確定したときにイベントを起こす
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <remarks></remarks>
    Private Sub ResultDataGridView_RowSelected(ByVal sender As Object)

        Dim dataGridView As DataGridView = DirectCast(sender, DataGridView)

        ' With no selection, no event is raised.
        If dataGridView.SelectedRows.Count = 0 Then Exit Sub

        Dim row As DataGridViewRow = dataGridView.SelectedRows.Item(0)
        Dim drv As DataRowView = DirectCast(row.DataBoundItem, DataRowView)

        Dim testResultRow As MosDataSet.TestResultRow = DirectCast(drv.Row, MosDataSet.TestResultRow)

        ' Only the Id is passed. Subscribers resolve the row themselves.
        RaiseEvent SelectedResultRow(Me, New SelectedResultRowEventArgs(testResultRow.Id))

    End Sub

    ''' <summary>
    ''' "削除"ボタンがクリックされ、対象のテストデータを消去する。
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e">イベントデータ</param>
    ''' <remarks></remarks>
    Private Sub ResultDataGridView_DeleteButtonClick(ByVal sender As Object, ByVal e As MouseEventArgs)

        ' Cancel is the default button. Any answer other than OK returns before any data is
        ' touched.
        If MessageBox.Show("選択されている成績データを削除します。よろしいですか。", My.Application.Info.Title, MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.OK Then Return

        Dim dataGridView As DataGridView = DirectCast(sender, DataGridView)
        ' The hit test is taken once, before the loop, and is reused on every retry.
        Dim ht As DataGridView.HitTestInfo = dataGridView.HitTest(e.X, e.Y)
        ' Stays True after the first deletion, so a retry or a failed save that re-enters the loop
        ' does not delete anything again. It only re-checks space, prunes and saves.
        Dim deleted As Boolean = False
        Do
            Try
                ' A space or readiness failure is raised as IOException so that it shares the
                ' retry dialog with real I/O errors.
                If Not FileUtility.HasEnoughSpaceAndReady(FileUtility.ResultDataPath) Then
                    Throw New IOException("空き容量が不足しているか、ドライブ未準備、または読み取り専用状態。")
                End If
                ' クリックしたセル情報から、対象データを消去する
                If ht.Type = DataGridViewHitTestType.Cell AndAlso Not deleted Then
                    ' Task and project children are fetched through the still-live parent's
                    ' relations and deleted first. The test result itself is deleted last.
                    If Not Me.SelectedTestResult Is Nothing Then
                        Dim taskResultRows As MosDataSet.TaskResultRow() = Me.SelectedTestResult.GetTaskResultRows
                        For Each taskResultRow As MosDataSet.TaskResultRow In taskResultRows
                            taskResultRow.Delete()
                        Next
                        Dim projectResultRows As MosDataSet.ProjectResultRow() = Me.SelectedTestResult.GetProjectResultRows
                        For Each projectResultRow As MosDataSet.ProjectResultRow In projectResultRows
                            projectResultRow.Delete()
                        Next
                        Me.SelectedTestResult.Delete()
                        deleted = True
                    End If
                End If

                ' 今回のテスト成績に紐づかない成績プロジェクトは削除
                For Each projectResult As MosDataSet.ProjectResultRow In Me.DataSource.ProjectResult
                    ' Rows already marked Deleted are skipped before their parent lookup runs. A
                    ' project result whose TestResultRow is Nothing has no live parent and is
                    ' deleted.
                    If projectResult.RowState <> DataRowState.Deleted AndAlso projectResult.TestResultRow Is Nothing Then
                        projectResult.Delete()
                    End If
                Next

                ' Commits the pending deletions, which removes those rows from their tables before
                ' saving. If SaveResultDataSet returns False, the loop body runs again.
                _dataSource.AcceptChanges()
                If DataSetUtility.SaveResultDataSet(_dataSource) Then
                    Exit Do
                End If
            Catch ex As IOException
                ' 容量不足の場合
                If MessageBox.Show(String.Format(My.Resources.MessageNotEnoughSpaceOrNotReadyRetry, FileUtility.ResultDataPath), AssemblyUtility.GetApplicationName(Nothing), MessageBoxButtons.RetryCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly) = DialogResult.Retry Then
                    Continue Do
                Else
                    Exit Do
                End If
            Catch ex As Exception
                ' Exceptions other than IOException leave the handler and end the loop.
                Throw ex
            End Try
        Loop
    End Sub

    ''' ----------------------------------------------------------------------------
    '''	<summary>
    '''	セルの内容をフォーマットする必要があるときに発生します。
    '''	</summary>
    '''	<param name="sender">イベント発生元</param>
    '''	<param name="e">ハンドラのイベントデータを提供します。</param>
    ''' ----------------------------------------------------------------------------
    Private Sub ResultDataGridView_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles ResultDataGridView.CellFormatting
        Dim dataGridView As DataGridView = DirectCast(sender, DataGridView)
        Dim columnName As String = dataGridView.Columns(e.ColumnIndex).Name

        Select Case columnName
            Case Columns.IsSuccessColumn.ToString
                ' Reads the hidden IsSuccessValueColumn cell in the same row by column name and
                ' converts it with CBool.
                Dim isSuccess As Boolean = CBool(dataGridView(Columns.IsSuccessValueColumn.ToString, e.RowIndex).Value)
                If isSuccess Then
                    e.Value = Me.ValidImage
                    ' Setting FormattingApplied tells the grid that e.Value is already the
                    ' displayed image, so the grid applies no further conversion.
                    e.FormattingApplied = True
                Else
                    e.Value = Me.InValidImage
                    e.FormattingApplied = True
                End If
            ' The delete column needs no formatting. Its look comes from CellPainting and
            ' ButtonCell.
            Case Columns.DeleteButtonColumn.ToString
        End Select
    End Sub

    ''' ----------------------------------------------------------------------------
    '''	<summary>
    '''	セルのペイントが必要なときに発生します。
    '''	</summary>
    '''	<param name="sender">イベント発生元</param>
    '''	<param name="e">ハンドラのイベントデータを提供します。</param>
    ''' ----------------------------------------------------------------------------
    Private Sub ResultDataGridView_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles ResultDataGridView.CellPainting
        Dim dataGridView As DataGridView = DirectCast(sender, DataGridView)
        Dim columnName As String = dataGridView.Columns(e.ColumnIndex).Name

        Select Case columnName
            ' Draws the cell background and a full-size button. e.Handled stays False, so the grid
            ' still runs ButtonCell.Paint afterwards, which draws the labelled button.
            Case Columns.DeleteButtonColumn.ToString
                ' 背景を描画
                e.PaintBackground(e.CellBounds, False)
                ' ボタンを描画
                Dim loc As Point = e.CellBounds.Location
                Dim size As Size = e.CellBounds.Size
                Dim buttonRect As New Rectangle(loc, size)
                ControlPaint.DrawButton(e.Graphics, e.CellBounds, ButtonState.Normal)
            Case Else

        End Select
    End Sub

    ''' ----------------------------------------------------------------------------
    '''	<summary>
    '''	キーが押されたときに発生します。Enter キーで選択行を確定します。
    '''	</summary>
    '''	<param name="sender">イベント発生元</param>
    '''	<param name="e">ハンドラのイベントデータを提供します。</param>
    ''' ----------------------------------------------------------------------------
    Private Sub ResultDataGridView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ResultDataGridView.KeyDown
        ' Enter confirms the current selection the same way a click on a non-delete cell does.
        If e.KeyCode = Keys.Return Then
            ResultDataGridView_RowSelected(sender)
        End If
    End Sub

    ''' ----------------------------------------------------------------------------
    '''	<summary>
    '''	マウスでクリックされたときに発生します。
    '''	</summary>
    '''	<param name="sender">イベント発生元</param>
    '''	<param name="e">ハンドラのイベントデータを提供します。</param>
    ''' ----------------------------------------------------------------------------
    Private Sub ResultDataGridView_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ResultDataGridView.MouseClick
        ' Only left clicks on data cells act. Clicks on headers and empty space are ignored.
        If e.Button = MouseButtons.Left Then
            Dim dataGridView As DataGridView = DirectCast(sender, DataGridView)
            Dim ht As DataGridView.HitTestInfo = dataGridView.HitTest(e.X, e.Y)

            If ht.Type = DataGridViewHitTestType.Cell Then
                Select Case ht.ColumnIndex
                    ' Compares the clicked index with the enum value 6. Any other data cell is
                    ' treated as a row selection.
                    Case Columns.DeleteButtonColumn
                        ' "削除"ボタンのセル
                        ResultDataGridView_DeleteButtonClick(sender, e)
                    Case Else
                        ResultDataGridView_RowSelected(sender)
                End Select
            End If
        End If
    End Sub

    ''' ----------------------------------------------------------------------------
    ''' <summary>
    ''' ボタン表示用のセルクラス。
    ''' </summary>
    ''' ----------------------------------------------------------------------------
    Private Class ButtonCell
        Inherits DataGridViewTextBoxCell

        ''' <summary>
        ''' The base text-box cell is painted first, then an inset button is drawn over it. For a
        ''' 100x40 cell at (0,0), the button starts at (13,8) with size 79x24, leaving 13 pixels on
        ''' the left and 8 on the other sides.
        ''' </summary>
        Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, _
            ByVal clipBounds As System.Drawing.Rectangle, _
            ByVal cellBounds As System.Drawing.Rectangle, _
            ByVal rowIndex As Integer, _
            ByVal elementState As System.Windows.Forms.DataGridViewElementStates, _
            ByVal value As Object, _
            ByVal formattedValue As Object, _
            ByVal errorText As String, _
            ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, _
            ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, _
            ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)

            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
            ' セルに描く範囲位置を取得
            Dim p As Point = New Point(cellBounds.Location.X + 5, cellBounds.Location.Y)
            p.Offset(8, 8)
            ' サイズはセルのものより僅かに小さくする
            Dim sz As Size = New Size(cellBounds.Size.Width - 16 - 5, cellBounds.Size.Height - 16)

            Dim r As Rectangle = New Rectangle(p, sz)
            ' A new font is created and disposed on each paint call.
            Using font As Font = New Font("Meiryo UI", 10.0F)
                ButtonRenderer.DrawButton(graphics, r, "削除", font, False, PushButtonState.Default)
            End Using

        End Sub
    End Class

    ''' <summary>
    ''' Raised only from ResultDataGridView_RowSelected, through a left click on a non-delete data
    ''' cell or the Enter key.
    ''' </summary>
    Public Event SelectedResultRow(ByVal sender As Object, ByVal e As SelectedResultRowEventArgs)

    Public Class SelectedResultRowEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Fixed at construction. The arguments carry only this Id.
        ''' </summary>
        Private ReadOnly _testResultId As Integer

        Public Sub New(ByVal testResultId As Integer)
            MyBase.New()
            Me._testResultId = testResultId
        End Sub

        ''' <summary>
        ''' 選択されたテスト結果データのID
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property TestResultId As Integer
            Get
                Return Me._testResultId
            End Get
        End Property
    End Class

    ''' <summary>
    ''' After every sort, the sort arrows are cleared on all column headers.
    ''' </summary>
    Private Sub ResultDataGridView_Sorted(ByVal sender As Object, ByVal e As EventArgs) Handles ResultDataGridView.Sorted

        For Each column As DataGridViewColumn In Me.ResultDataGridView.Columns
            ' ソートされたときは列ヘッダーの並び順表示をクリアする（ヘッダーをクリックすると表示が出来てしまう）
            column.HeaderCell.SortGlyphDirection = SortOrder.None
        Next

    End Sub

End Class
