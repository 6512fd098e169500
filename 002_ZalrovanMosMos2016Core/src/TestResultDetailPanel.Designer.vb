<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TestResultDetailPanel
    Inherits System.Windows.Forms.UserControl

    'Control は、コンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MainSectionResultPanel = New Zalrovan.Mos.Mos2016.Core.SectionResultPanel()
        Me.MainReportPanel = New Zalrovan.Mos.Mos2016.Core.ReportPanel()
        Me.MainTestResultHeader = New Zalrovan.Mos.Mos2016.Core.TestResultHeader()
        Me.MainPrintReportPanel = New Zalrovan.Mos.Mos2016.Core.PrintReportPanel()
        Me.SuspendLayout()
        '
        'MainSectionResultPanel
        '
        Me.MainSectionResultPanel.BackColor = System.Drawing.Color.White
        Me.MainSectionResultPanel.DataSource = Nothing
        Me.MainSectionResultPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainSectionResultPanel.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MainSectionResultPanel.Location = New System.Drawing.Point(0, 74)
        Me.MainSectionResultPanel.Margin = New System.Windows.Forms.Padding(5)
        Me.MainSectionResultPanel.Name = "MainSectionResultPanel"
        Me.MainSectionResultPanel.Size = New System.Drawing.Size(763, 726)
        Me.MainSectionResultPanel.TabIndex = 26
        Me.MainSectionResultPanel.TestResultId = 0
        '
        'MainReportPanel
        '
        Me.MainReportPanel.BackColor = System.Drawing.Color.White
        Me.MainReportPanel.DataSource = Nothing
        Me.MainReportPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainReportPanel.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MainReportPanel.Location = New System.Drawing.Point(0, 74)
        Me.MainReportPanel.Margin = New System.Windows.Forms.Padding(5)
        Me.MainReportPanel.MinimumSize = New System.Drawing.Size(763, 0)
        Me.MainReportPanel.Name = "MainReportPanel"
        Me.MainReportPanel.Size = New System.Drawing.Size(763, 726)
        Me.MainReportPanel.TabIndex = 25
        Me.MainReportPanel.TestResultId = 0
        '
        'MainTestResultHeader
        '
        Me.MainTestResultHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.MainTestResultHeader.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.MainTestResultHeader.Location = New System.Drawing.Point(0, 0)
        Me.MainTestResultHeader.Margin = New System.Windows.Forms.Padding(5)
        Me.MainTestResultHeader.Name = "MainTestResultHeader"
        Me.MainTestResultHeader.Size = New System.Drawing.Size(763, 74)
        Me.MainTestResultHeader.TabIndex = 27
        '
        'MainPrintReportPanel
        '
        Me.MainPrintReportPanel.BackColor = System.Drawing.Color.Transparent
        Me.MainPrintReportPanel.DataSource = Nothing
        Me.MainPrintReportPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainPrintReportPanel.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MainPrintReportPanel.Location = New System.Drawing.Point(0, 74)
        Me.MainPrintReportPanel.Margin = New System.Windows.Forms.Padding(5)
        Me.MainPrintReportPanel.MinimumSize = New System.Drawing.Size(614, 549)
        Me.MainPrintReportPanel.Name = "MainPrintReportPanel"
        Me.MainPrintReportPanel.Padding = New System.Windows.Forms.Padding(0, 0, 0, 20)
        Me.MainPrintReportPanel.Size = New System.Drawing.Size(763, 726)
        Me.MainPrintReportPanel.TabIndex = 28
        Me.MainPrintReportPanel.TestResult = Nothing
        '
        'TestResultDetailPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.MainReportPanel)
        Me.Controls.Add(Me.MainPrintReportPanel)
        Me.Controls.Add(Me.MainSectionResultPanel)
        Me.Controls.Add(Me.MainTestResultHeader)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "TestResultDetailPanel"
        Me.Padding = New System.Windows.Forms.Padding(0, 74, 0, 0)
        Me.Size = New System.Drawing.Size(763, 800)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents MainSectionResultPanel As SectionResultPanel
    Friend WithEvents MainReportPanel As ReportPanel
    Friend WithEvents MainTestResultHeader As TestResultHeader
    Friend WithEvents MainPrintReportPanel As PrintReportPanel
End Class
