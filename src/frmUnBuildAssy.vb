''' <summary>
''' Reverses a build. A scanned code with a build record is listed with the records found by
''' dbGetTransferIn, dbGetTransferOut and dbGetBuild. Submit needs a reason and a confirmation, then
''' deletes them one by one through DeleteTransaction and the local delete for each type before
''' marking the assembly unbuilt. assyName is set only after a scan passes the build check, so
''' Submit does nothing until a valid scan.
''' </summary>
Public Class frmUnBuildAssy

    ''' <summary>
    ''' Subitem indexes in LV1, in the order ScanItem adds them.
    ''' </summary>
    Public Enum col
        Type = 0
        Trans = 1
        nsid = 2
        Serial = 3
    End Enum

    Private assyName As String = ""

    Private Sub frm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If mDataSQL.Dev Then Me.BackColor = mDataSQL.DevColor
        If mDataSQL.Dev And nsServer = "devlogin" Then lblSB.Text = "SB1"
        If mDataSQL.Dev And nsServer = "dev2login" Then lblSB.Text = "SB2"
    End Sub

    Private Sub txtScan_TextChanged(sender As Object, e As EventArgs) Handles txtScan.TextChanged
        If InStr(txtScan.Text, vbLf) > 0 Then
            ScanItem()
            txtScan.Text = ""
            ' Focus moves to the note, which Submit requires.
            txtNote.Focus()
        End If
    End Sub

    Private Sub ScanItem()
        Dim sc As String = txtScan.Text.Replace(vbCrLf, "").ToUpper.Trim
        If sc = "" Then Exit Sub

        ' The list, assyName and Submit are reset before the check, so a failed scan leaves
        ' nothing to unbuild.
        LV1.Items.Clear()
        assyName = ""
        btnSubmit.Enabled = False
        If Not hasRow(dbGetBuild(sc)) Then
            MsgBox("No Build Found for : " & sc, MsgBoxStyle.Critical, "Error")
            Exit Sub
        End If

        ' Newest first: the receipt, then the fulfillment, then the build; each is deleted in this order.
        addTransaction(dbGetTransferIn(sc), "I")
        addTransaction(dbGetTransferOut(sc), "O")
        addTransaction(dbGetBuild(sc), "B")
        assyName = sc
        lblProgress.Text = sc
        btnSubmit.Enabled = True
    End Sub

    Private Function hasRow(row As String()) As Boolean
        ' A row counts only when it has a first element that isn't Nothing; an empty array means
        ' no record.
        Return row.Length > 0 AndAlso row(0) IsNot Nothing
    End Function

    Private Sub addTransaction(row As String(), typ As String)
        If Not hasRow(row) Then Exit Sub
        Dim lvItem As New ListViewItem(typ)
        lvItem.SubItems.Add(row(Trn.nsname))
        lvItem.SubItems.Add(row(Trn.nsid))
        lvItem.SubItems.Add(row(Trn.serial))
        LV1.Items.Add(lvItem)
    End Sub

    Private Sub btnUnBuild_Click(sender As Object, e As EventArgs) Handles btnSubmit.Click
        If assyName = "" Then Exit Sub
        If txtNote.Text.Trim = "" Then
            MsgBox("Enter the reason for the UnBuild", MsgBoxStyle.Critical, "Reason")
            Exit Sub
        End If
        If MsgBox("UnBuild " & assyName & " and delete its " & LV1.Items.Count & " transactions?", MsgBoxStyle.YesNo, "UnBuild!") <> MsgBoxResult.Yes Then Exit Sub

        ' Each pass handles row 0 and removes it, so the list always holds just the transactions
        ' not yet deleted, still in I, O, B order.
        Do While LV1.Items.Count > 0
            Dim typ As String = LV1.Items(0).SubItems(col.Type).Text
            ' A refused delete stops here and leaves the remaining transactions as they are.
            If Not DeleteTransaction(LV1.Items(0).SubItems(col.Serial).Text, LV1.Items(0).SubItems(col.nsid).Text, typ, txtNote.Text) Then Exit Sub
            If typ = "I" Then dbDeleteTransferIn(assyName)
            If typ = "O" Then dbDeleteTransferOut(assyName)
            If typ = "B" Then dbDeleteBuild(assyName)
            LV1.Items.RemoveAt(0)
        Loop

        ' This is reached only when every transaction was deleted. An early exit keeps assyName
        ' and the enabled button, so Submit can be retried.
        dbUpdateAssemblyUnBuild(assyName)
        lblProgress.Text = assyName & " UnBuilt"
        assyName = ""
        txtNote.Text = ""
        btnSubmit.Enabled = False
        txtScan.Focus()
    End Sub

End Class
