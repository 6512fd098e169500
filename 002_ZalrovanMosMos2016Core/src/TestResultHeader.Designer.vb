<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TestResultHeader
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.TestResultHeaderLabel = New System.Windows.Forms.Label()
        Me.ButtonsFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.ResultButtonLabel = New Zalrovan.Mos.Mos2016.Core.ButtonLabel()
        Me.SectionButtonLabel = New Zalrovan.Mos.Mos2016.Core.ButtonLabel()
        Me.PrintImageButtonLabel = New Zalrovan.Mos.Mos2016.Core.ImageButtonLabel()
        Me.RetryImageButtonLabel = New Zalrovan.Mos.Mos2016.Core.ImageButtonLabel()
        Me.ButtonsFlowLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'TestResultHeaderLabel
        '
        Me.TestResultHeaderLabel.AutoSize = True
        Me.TestResultHeaderLabel.Font = New System.Drawing.Font("Meiryo UI", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TestResultHeaderLabel.Location = New System.Drawing.Point(20, 14)
        Me.TestResultHeaderLabel.Name = "TestResultHeaderLabel"
        Me.TestResultHeaderLabel.Size = New System.Drawing.Size(124, 19)
        Me.TestResultHeaderLabel.TabIndex = 0
        Me.TestResultHeaderLabel.Text = "成績の確認と復習"
        '
        'ButtonsFlowLayoutPanel
        '
        Me.ButtonsFlowLayoutPanel.Controls.Add(Me.ResultButtonLabel)
        Me.ButtonsFlowLayoutPanel.Controls.Add(Me.SectionButtonLabel)
        Me.ButtonsFlowLayoutPanel.Controls.Add(Me.PrintImageButtonLabel)
        Me.ButtonsFlowLayoutPanel.Controls.Add(Me.RetryImageButtonLabel)
        Me.ButtonsFlowLayoutPanel.Location = New System.Drawing.Point(34, 36)
        Me.ButtonsFlowLayoutPanel.Name = "ButtonsFlowLayoutPanel"
        Me.ButtonsFlowLayoutPanel.Size = New System.Drawing.Size(709, 49)
        Me.ButtonsFlowLayoutPanel.TabIndex = 3
        '
        'ResultButtonLabel
        '
        Me.ResultButtonLabel.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Bold)
        Me.ResultButtonLabel.ForeColor = System.Drawing.Color.Black
        Me.ResultButtonLabel.IsBold = True
        Me.ResultButtonLabel.Location = New System.Drawing.Point(3, 0)
        Me.ResultButtonLabel.Name = "ResultButtonLabel"
        Me.ResultButtonLabel.Size = New System.Drawing.Size(64, 44)
        Me.ResultButtonLabel.TabIndex = 1
        Me.ResultButtonLabel.Text = "成績"
        Me.ResultButtonLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SectionButtonLabel
        '
        Me.SectionButtonLabel.Font = New System.Drawing.Font("Meiryo UI", 11.25!)
        Me.SectionButtonLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.SectionButtonLabel.IsBold = False
        Me.SectionButtonLabel.Location = New System.Drawing.Point(73, 0)
        Me.SectionButtonLabel.Name = "SectionButtonLabel"
        Me.SectionButtonLabel.Size = New System.Drawing.Size(132, 44)
        Me.SectionButtonLabel.TabIndex = 2
        Me.SectionButtonLabel.Text = "セクション分析"
        Me.SectionButtonLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PrintImageButtonLabel
        '
        Me.PrintImageButtonLabel.BackColor = System.Drawing.Color.Transparent
        Me.PrintImageButtonLabel.ButtonText = "結果印刷"
        Me.PrintImageButtonLabel.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PrintImageButtonLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.PrintImageButtonLabel.Image = My.Resources.Resources.Print_24x
        Me.PrintImageButtonLabel.IsActive = False
        Me.PrintImageButtonLabel.Location = New System.Drawing.Point(211, 3)
        Me.PrintImageButtonLabel.Name = "PrintImageButtonLabel"
        Me.PrintImageButtonLabel.Size = New System.Drawing.Size(120, 41)
        Me.PrintImageButtonLabel.TabIndex = 0
        '
        'RetryImageButtonLabel
        '
        Me.RetryImageButtonLabel.BackColor = System.Drawing.Color.Transparent
        Me.RetryImageButtonLabel.ButtonText = "不正解問題を復習"
        Me.RetryImageButtonLabel.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RetryImageButtonLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.RetryImageButtonLabel.Image = My.Resources.Resources.Rerun_24x
        Me.RetryImageButtonLabel.IsActive = False
        Me.RetryImageButtonLabel.Location = New System.Drawing.Point(337, 3)
        Me.RetryImageButtonLabel.Name = "RetryImageButtonLabel"
        Me.RetryImageButtonLabel.Size = New System.Drawing.Size(176, 41)
        Me.RetryImageButtonLabel.TabIndex = 3
        '
        'TestResultHeader
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Controls.Add(Me.ButtonsFlowLayoutPanel)
        Me.Controls.Add(Me.TestResultHeaderLabel)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Name = "TestResultHeader"
        Me.Size = New System.Drawing.Size(763, 85)
        Me.ButtonsFlowLayoutPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TestResultHeaderLabel As Label
    Friend WithEvents ButtonsFlowLayoutPanel As FlowLayoutPanel
    Friend WithEvents PrintImageButtonLabel As ImageButtonLabel
    Friend WithEvents ResultButtonLabel As ButtonLabel
    Friend WithEvents SectionButtonLabel As ButtonLabel
    Friend WithEvents RetryImageButtonLabel As ImageButtonLabel
End Class
