<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TaskListForm
    Inherits System.Windows.Forms.Form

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
        Me.RequiredTimeLabel = New System.Windows.Forms.Label()
        Me.MainWebBrowser = New System.Windows.Forms.WebBrowser()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.MarkImageButtonLabel = New Zalrovan.Mos.Mos2016.Core.ImageButtonLabel()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'RequiredTimeLabel
        '
        Me.RequiredTimeLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RequiredTimeLabel.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.RequiredTimeLabel.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.RequiredTimeLabel.Location = New System.Drawing.Point(7, 0)
        Me.RequiredTimeLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.RequiredTimeLabel.Name = "RequiredTimeLabel"
        Me.RequiredTimeLabel.Size = New System.Drawing.Size(627, 24)
        Me.RequiredTimeLabel.TabIndex = 2
        Me.RequiredTimeLabel.Text = "00:00:00"
        Me.RequiredTimeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MainWebBrowser
        '
        Me.MainWebBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainWebBrowser.IsWebBrowserContextMenuEnabled = False
        Me.MainWebBrowser.Location = New System.Drawing.Point(7, 26)
        Me.MainWebBrowser.Margin = New System.Windows.Forms.Padding(6)
        Me.MainWebBrowser.MinimumSize = New System.Drawing.Size(38, 41)
        Me.MainWebBrowser.Name = "MainWebBrowser"
        Me.MainWebBrowser.ScriptErrorsSuppressed = True
        Me.MainWebBrowser.Size = New System.Drawing.Size(626, 629)
        Me.MainWebBrowser.TabIndex = 4
        Me.MainWebBrowser.WebBrowserShortcutsEnabled = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Window
        Me.Panel1.Controls.Add(Me.MarkImageButtonLabel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(7, 655)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(626, 58)
        Me.Panel1.TabIndex = 5
        '
        'MarkImageButtonLabel
        '
        Me.MarkImageButtonLabel.BackColor = System.Drawing.Color.Transparent
        Me.MarkImageButtonLabel.ButtonText = "テスト終了"
        Me.MarkImageButtonLabel.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MarkImageButtonLabel.Image = My.Resources.ValidateDocument_24x
        Me.MarkImageButtonLabel.IsActive = False
        Me.MarkImageButtonLabel.Location = New System.Drawing.Point(460, 9)
        Me.MarkImageButtonLabel.Name = "MarkImageButtonLabel"
        Me.MarkImageButtonLabel.Size = New System.Drawing.Size(154, 41)
        Me.MarkImageButtonLabel.TabIndex = 51
        '
        'TaskListForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(640, 720)
        Me.ControlBox = False
        Me.Controls.Add(Me.MainWebBrowser)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.RequiredTimeLabel)
        Me.Font = New System.Drawing.Font("Meiryo UI", 9.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimumSize = New System.Drawing.Size(640, 480)
        Me.Name = "TaskListForm"
        Me.Padding = New System.Windows.Forms.Padding(7, 26, 7, 7)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TaskListForm"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RequiredTimeLabel As System.Windows.Forms.Label
    Friend WithEvents MainWebBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents MarkImageButtonLabel As Zalrovan.Mos.Mos2016.Core.ImageButtonLabel
End Class
