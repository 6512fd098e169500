<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SectionPanel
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
        Me.SectionFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.SuspendLayout()
        '
        'SectionFlowLayoutPanel
        '
        Me.SectionFlowLayoutPanel.AutoScroll = True
        Me.SectionFlowLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SectionFlowLayoutPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.SectionFlowLayoutPanel.Location = New System.Drawing.Point(0, 10)
        Me.SectionFlowLayoutPanel.Name = "SectionFlowLayoutPanel"
        Me.SectionFlowLayoutPanel.Size = New System.Drawing.Size(702, 581)
        Me.SectionFlowLayoutPanel.TabIndex = 0
        Me.SectionFlowLayoutPanel.WrapContents = False
        '
        'SectionPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.SectionFlowLayoutPanel)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "SectionPanel"
        Me.Padding = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.Size = New System.Drawing.Size(702, 591)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SectionFlowLayoutPanel As System.Windows.Forms.FlowLayoutPanel

End Class
