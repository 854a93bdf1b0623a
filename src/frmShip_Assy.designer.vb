<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmShip_Assy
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
        Me.lblScn = New System.Windows.Forms.Label()
        Me.lblTot = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnContinue = New System.Windows.Forms.Button()
        Me.txtScan = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LV1 = New System.Windows.Forms.ListView()
        Me.Serial = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Qty = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.AssyName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.AssyNum = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.AssyType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.aScan = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lblSB = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cmbScan = New System.Windows.Forms.ComboBox()
        Me.Route = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SuspendLayout()
        '
        'lblScn
        '
        Me.lblScn.AutoSize = True
        Me.lblScn.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScn.Location = New System.Drawing.Point(793, 41)
        Me.lblScn.Name = "lblScn"
        Me.lblScn.Size = New System.Drawing.Size(31, 32)
        Me.lblScn.TabIndex = 143
        Me.lblScn.Text = "0"
        '
        'lblTot
        '
        Me.lblTot.AutoSize = True
        Me.lblTot.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTot.Location = New System.Drawing.Point(793, 9)
        Me.lblTot.Name = "lblTot"
        Me.lblTot.Size = New System.Drawing.Size(31, 32)
        Me.lblTot.TabIndex = 142
        Me.lblTot.Text = "0"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(555, 41)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(199, 32)
        Me.Label5.TabIndex = 141
        Me.Label5.Text = "Total Scanned"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(555, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(232, 32)
        Me.Label3.TabIndex = 140
        Me.Label3.Text = "Total Assemblies"
        '
        'btnContinue
        '
        Me.btnContinue.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnContinue.Location = New System.Drawing.Point(880, 511)
        Me.btnContinue.Name = "btnContinue"
        Me.btnContinue.Size = New System.Drawing.Size(175, 50)
        Me.btnContinue.TabIndex = 2
        Me.btnContinue.Text = "Close"
        Me.btnContinue.UseVisualStyleBackColor = True
        '
        'txtScan
        '
        Me.txtScan.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtScan.Location = New System.Drawing.Point(93, 19)
        Me.txtScan.Multiline = True
        Me.txtScan.Name = "txtScan"
        Me.txtScan.Size = New System.Drawing.Size(295, 39)
        Me.txtScan.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(87, 32)
        Me.Label2.TabIndex = 136
        Me.Label2.Text = "Scan "
        '
        'LV1
        '
        Me.LV1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Serial, Me.Qty, Me.AssyName, Me.AssyNum, Me.AssyType, Me.aScan, Me.Route})
        Me.LV1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LV1.FullRowSelect = True
        Me.LV1.Location = New System.Drawing.Point(12, 76)
        Me.LV1.MultiSelect = False
        Me.LV1.Name = "LV1"
        Me.LV1.ShowItemToolTips = True
        Me.LV1.Size = New System.Drawing.Size(1043, 429)
        Me.LV1.TabIndex = 1
        Me.LV1.TabStop = False
        Me.LV1.UseCompatibleStateImageBehavior = False
        Me.LV1.View = System.Windows.Forms.View.Details
        '
        'Serial
        '
        Me.Serial.Text = "Serial Num"
        Me.Serial.Width = 70
        '
        'Qty
        '
        Me.Qty.Text = "Qty"
        Me.Qty.Width = 40
        '
        'AssyName
        '
        Me.AssyName.Text = "Assembly"
        Me.AssyName.Width = 400
        '
        'AssyNum
        '
        Me.AssyNum.Text = "A_nsid"
        Me.AssyNum.Width = 175
        '
        'AssyType
        '
        Me.AssyType.Text = "Type"
        '
        'aScan
        '
        Me.aScan.Text = "Scan"
        Me.aScan.Width = 70
        '
        'lblSB
        '
        Me.lblSB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSB.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSB.Location = New System.Drawing.Point(968, 8)
        Me.lblSB.Name = "lblSB"
        Me.lblSB.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblSB.Size = New System.Drawing.Size(87, 32)
        Me.lblSB.TabIndex = 134
        Me.lblSB.Text = "Prod"
        Me.lblSB.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(886, 54)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(102, 17)
        Me.Label21.TabIndex = 145
        Me.Label21.Text = "Show Scanned"
        '
        'cmbScan
        '
        Me.cmbScan.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbScan.FormattingEnabled = True
        Me.cmbScan.Items.AddRange(New Object() {"All", "Yes", "No"})
        Me.cmbScan.Location = New System.Drawing.Point(994, 51)
        Me.cmbScan.Name = "cmbScan"
        Me.cmbScan.Size = New System.Drawing.Size(61, 24)
        Me.cmbScan.TabIndex = 3
        Me.cmbScan.TabStop = False
        '
        'Route
        '
        Me.Route.Text = "Route"
        Me.Route.Width = 120
        '
        'frmLoadTruck_Assy
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(1067, 573)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.cmbScan)
        Me.Controls.Add(Me.lblScn)
        Me.Controls.Add(Me.lblTot)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnContinue)
        Me.Controls.Add(Me.txtScan)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LV1)
        Me.Controls.Add(Me.lblSB)
        Me.Name = "frmLoadTruck_Assy"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Load Truck - Scan Assemblies"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblScn As Label
    Friend WithEvents lblTot As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents btnContinue As Button
    Friend WithEvents txtScan As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents LV1 As ListView
    Friend WithEvents Serial As ColumnHeader
    Friend WithEvents Qty As ColumnHeader
    Friend WithEvents AssyName As ColumnHeader
    Friend WithEvents AssyNum As ColumnHeader
    Friend WithEvents aScan As ColumnHeader
    Friend WithEvents lblSB As Label
    Friend WithEvents AssyType As ColumnHeader
    Friend WithEvents Label21 As Label
    Friend WithEvents cmbScan As ComboBox
    Friend WithEvents Route As ColumnHeader
End Class
