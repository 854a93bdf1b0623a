''' <summary>
''' Loads a chosen picture into pb1 scaled to PicW pixels wide, lets the user resize and rotate it,
''' drag a rectangle over it to crop into PB2, and upload the crop or the whole picture against a
''' serial number. The mouse handlers share STxy, EDxy and mDown, and getRect turns the two points
''' into the field rect, which both painting and cropping read. Cropping samples a copy of the image
''' stretched to pb1's current size, so a rect in control pixels indexes that copy directly. Upload
''' checks the serial, saves a JPEG under tmpPath and records it through the db helpers.
''' </summary>
Public Class frmImageReview
    Dim PicW As Single
    Dim rect As Rectangle
    Dim STxy, EDxy As PointF
    Dim mDown As Boolean = False

    Private Sub frmImageReview_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' functions to execute at program start
        PicW = 500 '  initial load width
    End Sub


    Private Sub frmImageReview_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

    End Sub

    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
        If openD.ShowDialog = Windows.Forms.DialogResult.OK Then
            pb1.Width = 500
            pb1.Height = 500

            Dim fn As String = openD.FileName
            Dim photo As New Bitmap(fn)
            ' A 2000 by 1500 photo gives ratio 0.25, so pb1 becomes 500 wide and 375 high.
            Dim ratio As Double = PicW / photo.Width
            Dim hResolution As Double = photo.HorizontalResolution
            Dim vResolution As Double = photo.VerticalResolution
            pb1.Height = photo.Height * ratio
            ' Equal resolutions use Zoom to keep the aspect ratio. Otherwise the image is
            ' stretched to fill the box.
            If hResolution = vResolution Then
                pb1.SizeMode = PictureBoxSizeMode.Zoom
            Else
                pb1.SizeMode = PictureBoxSizeMode.StretchImage
            End If
            ' The earlier picture and its crop are released, so its file is no longer locked and
            ' the crop of another picture is not uploaded with this one.
            If pb1.Image IsNot Nothing Then pb1.Image.Dispose()
            If PB2.Image IsNot Nothing Then PB2.Image.Dispose() : PB2.Image = Nothing
            pb1.Image = photo
            ' Both points are reset so the previous picture's selection is not drawn over the new
            ' one.
            STxy = New PointF(0, 0)
            EDxy = New PointF(0, 0)
        End If
    End Sub

    Private Sub bPlus_Click(sender As Object, e As EventArgs) Handles bPlus.Click
        ' Each click adds the same 10 pixels to both sides, and growth stops once the box reaches
        ' half the form's width.
        If pb1.Width < Me.Width / 2 Then
            pb1.Width += 10
            pb1.Height += 10
        End If
    End Sub

    Private Sub bMinus_Click(sender As Object, e As EventArgs) Handles bMinus.Click
        If pb1.Width > Me.Width / 5 Then
            pb1.Width -= 10
            pb1.Height -= 10
        End If
    End Sub

    Private Sub bRL_Click(sender As Object, e As EventArgs) Handles bRL.Click
        If pb1.Image Is Nothing Then Return
        Dim w1 As Integer = pb1.Width
        Dim h1 As Integer = pb1.Height
        ' RotateFlip changes the image itself, so a later crop or upload uses the rotated picture.
        ' Width and height are then swapped so the box follows its new orientation.
        pb1.Image.RotateFlip(RotateFlipType.Rotate270FlipNone)
        pb1.Width = h1
        pb1.Height = w1
    End Sub

    Private Sub bRR_Click(sender As Object, e As EventArgs) Handles bRR.Click
        If pb1.Image Is Nothing Then Return
        Dim w1 As Integer = pb1.Width
        Dim h1 As Integer = pb1.Height
        pb1.Image.RotateFlip(RotateFlipType.Rotate90FlipNone)
        pb1.Width = h1
        pb1.Height = w1
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

    End Sub

    Private Sub pb1_MouseDown(sender As Object, e As MouseEventArgs) Handles pb1.MouseDown
        mDown = True
        STxy = e.Location
    End Sub

    Private Sub pb1_MouseMove(sender As Object, e As MouseEventArgs) Handles pb1.MouseMove
        If mDown Then
            EDxy = e.Location
            ' Refresh runs pb1_Paint, which calls getRect, so rect follows the drag.
            Me.Refresh()
        End If
    End Sub

    Private Sub pb1_MouseUp(sender As Object, e As MouseEventArgs) Handles pb1.MouseUp
        If mDown Then
            EDxy = e.Location
            mDown = False
            ' rect is taken from this press and release. A click without a drag gives a zero-size
            ' rect, and a zero-size Bitmap would throw.
            If pb1.Image IsNot Nothing AndAlso Not getRect().IsEmpty AndAlso (rect.Width <> 0 And rect.Height <> 0) Then
                ' The copy is stretched to pb1's current size, so rect, taken in control pixels,
                ' selects the same area the user sees.
                Using bmS As Bitmap = New Bitmap(pb1.Image, pb1.Width, pb1.Height)
                    ' bmT is left undisposed here because PB2 keeps it.
                    Dim bmT As Bitmap = New Bitmap(rect.Width, rect.Height)
                    Using g As Graphics = Graphics.FromImage(bmT)
                        g.DrawImage(bmS, 0, 0, rect, GraphicsUnit.Pixel)
                    End Using
                    If PB2.Image IsNot Nothing Then PB2.Image.Dispose()
                    PB2.Image = bmT
                End Using
            End If
        End If
    End Sub

    Private Sub pb1_Paint(sender As Object, e As PaintEventArgs) Handles pb1.Paint
        e.Graphics.DrawRectangle(Pens.Red, getRect())
    End Sub

    ''' <summary>
    ''' getRect orders the corners so a drag in any direction works. A drag from (120,80) to
    ''' (40,200) gives X 40, Y 80, width 80 and height 120. It also stores the result in rect, which
    ''' the crop reads.
    ''' </summary>
    Function getRect() As Rectangle
        rect = New Rectangle()
        rect.X = Math.Min(STxy.X, EDxy.X)
        rect.Y = Math.Min(STxy.Y, EDxy.Y)
        rect.Width = Math.Abs(STxy.X - EDxy.X)
        rect.Height = Math.Abs(STxy.Y - EDxy.Y)
        Return rect
    End Function

    Private Sub btnUpload_Click(sender As Object, e As EventArgs) Handles btnUpload.Click
        ' The crop wins over the full picture when both exist.
        Dim img As Image = If(PB2.Image, pb1.Image)
        If img Is Nothing Then Return

        Dim Serial As String = InputBox("Enter Serial Number", "Upload Image")
        ' A blank entry, or an empty string from dbValidSerial, is treated as an unknown serial.
        If Serial = "" OrElse dbValidSerial(Serial) = "" Then
            MsgBox("Serial Number Not Found : " & Serial, MsgBoxStyle.Critical, "Upload Image")
            Return
        End If

        ' The cropped image when there is one, else the whole picture, numbered after the
        ' serial's earlier shop floor images.
        Dim fname As String = tmpPath & Serial & "_ShopFloorImage" & (dbl(dbCountShopImages(Serial)) + 1) & ".jpg"
        ' With two earlier images the file ends in _ShopFloorImage3.jpg. It is written before
        ' dbInsertAttachment so the file exists when it is recorded.
        img.Save(fname, Imaging.ImageFormat.Jpeg)
        dbInsertAttachment(Serial, fname)
    End Sub
End Class
