' Inspection Images: frmImageReview crops a picture and uploads it to tbl_attachments.
Imports System.Drawing
Imports System.Reflection

''' <summary>
''' Drives frmImageReview through reflection-invoked mouse handlers and button clicks, then checks
''' the crop rectangle and the tbl_attachments rows each upload leaves.
''' </summary>
Public Class ImageTests

    ''' <summary>
    ''' Calls Control's protected handler named by handler through reflection, so pb1's MouseDown,
    ''' MouseMove and MouseUp code runs as for a left-button press without a real mouse.
    ''' </summary>
    Private Sub Mouse(pb As PictureBox, handler As String, x As Integer, y As Integer)
        GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).
            Invoke(pb, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    ''' <summary>
    ''' Uses the UI thread's default frmImageReview and gives pb1 a blank 500×400 bitmap at that
    ''' same size, so drag coordinates map one to one onto image pixels.
    ''' </summary>
    Private Function Review() As frmImageReview
        Dim f As frmImageReview = Global.ShopFloor.My.MyProject.Forms.frmImageReview
        Open(f)
        f.pb1.Image = New Bitmap(500, 400)
        f.pb1.Size = New Size(500, 400)
        Return f
    End Function

    <Fact>
    Public Sub CroppedPictureIsUploadedWithTheNextNumber()
        Harness.Login()
        Dim serial As String = NextId().ToString()
        Exec("INSERT INTO tbl_config (id, product, status) VALUES (@p0, 'Door', 4)", serial)
        Ui.Run(Sub()
                   Dim main As New frmMain
                   Open(main)
                   Dim f As frmImageReview = Review()
                   ' The second "|" field of the open dialog's filter is its pattern list, split
                   ' on ";", and PNG must be among the patterns.
                   Assert.Contains("*.png", f.openD.Filter.Split("|"c)(1).Split(";"c))
                   Mouse(f.pb1, "OnMouseDown", 10, 20)
                   Mouse(f.pb1, "OnMouseMove", 130, 100)
                   ' Paints pb1 now, with the drag rectangle, before the button is released.
                   f.pb1.Update()
                   Mouse(f.pb1, "OnMouseUp", 130, 100)
                   ' Each upload asks for a serial in an InputBox, and Ui types the queued text
                   ' in, so every click needs its own queued answer.
                   Ui.Answers.Enqueue(serial)
                   f.btnUpload.PerformClick()
                   Ui.Answers.Enqueue(serial)
                   f.btnUpload.PerformClick()
                   f.Dispose()
                   main.Dispose()
               End Sub)
        Dim files As DataTable = Rows("SELECT filename, [file] FROM tbl_attachments WHERE id = @p0 ORDER BY filename", serial)
        Assert.Equal(2, files.Rows.Count)
        ' The two uploads for one serial are numbered 1 and 2; ORDER BY filename puts Image1
        ' first.
        Assert.EndsWith(serial & "_ShopFloorImage1.jpg", files.Rows(0)(0).ToString())
        Assert.EndsWith(serial & "_ShopFloorImage2.jpg", files.Rows(1)(0).ToString())
        ' The second file decodes to the dragged region: from (10,20) to (130,100) is 130−10 by
        ' 100−20, giving 120×80.
        Using img As Image = Image.FromStream(New IO.MemoryStream(CType(files.Rows(1)(1), Byte())))
            Assert.Equal(New Size(120, 80), img.Size)
        End Using
    End Sub

    ''' <summary>
    ''' No tbl_config row exists for this serial, so the upload must stop at the not-found message
    ''' and write no attachment.
    ''' </summary>
    <Fact>
    Public Sub UnknownSerialStoresNothing()
        Harness.Login()
        Ui.Run(Sub()
                   Dim f As frmImageReview = Review()
                   Ui.Answers.Enqueue("424242424")
                   f.btnUpload.PerformClick()
                   f.Dispose()
               End Sub)
        Assert.Equal("Serial Number Not Found : 424242424", Ui.Messages.Last())
        Assert.Equal("0", Scalar("SELECT count(*) FROM tbl_attachments WHERE id = 424242424"))
    End Sub

    <Fact>
    Public Sub DragUpAndLeftGivesAPositiveRectangle()
        Ui.Run(Sub()
                   Dim f As frmImageReview = Review()
                   Mouse(f.pb1, "OnMouseDown", 50, 80)
                   Mouse(f.pb1, "OnMouseMove", 20, 30)
                   ' A drag up and to the left still takes the smaller coordinates as the corner:
                   ' x 20, y 30, width 50−20 = 30 and height 80−30 = 50.
                   Assert.Equal(New Rectangle(20, 30, 30, 50), f.getRect())
                   f.Dispose()
               End Sub)
    End Sub
End Class
