<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnUnBuild = New System.Windows.Forms.Button()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.btnBuild = New System.Windows.Forms.Button()
        Me.btnTransferOut = New System.Windows.Forms.Button()
        Me.btnReceiveIn = New System.Windows.Forms.Button()
        Me.lblSB = New System.Windows.Forms.Label()
        Me.btnTransactions = New System.Windows.Forms.Button()
        Me.btnShip = New System.Windows.Forms.Button()
        Me.btnImages = New System.Windows.Forms.Button()
        Me.btnUnShip = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnUnBuild
        '
        Me.btnUnBuild.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUnBuild.Location = New System.Drawing.Point(528, 122)
        Me.btnUnBuild.Name = "btnUnBuild"
        Me.btnUnBuild.Size = New System.Drawing.Size(385, 53)
        Me.btnUnBuild.TabIndex = 2
        Me.btnUnBuild.Text = "UnBuild/In-House Remake"
        Me.ToolTip1.SetToolTip(Me.btnUnBuild, "UnBuild Assemblies")
        Me.btnUnBuild.UseVisualStyleBackColor = True
        '
        'btnTest
        '
        Me.btnTest.Location = New System.Drawing.Point(808, 395)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(65, 23)
        Me.btnTest.TabIndex = 6
        Me.btnTest.Text = "Button1"
        Me.btnTest.UseVisualStyleBackColor = True
        Me.btnTest.Visible = False
        '
        'btnBuild
        '
        Me.btnBuild.Location = New System.Drawing.Point(65, 122)
        Me.btnBuild.Name = "btnBuild"
        Me.btnBuild.Size = New System.Drawing.Size(385, 53)
        Me.btnBuild.TabIndex = 1
        Me.btnBuild.Text = "Build Assemblies"
        Me.btnBuild.UseVisualStyleBackColor = True
        '
        'btnTransferOut
        '
        Me.btnTransferOut.Location = New System.Drawing.Point(65, 222)
        Me.btnTransferOut.Name = "btnTransferOut"
        Me.btnTransferOut.Size = New System.Drawing.Size(385, 53)
        Me.btnTransferOut.TabIndex = 3
        Me.btnTransferOut.Text = "Transfer Out"
        Me.btnTransferOut.UseVisualStyleBackColor = True
        '
        'btnReceiveIn
        '
        Me.btnReceiveIn.Location = New System.Drawing.Point(65, 281)
        Me.btnReceiveIn.Name = "btnReceiveIn"
        Me.btnReceiveIn.Size = New System.Drawing.Size(385, 53)
        Me.btnReceiveIn.TabIndex = 4
        Me.btnReceiveIn.Text = "Receive In"
        Me.btnReceiveIn.UseVisualStyleBackColor = True
        '
        'lblSB
        '
        Me.lblSB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSB.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSB.Location = New System.Drawing.Point(899, 19)
        Me.lblSB.Name = "lblSB"
        Me.lblSB.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblSB.Size = New System.Drawing.Size(87, 32)
        Me.lblSB.TabIndex = 9
        Me.lblSB.Text = "Prod"
        Me.lblSB.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnTransactions
        '
        Me.btnTransactions.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTransactions.Location = New System.Drawing.Point(126, 376)
        Me.btnTransactions.Name = "btnTransactions"
        Me.btnTransactions.Size = New System.Drawing.Size(236, 42)
        Me.btnTransactions.TabIndex = 7
        Me.btnTransactions.TabStop = False
        Me.btnTransactions.Text = "Transactions"
        Me.btnTransactions.UseVisualStyleBackColor = True
        '
        'btnShip
        '
        Me.btnShip.Location = New System.Drawing.Point(528, 222)
        Me.btnShip.Name = "btnShip"
        Me.btnShip.Size = New System.Drawing.Size(385, 53)
        Me.btnShip.TabIndex = 5
        Me.btnShip.Text = "Fulfill Sales Orders/Load Truck"
        Me.btnShip.UseVisualStyleBackColor = True
        '
        'btnImages
        '
        Me.btnImages.Location = New System.Drawing.Point(65, 19)
        Me.btnImages.Name = "btnImages"
        Me.btnImages.Size = New System.Drawing.Size(385, 53)
        Me.btnImages.TabIndex = 0
        Me.btnImages.Text = "Inspection Images"
        Me.btnImages.UseVisualStyleBackColor = True
        '
        'btnUnShip
        '
        Me.btnUnShip.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUnShip.Location = New System.Drawing.Point(528, 281)
        Me.btnUnShip.Name = "btnUnShip"
        Me.btnUnShip.Size = New System.Drawing.Size(385, 53)
        Me.btnUnShip.TabIndex = 6
        Me.btnUnShip.Text = "UnFulfill Sales Orders"
        Me.btnUnShip.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(982, 447)
        Me.Controls.Add(Me.btnUnBuild)
        Me.Controls.Add(Me.btnUnShip)
        Me.Controls.Add(Me.btnImages)
        Me.Controls.Add(Me.btnShip)
        Me.Controls.Add(Me.btnTransactions)
        Me.Controls.Add(Me.lblSB)
        Me.Controls.Add(Me.btnReceiveIn)
        Me.Controls.Add(Me.btnTransferOut)
        Me.Controls.Add(Me.btnBuild)
        Me.Controls.Add(Me.btnTest)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(7)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LANVONIX Shop Floor"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents btnBuild As System.Windows.Forms.Button
    Friend WithEvents btnTransferOut As System.Windows.Forms.Button
    Friend WithEvents btnReceiveIn As System.Windows.Forms.Button
    Friend WithEvents lblSB As System.Windows.Forms.Label
    Friend WithEvents btnTransactions As System.Windows.Forms.Button
    Friend WithEvents btnShip As System.Windows.Forms.Button
    Friend WithEvents btnImages As System.Windows.Forms.Button
    Friend WithEvents btnUnShip As System.Windows.Forms.Button
    Friend WithEvents btnUnBuild As System.Windows.Forms.Button
End Class
