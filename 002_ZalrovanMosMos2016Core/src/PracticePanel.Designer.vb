<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PracticePanel
    Inherits System.Windows.Forms.UserControl

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.components = New System.ComponentModel.Container()
        Me.QuestionSubTaskBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.BackButton = New System.Windows.Forms.Button()
        Me.LineShapeLabel = New System.Windows.Forms.Label()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.SectionFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.SectionLabel = New System.Windows.Forms.Label()
        Me.Section1ImageButtonLabel = New Zalrovan.Mos.Mos2016.Core.ImageButtonLabel()
        Me.MainWebBrowser = New System.Windows.Forms.WebBrowser()
        Me.TryImageButtonLabel = New Zalrovan.Mos.Mos2016.Core.ImageButtonLabel()
        CType(Me.QuestionSubTaskBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SectionFlowLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'QuestionSubTaskBindingSource
        '
        '
        'BackButton
        '
        Me.BackButton.FlatAppearance.BorderSize = 0
        Me.BackButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BackButton.Image = My.Resources.Resources.BackButton
        Me.BackButton.Location = New System.Drawing.Point(24, 12)
        Me.BackButton.Name = "BackButton"
        Me.BackButton.Size = New System.Drawing.Size(53, 49)
        Me.BackButton.TabIndex = 0
        Me.BackButton.UseVisualStyleBackColor = True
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
        Me.LineShapeLabel.TabIndex = 2
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Font = New System.Drawing.Font("メイリオ", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.TitleLabel.Location = New System.Drawing.Point(83, 24)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(159, 36)
        Me.TitleLabel.TabIndex = 1
        Me.TitleLabel.Text = "練習問題選択"
        '
        'SectionFlowLayoutPanel
        '
        Me.SectionFlowLayoutPanel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SectionFlowLayoutPanel.Controls.Add(Me.SectionLabel)
        Me.SectionFlowLayoutPanel.Controls.Add(Me.Section1ImageButtonLabel)
        Me.SectionFlowLayoutPanel.Location = New System.Drawing.Point(24, 677)
        Me.SectionFlowLayoutPanel.Name = "SectionFlowLayoutPanel"
        Me.SectionFlowLayoutPanel.Size = New System.Drawing.Size(710, 40)
        Me.SectionFlowLayoutPanel.TabIndex = 6
        '
        'SectionLabel
        '
        Me.SectionLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SectionLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.SectionLabel.Location = New System.Drawing.Point(3, 0)
        Me.SectionLabel.Name = "SectionLabel"
        Me.SectionLabel.Size = New System.Drawing.Size(92, 47)
        Me.SectionLabel.TabIndex = 0
        Me.SectionLabel.Text = "章ごとの復習"
        Me.SectionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Section1ImageButtonLabel
        '
        Me.Section1ImageButtonLabel.BackColor = System.Drawing.Color.Transparent
        Me.Section1ImageButtonLabel.ButtonText = "第1章"
        Me.Section1ImageButtonLabel.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Section1ImageButtonLabel.Image = My.Resources.Resources.WorkItemGroup_24x
        Me.Section1ImageButtonLabel.IsActive = False
        Me.Section1ImageButtonLabel.Location = New System.Drawing.Point(101, 3)
        Me.Section1ImageButtonLabel.Name = "Section1ImageButtonLabel"
        Me.Section1ImageButtonLabel.Size = New System.Drawing.Size(98, 41)
        Me.Section1ImageButtonLabel.TabIndex = 6
        '
        'MainWebBrowser
        '
        Me.MainWebBrowser.AllowNavigation = False
        Me.MainWebBrowser.AllowWebBrowserDrop = False
        Me.MainWebBrowser.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MainWebBrowser.IsWebBrowserContextMenuEnabled = False
        Me.MainWebBrowser.Location = New System.Drawing.Point(24, 78)
        Me.MainWebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.MainWebBrowser.Name = "MainWebBrowser"
        Me.MainWebBrowser.ScriptErrorsSuppressed = True
        Me.MainWebBrowser.Size = New System.Drawing.Size(730, 591)
        Me.MainWebBrowser.TabIndex = 3
        Me.MainWebBrowser.WebBrowserShortcutsEnabled = False
        '
        'TryImageButtonLabel
        '
        Me.TryImageButtonLabel.BackColor = System.Drawing.Color.Transparent
        Me.TryImageButtonLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TryImageButtonLabel.ButtonText = "チェックしたプロジェクト/タスクを 実行"
        Me.TryImageButtonLabel.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TryImageButtonLabel.Image = My.Resources.Resources.RunChecked_24x
        Me.TryImageButtonLabel.IsActive = False
        Me.TryImageButtonLabel.Location = New System.Drawing.Point(457, 24)
        Me.TryImageButtonLabel.Name = "TryImageButtonLabel"
        Me.TryImageButtonLabel.Size = New System.Drawing.Size(277, 37)
        Me.TryImageButtonLabel.TabIndex = 9
        '
        'PracticePanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.TryImageButtonLabel)
        Me.Controls.Add(Me.MainWebBrowser)
        Me.Controls.Add(Me.SectionFlowLayoutPanel)
        Me.Controls.Add(Me.BackButton)
        Me.Controls.Add(Me.LineShapeLabel)
        Me.Controls.Add(Me.TitleLabel)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "PracticePanel"
        Me.Size = New System.Drawing.Size(763, 730)
        CType(Me.QuestionSubTaskBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SectionFlowLayoutPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents QuestionSubTaskBindingSource As BindingSource
    Friend WithEvents BackButton As Button
    Friend WithEvents LineShapeLabel As Label
    Friend WithEvents TitleLabel As Label
    Friend WithEvents SectionFlowLayoutPanel As FlowLayoutPanel
    Friend WithEvents MainWebBrowser As WebBrowser
    Friend WithEvents SectionLabel As Label
    Friend WithEvents TryImageButtonLabel As ImageButtonLabel
    Friend WithEvents Section1ImageButtonLabel As ImageButtonLabel
End Class
