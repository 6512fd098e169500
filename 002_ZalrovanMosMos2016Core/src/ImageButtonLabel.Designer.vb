<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImageButtonLabel
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TextButtonLabel = New Zalrovan.Mos.Mos2016.Core.ButtonLabel()
        Me.IconBox = New System.Windows.Forms.PictureBox()
        CType(Me.IconBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextButtonLabel
        '
        Me.TextButtonLabel.BackColor = System.Drawing.Color.Transparent
        Me.TextButtonLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextButtonLabel.Font = New System.Drawing.Font("Meiryo UI", 11.25!)
        Me.TextButtonLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.TextButtonLabel.IsBold = False
        Me.TextButtonLabel.Location = New System.Drawing.Point(0, 0)
        Me.TextButtonLabel.Name = "TextButtonLabel"
        Me.TextButtonLabel.Padding = New System.Windows.Forms.Padding(42, 0, 0, 1)
        Me.TextButtonLabel.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TextButtonLabel.Size = New System.Drawing.Size(168, 41)
        Me.TextButtonLabel.TabIndex = 0
        Me.TextButtonLabel.Text = "ButtonLabel13"
        Me.TextButtonLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'IconBox
        '
        Me.IconBox.BackColor = System.Drawing.Color.Transparent
        Me.IconBox.BackgroundImage = My.Resources.Print_24x
        Me.IconBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.IconBox.Location = New System.Drawing.Point(0, 0)
        Me.IconBox.Name = "IconBox"
        Me.IconBox.Size = New System.Drawing.Size(41, 41)
        Me.IconBox.TabIndex = 1
        Me.IconBox.TabStop = False
        '
        'ImageButtonLabel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.IconBox)
        Me.Controls.Add(Me.TextButtonLabel)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "ImageButtonLabel"
        Me.Size = New System.Drawing.Size(168, 41)
        CType(Me.IconBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents TextButtonLabel As Core.ButtonLabel
    Public WithEvents IconBox As System.Windows.Forms.PictureBox
End Class
