''' <summary>
''' Per-section (章) results of one test result: for each section a pass/fail icon, its name, a
''' success-rate bar and a study button. The figures are those of the printed report
''' (DataSetUtility's TestResultSectionSummary table), so both always agree.
''' </summary>
''' <remarks>A click anywhere on a section's row asks to study that section (StudyButtonClicked).</remarks>
Public Class SectionPanel

    ''' <summary>
    ''' 章名の表示形式。Number 2 and name "Slides" give "第2章  Slides", as PracticePanel numbers
    ''' its chapter buttons.
    ''' </summary>
    Private Const SectionTextFormat As String = "第{0}章  {1}"

    ''' <summary>
    ''' 正答率の表示形式
    ''' </summary>
    Private Const RateTextFormat As String = "{0}%"

    ''' <summary>
    ''' Full width of the success-rate bar; the summary's Width column is scaled to it.
    ''' </summary>
    Private Const BarMaxWidth As Integer = 403

    Private _testResultId As Integer = 0
    Public Property TestResultId As Integer
        Get
            Return _testResultId
        End Get
        Set(value As Integer)
            _testResultId = value
            ' Rebinds on every set; nothing is shown until DataSource is set too.
            BindDataSource(Me._dataSource, value)
        End Set
    End Property

    Private _dataSource As MosDataSet = Nothing
    Public Property DataSource As MosDataSet
        Get
            Return _dataSource
        End Get
        Set(value As MosDataSet)
            ' Only stored: SectionResultPanel sets TestResultId right after, which binds.
            _dataSource = value
        End Set
    End Property

    Private ReadOnly Property Valid As Image
        Get
            ' Loaded from resources once and kept for the control's lifetime.
            Static validImage As Image
            If validImage Is Nothing Then validImage = My.Resources.Valid
            Return validImage
        End Get
    End Property

    Private ReadOnly Property InValid As Image
        Get
            Static invalidImage As Image
            If invalidImage Is Nothing Then invalidImage = My.Resources.Invalid
            Return invalidImage
        End Get
    End Property

    ''' <summary>
    ''' 章の「練習する」ボタンが押された時に発生します。
    ''' </summary>
    Public Event StudyButtonClicked(sender As Object, e As TestResultDetailPanel.StudyButtonClickEventArgs)

    Public Sub New()

        InitializeComponent()

    End Sub

    Private Sub BindDataSource(dataSource As MosDataSet, testResultId As Integer)
        ' The rows of an earlier result are removed first, so an unknown id leaves the panel empty.
        For Each row As Control In SectionFlowLayoutPanel.Controls.OfType(Of Control).ToList()
            row.Dispose()
        Next
        If dataSource Is Nothing Then
            Return
        End If
        Dim testResult = dataSource.TestResult.FindById(testResultId)
        If testResult Is Nothing Then
            Return
        End If

        SectionFlowLayoutPanel.SuspendLayout()
        ' The summary rows come in ascending section Number.
        For Each summary As DataRow In DataSetUtility.NewTestResultSectionSummary(testResult, dataSource).Rows
            Dim number = CInt(summary("SectionNumber"))
            Dim section = dataSource.Section.FirstOrDefault(Function(s) s.Number = number)
            If section Is Nothing Then Continue For
            SectionFlowLayoutPanel.Controls.Add(NewSectionRow(section, CBool(summary("IsValid")), CInt(summary("Width"))))
        Next
        SectionFlowLayoutPanel.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Builds one section's row. Every part carries the section in Tag and forwards its click to
    ''' SectionRow_Click.
    ''' </summary>
    Private Function NewSectionRow(section As MosDataSet.SectionRow, isValid As Boolean, width As Integer) As Panel
        Dim row As New Panel With {
            .Name = String.Format("Section{0}Panel", section.Number),
            .Size = New Size(680, 76),
            .Margin = New Padding(0, 0, 0, 10),
            .Tag = section
        }
        Dim statusPictureBox As New PictureBox With {
            .Image = If(isValid, Valid, InValid),
            .SizeMode = PictureBoxSizeMode.CenterImage,
            .Location = New Point(0, 4),
            .Size = New Size(40, 40),
            .Tag = section
        }
        Dim nameLabel As New Label With {
            .AutoEllipsis = True,
            .Text = String.Format(SectionTextFormat, section.Number, section.Name),
            .TextAlign = ContentAlignment.MiddleLeft,
            .Location = New Point(48, 4),
            .Size = New Size(480, 40),
            .Tag = section
        }
        Dim studyButton As New ImageButtonLabel With {
            .Name = String.Format("Section{0}StudyButton", section.Number),
            .ButtonText = "練習する",
            .Image = My.Resources.Resources.WorkItemGroup_24x,
            .Location = New Point(540, 4),
            .Size = New Size(130, 41),
            .TabIndex = section.Number,
            .Tag = section
        }
        Dim barPictureBox As New PictureBox With {
            .BackgroundImage = If(isValid, My.Resources.ValidBar, My.Resources.InValidBar),
            .BackgroundImageLayout = ImageLayout.Stretch,
            .Location = New Point(48, 50),
            .Size = New Size(width, 20),
            .Tag = section
        }
        ' Width is the success rate scaled to 0..403, so it gives the percentage back.
        Dim rateLabel As New Label With {
            .AutoSize = True,
            .Text = String.Format(RateTextFormat, CInt(Math.Round(width / BarMaxWidth * 100))),
            .Location = New Point(48 + BarMaxWidth + 10, 48),
            .Tag = section
        }

        row.Controls.AddRange(New Control() {statusPictureBox, nameLabel, studyButton, barPictureBox, rateLabel})
        AddHandler row.Click, AddressOf SectionRow_Click
        AddHandler statusPictureBox.Click, AddressOf SectionRow_Click
        AddHandler nameLabel.Click, AddressOf SectionRow_Click
        AddHandler studyButton.Click, AddressOf SectionRow_Click
        AddHandler barPictureBox.Click, AddressOf SectionRow_Click
        AddHandler rateLabel.Click, AddressOf SectionRow_Click
        Return row
    End Function

    Private Sub SectionRow_Click(sender As Object, e As EventArgs)
        Dim section = DirectCast(DirectCast(sender, Control).Tag, MosDataSet.SectionRow)
        Dim testResult = Me._dataSource.TestResult.FindById(Me._testResultId)
        RaiseEvent StudyButtonClicked(Me, New TestResultDetailPanel.StudyButtonClickEventArgs(testResult.TestRow, section))
    End Sub

End Class
