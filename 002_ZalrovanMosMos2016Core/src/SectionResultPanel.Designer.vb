<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SectionResultPanel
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ProjectColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.NumberColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TargetNameColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ContextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.QuestionSubTaskBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.LineShapeLabel = New System.Windows.Forms.Label()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.MainSectionPanel = New Zalrovan.Mos.Mos2016.Core.SectionPanel()
        CType(Me.QuestionSubTaskBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ProjectColumn
        '
        Me.ProjectColumn.FillWeight = 30.0!
        Me.ProjectColumn.Frozen = True
        Me.ProjectColumn.HeaderText = ""
        Me.ProjectColumn.Name = "ProjectColumn"
        Me.ProjectColumn.Width = 30
        '
        'NumberColumn
        '
        Me.NumberColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.NumberColumn.DataPropertyName = "Number"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.NullValue = Nothing
        Me.NumberColumn.DefaultCellStyle = DataGridViewCellStyle1
        Me.NumberColumn.FillWeight = 200.0!
        Me.NumberColumn.Frozen = True
        Me.NumberColumn.HeaderText = "問題"
        Me.NumberColumn.Name = "NumberColumn"
        Me.NumberColumn.ReadOnly = True
        Me.NumberColumn.Width = 50
        '
        'TargetNameColumn
        '
        Me.TargetNameColumn.DataPropertyName = "QuestionTargetName"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        Me.TargetNameColumn.DefaultCellStyle = DataGridViewCellStyle2
        Me.TargetNameColumn.FillWeight = 200.0!
        Me.TargetNameColumn.HeaderText = "問題内容"
        Me.TargetNameColumn.Name = "TargetNameColumn"
        Me.TargetNameColumn.ReadOnly = True
        Me.TargetNameColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.TargetNameColumn.Width = 200
        '
        'ContextColumn
        '
        Me.ContextColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ContextColumn.DataPropertyName = "Contents"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle3.NullValue = "[この問題は削除されています。]"
        Me.ContextColumn.DefaultCellStyle = DataGridViewCellStyle3
        Me.ContextColumn.FillWeight = 502.0!
        Me.ContextColumn.HeaderText = ""
        Me.ContextColumn.Name = "ContextColumn"
        Me.ContextColumn.ReadOnly = True
        Me.ContextColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ContextColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'LineShapeLabel
        '
        Me.LineShapeLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineShapeLabel.BackColor = System.Drawing.Color.DimGray
        Me.LineShapeLabel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LineShapeLabel.Font = New System.Drawing.Font("メイリオ", 12.0!)
        Me.LineShapeLabel.Location = New System.Drawing.Point(23, 64)
        Me.LineShapeLabel.Name = "LineShapeLabel"
        Me.LineShapeLabel.Size = New System.Drawing.Size(708, 1)
        Me.LineShapeLabel.TabIndex = 42
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Font = New System.Drawing.Font("メイリオ", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.TitleLabel.Location = New System.Drawing.Point(28, 24)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(359, 36)
        Me.TitleLabel.TabIndex = 41
        Me.TitleLabel.Text = "模擬テスト１    セクション分析"
        '
        'MainSectionPanel
        '
        Me.MainSectionPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MainSectionPanel.BackColor = System.Drawing.Color.White
        Me.MainSectionPanel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MainSectionPanel.DataSource = Nothing
        Me.MainSectionPanel.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MainSectionPanel.Location = New System.Drawing.Point(24, 66)
        Me.MainSectionPanel.Margin = New System.Windows.Forms.Padding(5)
        Me.MainSectionPanel.Name = "MainSectionPanel"
        Me.MainSectionPanel.Size = New System.Drawing.Size(702, 591)
        Me.MainSectionPanel.TabIndex = 35
        Me.MainSectionPanel.TestResultId = 0
        '
        'SectionResultPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.LineShapeLabel)
        Me.Controls.Add(Me.TitleLabel)
        Me.Controls.Add(Me.MainSectionPanel)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "SectionResultPanel"
        Me.Size = New System.Drawing.Size(763, 662)
        CType(Me.QuestionSubTaskBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MainSectionPanel As SectionPanel
    Friend WithEvents QuestionSubTaskBindingSource As BindingSource
    Friend WithEvents LineShapeLabel As Label
    Friend WithEvents TitleLabel As Label
    Friend WithEvents ProjectColumn As DataGridViewCheckBoxColumn
    Friend WithEvents NumberColumn As DataGridViewTextBoxColumn
    Friend WithEvents TargetNameColumn As DataGridViewTextBoxColumn
    Friend WithEvents ContextColumn As DataGridViewTextBoxColumn
End Class
