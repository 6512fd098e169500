<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ResultImagesForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ResultImagesForm))
        Me.MainImagesWebBrowser = New System.Windows.Forms.WebBrowser()
        Me.SuspendLayout()
        '
        'MainImagesWebBrowser
        '
        Me.MainImagesWebBrowser.AllowNavigation = False
        Me.MainImagesWebBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainImagesWebBrowser.Location = New System.Drawing.Point(0, 0)
        Me.MainImagesWebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.MainImagesWebBrowser.Name = "MainImagesWebBrowser"
        Me.MainImagesWebBrowser.Size = New System.Drawing.Size(284, 262)
        Me.MainImagesWebBrowser.TabIndex = 0
        Me.MainImagesWebBrowser.WebBrowserShortcutsEnabled = False
        '
        'ResultImagesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.Controls.Add(Me.MainImagesWebBrowser)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "ResultImagesForm"
        Me.Text = "サンプル"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MainImagesWebBrowser As System.Windows.Forms.WebBrowser
End Class
