<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UpdatePanel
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UpdatePanel))
        Me.LineShapeLabel = New System.Windows.Forms.Label()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.UpdateChekingGroupBox = New System.Windows.Forms.GroupBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.UpdateCheckButton = New System.Windows.Forms.Button()
        Me.DescriptionLabel = New System.Windows.Forms.Label()
        Me.UpdateInfoWebBrowser = New System.Windows.Forms.WebBrowser()
        Me.InstallButton = New System.Windows.Forms.Button()
        Me.UpdateChekingGroupBox.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LineShapeLabel
        '
        Me.LineShapeLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineShapeLabel.BackColor = System.Drawing.Color.DimGray
        Me.LineShapeLabel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LineShapeLabel.Location = New System.Drawing.Point(23, 64)
        Me.LineShapeLabel.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LineShapeLabel.Name = "LineShapeLabel"
        Me.LineShapeLabel.Size = New System.Drawing.Size(715, 1)
        Me.LineShapeLabel.TabIndex = 9
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Font = New System.Drawing.Font("Meiryo UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.TitleLabel.Location = New System.Drawing.Point(23, 24)
        Me.TitleLabel.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(344, 30)
        Me.TitleLabel.TabIndex = 7
        Me.TitleLabel.Text = "更新プログラムの確認とインストール"
        '
        'UpdateChekingGroupBox
        '
        Me.UpdateChekingGroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UpdateChekingGroupBox.Controls.Add(Me.PictureBox1)
        Me.UpdateChekingGroupBox.Controls.Add(Me.UpdateCheckButton)
        Me.UpdateChekingGroupBox.Controls.Add(Me.DescriptionLabel)
        Me.UpdateChekingGroupBox.Location = New System.Drawing.Point(28, 80)
        Me.UpdateChekingGroupBox.Name = "UpdateChekingGroupBox"
        Me.UpdateChekingGroupBox.Size = New System.Drawing.Size(710, 100)
        Me.UpdateChekingGroupBox.TabIndex = 34
        Me.UpdateChekingGroupBox.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(10, 24)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(47, 50)
        Me.PictureBox1.TabIndex = 35
        Me.PictureBox1.TabStop = False
        '
        'UpdateCheckButton
        '
        Me.UpdateCheckButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UpdateCheckButton.BackColor = System.Drawing.SystemColors.Control
        Me.UpdateCheckButton.FlatAppearance.BorderColor = System.Drawing.SystemColors.HotTrack
        Me.UpdateCheckButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.UpdateCheckButton.Location = New System.Drawing.Point(480, 56)
        Me.UpdateCheckButton.Name = "UpdateCheckButton"
        Me.UpdateCheckButton.Size = New System.Drawing.Size(217, 31)
        Me.UpdateCheckButton.TabIndex = 34
        Me.UpdateCheckButton.Text = "更新プログラムの確認"
        Me.UpdateCheckButton.UseVisualStyleBackColor = False
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.DescriptionLabel.Location = New System.Drawing.Point(63, 24)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(430, 63)
        Me.DescriptionLabel.TabIndex = 33
        Me.DescriptionLabel.Text = "更新プログラムはありません。"
        '
        'UpdateInfoWebBrowser
        '
        Me.UpdateInfoWebBrowser.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UpdateInfoWebBrowser.IsWebBrowserContextMenuEnabled = False
        Me.UpdateInfoWebBrowser.Location = New System.Drawing.Point(28, 193)
        Me.UpdateInfoWebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.UpdateInfoWebBrowser.Name = "UpdateInfoWebBrowser"
        Me.UpdateInfoWebBrowser.Size = New System.Drawing.Size(710, 333)
        Me.UpdateInfoWebBrowser.TabIndex = 35
        Me.UpdateInfoWebBrowser.WebBrowserShortcutsEnabled = False
        '
        'InstallButton
        '
        Me.InstallButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InstallButton.BackColor = System.Drawing.SystemColors.Control
        Me.InstallButton.FlatAppearance.BorderColor = System.Drawing.SystemColors.HotTrack
        Me.InstallButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.InstallButton.Location = New System.Drawing.Point(606, 542)
        Me.InstallButton.Name = "InstallButton"
        Me.InstallButton.Size = New System.Drawing.Size(132, 31)
        Me.InstallButton.TabIndex = 36
        Me.InstallButton.Text = "インストール"
        Me.InstallButton.UseVisualStyleBackColor = False
        '
        'UpdatePanel
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.InstallButton)
        Me.Controls.Add(Me.UpdateInfoWebBrowser)
        Me.Controls.Add(Me.UpdateChekingGroupBox)
        Me.Controls.Add(Me.LineShapeLabel)
        Me.Controls.Add(Me.TitleLabel)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Margin = New System.Windows.Forms.Padding(5, 6, 5, 6)
        Me.Name = "UpdatePanel"
        Me.Size = New System.Drawing.Size(763, 585)
        Me.UpdateChekingGroupBox.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LineShapeLabel As System.Windows.Forms.Label
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents UpdateChekingGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents UpdateCheckButton As System.Windows.Forms.Button
    Friend WithEvents DescriptionLabel As System.Windows.Forms.Label
    Friend WithEvents UpdateInfoWebBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents InstallButton As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As PictureBox
End Class
