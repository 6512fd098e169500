<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PointBar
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
        Me.BarPictureBox = New System.Windows.Forms.PictureBox()
        CType(Me.BarPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BarPictureBox
        '
        Me.BarPictureBox.BackColor = System.Drawing.Color.Transparent
        Me.BarPictureBox.BackgroundImage = Global.Zalrovan.Mos.Mos2016.Core.My.Resources.Resources.ValidBar
        Me.BarPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BarPictureBox.Location = New System.Drawing.Point(0, 0)
        Me.BarPictureBox.Name = "BarPictureBox"
        Me.BarPictureBox.Size = New System.Drawing.Size(25, 20)
        Me.BarPictureBox.TabIndex = 0
        Me.BarPictureBox.TabStop = False
        '
        'PointBar
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.BarPictureBox)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "PointBar"
        Me.Size = New System.Drawing.Size(71, 32)
        CType(Me.BarPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents BarPictureBox As System.Windows.Forms.PictureBox

End Class
