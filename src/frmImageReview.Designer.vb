<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImageReview
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pb1 = New System.Windows.Forms.PictureBox()
        Me.openD = New System.Windows.Forms.OpenFileDialog()
        Me.btnOpen = New System.Windows.Forms.Button()
        Me.PB2 = New System.Windows.Forms.PictureBox()
        Me.bPlus = New System.Windows.Forms.Button()
        Me.bMinus = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.bRR = New System.Windows.Forms.Button()
        Me.bRL = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.btnUpload = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        CType(Me.pb1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pb1
        '
        Me.pb1.BackColor = System.Drawing.SystemColors.Control
        Me.pb1.Location = New System.Drawing.Point(9, 52)
        Me.pb1.Name = "pb1"
        Me.pb1.Size = New System.Drawing.Size(500, 500)
        Me.pb1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb1.TabIndex = 0
        Me.pb1.TabStop = False
        '
        'openD
        '
        Me.openD.Filter = "Images|*.bmp;*.gif;*.ico;*.jpg;*.jpeg;*.png"
        '
        'btnOpen
        '
        Me.btnOpen.Location = New System.Drawing.Point(9, 12)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(90, 34)
        Me.btnOpen.TabIndex = 1
        Me.btnOpen.Text = "Open"
        Me.btnOpen.UseVisualStyleBackColor = True
        '
        'PB2
        '
        Me.PB2.Location = New System.Drawing.Point(687, 52)
        Me.PB2.Name = "PB2"
        Me.PB2.Size = New System.Drawing.Size(328, 545)
        Me.PB2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB2.TabIndex = 2
        Me.PB2.TabStop = False
        '
        'bPlus
        '
        Me.bPlus.Location = New System.Drawing.Point(180, 17)
        Me.bPlus.Name = "bPlus"
        Me.bPlus.Size = New System.Drawing.Size(27, 27)
        Me.bPlus.TabIndex = 3
        Me.bPlus.Text = "+"
        Me.bPlus.UseVisualStyleBackColor = True
        '
        'bMinus
        '
        Me.bMinus.Location = New System.Drawing.Point(213, 17)
        Me.bMinus.Name = "bMinus"
        Me.bMinus.Size = New System.Drawing.Size(27, 27)
        Me.bMinus.TabIndex = 4
        Me.bMinus.Text = "-"
        Me.bMinus.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(187, -2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 17)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Zoom"
        '
        'bRR
        '
        Me.bRR.Location = New System.Drawing.Point(329, 17)
        Me.bRR.Name = "bRR"
        Me.bRR.Size = New System.Drawing.Size(27, 27)
        Me.bRR.TabIndex = 7
        Me.bRR.Text = "R"
        Me.bRR.UseVisualStyleBackColor = True
        '
        'bRL
        '
        Me.bRL.Location = New System.Drawing.Point(296, 17)
        Me.bRL.Name = "bRL"
        Me.bRL.Size = New System.Drawing.Size(27, 27)
        Me.bRL.TabIndex = 6
        Me.bRL.Text = "L"
        Me.bRL.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(302, -1)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 17)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Rotate"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(506, 52)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(24, 26)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'btnUpload
        '
        Me.btnUpload.Location = New System.Drawing.Point(565, 686)
        Me.btnUpload.Name = "btnUpload"
        Me.btnUpload.Size = New System.Drawing.Size(92, 30)
        Me.btnUpload.TabIndex = 10
        Me.btnUpload.Text = "Upload"
        Me.btnUpload.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(9, 579)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(550, 137)
        Me.TextBox1.TabIndex = 11
        '
        'frmImageReview
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(1188, 738)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.btnUpload)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.bRR)
        Me.Controls.Add(Me.bRL)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.bMinus)
        Me.Controls.Add(Me.bPlus)
        Me.Controls.Add(Me.PB2)
        Me.Controls.Add(Me.btnOpen)
        Me.Controls.Add(Me.pb1)
        Me.Name = "frmImageReview"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "upload inspection image"
        CType(Me.pb1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents pb1 As System.Windows.Forms.PictureBox
    Friend WithEvents openD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents PB2 As System.Windows.Forms.PictureBox
    Friend WithEvents bPlus As System.Windows.Forms.Button
    Friend WithEvents bMinus As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents bRR As System.Windows.Forms.Button
    Friend WithEvents bRL As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents btnUpload As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox

End Class
