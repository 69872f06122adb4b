' A Windows Forms viewer that loads a picture into PictureBox1 and lets menus and mouse clicks
' turn, flip, sharpen, smooth, zoom and save it. Zoom never rescales the bitmap. It doubles or
' halves the control's size, and the status label reports that size. Open resets zoom and records
' the picture's pixel size in w and h. The rotations swap w and h, and Normal sets the control
' back to them. Each turn, flip and filter puts a new bitmap into PictureBox1.Image rather than
' changing the one already shown.
Namespace ImageProcessing
Public Class Form1

    ''' <summary>
    ''' w and h keep the pixel size of the image as opened and turned, so Normal can restore it;
    ''' zoom counts the doublings applied since then.
    ''' </summary>
    Private w, h, zoom As Int32
    ''' <summary>
    ''' ZoomIn tests zoom &lt;= MAX before adding one, so zoom can reach 4. Starting from the opened
    ''' size, that is four doublings, or 16 times w by h.
    ''' </summary>
    Const MAX As Int32 = 3
    ''' <summary>
    ''' ZoomOut tests zoom &gt;= MIN before subtracting one, so zoom stops at 0 and zooming out
    ''' never shrinks the control below the size set by Open or Normal.
    ''' </summary>
    Const MIN As Int32 = 1


    '############## THE FUNCTION IS NEEDED FOR BIG PICTURES ##############
    Public Function PictureBoxZoom(ByVal img As Image, ByVal size As Double) As Image
        ' The Bitmap constructor already scales img to the new size. Convert.ToInt32 rounds to the
        ' nearest integer with ties to even, so a 101-pixel width at size 0.5 gives 50.5, which
        ' becomes 50.
        Dim bm As Bitmap = New Bitmap(img, Convert.ToInt32(img.Width * size), Convert.ToInt32(img.Height * size))
        Dim gr As Graphics = Graphics.FromImage(bm)
        ' Drawing the source again over the scaled bitmap with nearest-neighbour sampling keeps
        ' enlarged pixels as hard-edged blocks instead of blurred ones.
        gr.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
        gr.DrawImage(img, 0, 0, bm.Width, bm.Height)
        ' Only the Graphics is released. The returned bitmap belongs to the caller.
        gr.Dispose()
        Return bm
    End Function

    '############## ZOOM IN ##############
    Private Sub ZoomIn()
        ' With no picture loaded, zooming does nothing, and zoom stays where it is.
        If PictureBox1.Image IsNot Nothing Then
            If zoom <= MAX Then
                Try
                    zoom = zoom + 1
                    ' The image grows only because the control grows, for example from 300 by 200
                    ' to 600 by 400, since the bitmap itself is never resized here.
                    PictureBox1.Width = PictureBox1.Width * 2
                    PictureBox1.Height = PictureBox1.Height * 2
                    PictureBox1.Refresh()
                Catch ex As Exception
                    MessageBox.Show("You reached the maximum size", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End If
    End Sub

    '############## ZOOM OUT ##############
    Private Sub ZoomOut()
        If PictureBox1.Image IsNot Nothing Then
            If zoom >= MIN Then
                Try
                    zoom = zoom - 1
                    ' In VB, / yields a Double, which is rounded to even when stored in the
                    ' Integer size. A width of 75 becomes 37.5 and then 38, and zooming in again
                    ' gives 76, so only Normal brings back the exact w and h.
                    PictureBox1.Width = PictureBox1.Width / 2
                    PictureBox1.Height = PictureBox1.Height / 2
                    PictureBox1.Refresh()
                Catch ex As Exception
                    MessageBox.Show("You reached the minimum size", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End If
    End Sub

    '############## SIZE OF IMAGE ##############
    Private Sub statusLabel()
        Try
            ' The label shows the control's size, which zoom and rotation change, not the bitmap's
            ' pixel size. Any failure leaves the previous text.
            ToolStripStatusLabel1.Text = "(" + PictureBox1.Width.ToString + ", " + PictureBox1.Height.ToString + ")"
        Catch ex As Exception

        End Try
    End Sub

    '############## MENU FILE OPEN ##############
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        Try
            ' Only GIF, TIF and JPG files are offered, although Save As can write more formats.
            OpenFileDialog1.Filter = "Images|*.GIF;*.TIF;*.JPG"
            ' The dialog keeps the last file name after Cancel, so only OK may load it.
            If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then
                Exit Sub
            End If

            ' A copy is shown, as Sharpen and Smooth show one: Mono does not paint a 24-bit picture
            ' from a file at its own size. Image.FromFile keeps the file open until the loaded
            ' image is disposed, so it is disposed once copied. A load failure is reported, and
            ' the previous picture stays.
            Using file As Image = Image.FromFile(OpenFileDialog1.FileName)
                PictureBox1.Image = New Bitmap(file)
            End Using

            ' These lines run only after a successful load, because a failure jumps to the Catch.
            ' The new picture starts at zoom 0 with the control matching its pixel size.
            zoom = 0
            w = PictureBox1.Image.Width
            h = PictureBox1.Image.Height
            PictureBox1.Width = w
            PictureBox1.Height = h
            statusLabel()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '############## MENU FILE EXIT ##############
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    '############## MENU FILE SAVE AS ##############
    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
        Try
            Dim extension As String
            ' The filter lists three formats, but the Select below goes by the extension typed in
            ' the file name, so typing a name such as x.png still saves a PNG.
            SaveFileDialog1.Filter = "Jpeg Image|*.jpg|Bitmap Image|*.bmp|Gif Image|*.gif"
            SaveFileDialog1.Title = "Save an Image File"
            If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                extension = SaveFileDialog1.FileName
                ' Takes the text after the last dot and lowercases it, so "Photo.JPEG" gives
                ' "jpeg". A name without a dot yields the whole name, which matches no case, and
                ' then nothing is written and no message appears. Other unlisted extensions behave
                ' the same way.
                extension = extension.Substring(extension.LastIndexOf(".") + 1).ToLower

                Select Case extension
                    Case "bmp"
                        PictureBox1.Image.Save(SaveFileDialog1.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
                    Case "jpg", "jpeg"
                        PictureBox1.Image.Save(SaveFileDialog1.FileName, System.Drawing.Imaging.ImageFormat.Jpeg)
                    Case "gif"
                        PictureBox1.Image.Save(SaveFileDialog1.FileName, System.Drawing.Imaging.ImageFormat.Gif)
                    Case "ico"
                        PictureBox1.Image.Save(SaveFileDialog1.FileName, System.Drawing.Imaging.ImageFormat.Icon)
                    Case "emf"
                        PictureBox1.Image.Save(SaveFileDialog1.FileName, System.Drawing.Imaging.ImageFormat.Emf)
                    Case "wmf"
                        PictureBox1.Image.Save(SaveFileDialog1.FileName, System.Drawing.Imaging.ImageFormat.Wmf)
                    Case "png"
                        PictureBox1.Image.Save(SaveFileDialog1.FileName, System.Drawing.Imaging.ImageFormat.Png)
                    Case "tif", "tiff"
                        PictureBox1.Image.Save(SaveFileDialog1.FileName, System.Drawing.Imaging.ImageFormat.Tiff)
                    Case "exif"
                        PictureBox1.Image.Save(SaveFileDialog1.FileName, System.Drawing.Imaging.ImageFormat.Exif)
                End Select
            End If
        Catch err As NullReferenceException
            MessageBox.Show("Not opened file!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '############## MENU ROTATE LEFT ##############
    Private Sub RotateLeftToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RotateLeftToolStripMenuItem.Click
        If PictureBox1.Image IsNot Nothing Then
            ' Rotating swaps the bitmap's width and height, so the control's sides, and w and h for
            ' Normal, are swapped to keep the aspect ratio under StretchImage. Each turn and flip
            ' works on a fresh clone: under Mono, RotateFlip of a picture already painted crashes
            ' or does nothing.
            Dim turned As Image = PictureBox1.Image.Clone()
            ' Rotate270FlipNone turns the picture 90 degrees counterclockwise, which is a left
            ' turn.
            turned.RotateFlip(System.Drawing.RotateFlipType.Rotate270FlipNone)
            PictureBox1.Image = turned
            Dim aux As Integer = PictureBox1.Width
            PictureBox1.Width = PictureBox1.Height
            PictureBox1.Height = aux
            aux = w
            w = h
            h = aux
            PictureBox1.Refresh()
        End If
        statusLabel()
    End Sub

    '############## MENU ROTATE RIGHT ##############
    Private Sub RotateRightToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RotateRightToolStripMenuItem.Click
        If PictureBox1.Image IsNot Nothing Then
            Dim turned As Image = PictureBox1.Image.Clone()
            ' Rotate90FlipNone turns the picture 90 degrees clockwise, and the sides are swapped
            ' as in the left turn.
            turned.RotateFlip(System.Drawing.RotateFlipType.Rotate90FlipNone)
            PictureBox1.Image = turned
            Dim aux As Integer = PictureBox1.Width
            PictureBox1.Width = PictureBox1.Height
            PictureBox1.Height = aux
            aux = w
            w = h
            h = aux
            PictureBox1.Refresh()
        End If
        statusLabel()
    End Sub

    '############## MENU FLIP HORIZONTAL ##############
    Private Sub FlipHorizontalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlipHorizontalToolStripMenuItem.Click
        If PictureBox1.Image IsNot Nothing Then
            Dim turned As Image = PictureBox1.Image.Clone()
            ' A mirror keeps width and height, so unlike the rotations it leaves the control, w
            ' and h alone.
            turned.RotateFlip(System.Drawing.RotateFlipType.RotateNoneFlipX)
            PictureBox1.Image = turned
            PictureBox1.Refresh()
        End If
        statusLabel()
    End Sub

    '############## MENU FLIP VERTICAL ##############
    Private Sub FlipVerticalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlipVerticalToolStripMenuItem.Click
        If PictureBox1.Image IsNot Nothing Then
            Dim turned As Image = PictureBox1.Image.Clone()
            ' Rotate180FlipX gives the same result as mirroring top to bottom.
            turned.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipX)
            PictureBox1.Image = turned
            PictureBox1.Refresh()
        End If
        statusLabel()
    End Sub

    '############## MENU VIEW NORMAL ##############
    Private Sub NormalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NormalToolStripMenuItem.Click
        If PictureBox1.Image IsNot Nothing Then
            ' w and h already reflect any turns, so the control gets the current orientation at
            ' 1:1 size.
            zoom = 0
            PictureBox1.Width = w
            PictureBox1.Height = h
            PictureBox1.Refresh()
        End If
        statusLabel()
    End Sub

    '############## MENU VIEW ZOOM IN ##############
    Private Sub ZoomInToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomInToolStripMenuItem.Click
        ZoomIn()
        statusLabel()
    End Sub

    '############## MENU VIEW ZOOM OUT ##############
    Private Sub ZoomOutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomOutToolStripMenuItem.Click
        ZoomOut()
        statusLabel()
    End Sub

    '############## WHEN FORM IS LOADED ##############
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Starts with no zoom before any picture is opened.
        zoom = 0
    End Sub

    '############## CLICK ON IMAGE FROM MOUSE CHANGES THE SIZES ##############
    Private Sub PictureBox1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick
        ' A right click zooms in and a left click zooms out. Other buttons only refresh the label.
        Select Case e.Button
            Case Windows.Forms.MouseButtons.Right
                ZoomIn()
            Case Windows.Forms.MouseButtons.Left
                ZoomOut()
        End Select
        statusLabel()
    End Sub

    '############## SHARPEN A PICTURE ##############
    Private Sub SharpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SharpenToolStripMenuItem.Click
        If PictureBox1.Image IsNot Nothing Then
            ' newA becomes the displayed image and receives the results, while current is a
            ' separate copy that is only read. This keeps pixels that were already sharpened from
            ' feeding into their neighbours.
            Dim newA As New Bitmap(PictureBox1.Image)
            PictureBox1.Image = newA
            Dim y, x, dx, dy As Integer
            Dim R, G, B As Integer

            Dim current As New Bitmap(PictureBox1.Image)
            dy = 1
            dx = 1
            With current
                ' The loops skip a one-pixel border, which stays unchanged. A picture less than 3
                ' pixels wide or high is left untouched.
                For y = dy To .Height - dy - 1
                    For x = dx To .Width - dx - 1
                        ' Each channel moves away from its upper-left diagonal neighbour, by half
                        ' the difference for red and blue and by 0.7 for green. For example, R 100
                        ' with a neighbour of 60 gives 100 + 0.5 × 40 = 120. CInt makes the
                        ' subtraction Integer, so a brighter neighbour gives a negative difference
                        ' instead of a Byte overflow.
                        R = .GetPixel(x, y).R + 0.5 * (CInt(.GetPixel(x, y).R) - .GetPixel(x - dx, y - dy).R)
                        G = .GetPixel(x, y).G + 0.7 * (CInt(.GetPixel(x, y).G) - .GetPixel(x - dx, y - dy).G)
                        B = .GetPixel(x, y).B + 0.5 * (CInt(.GetPixel(x, y).B) - .GetPixel(x - dx, y - dy).B)
                        ' Clamping keeps the channels in the range Color accepts. For example, 240
                        ' with a neighbour of 100 gives 310, which becomes 255.
                        R = Math.Min(Math.Max(R, 0), 255)
                        G = Math.Min(Math.Max(G, 0), 255)
                        B = Math.Min(Math.Max(B, 0), 255)
                        ' FromArgb with three arguments makes the pixel fully opaque, so any alpha
                        ' in the source is replaced.
                        newA.SetPixel(x, y, Color.FromArgb(R, G, B))
                    Next
                Next
            End With
            ' Only the read copy is released. newA stays in use as the displayed image.
            current.Dispose()
            statusLabel()
        End If
    End Sub

    '############## SMOOTH FILTER FOR PICTURE ##############
    Private Sub SmoothToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SmoothToolStripMenuItem.Click
        If PictureBox1.Image IsNot Nothing Then
            Dim newA As New Bitmap(PictureBox1.Image)
            PictureBox1.Image = newA
            Dim y, x, dx, dy As Integer
            Dim R, G, B As Integer

            Dim current As New Bitmap(PictureBox1.Image)
            dy = 1
            dx = 1
            With current
                For y = dy To .Height - dy - 1
                    For x = dx To .Width - dx - 1
                        ' Each channel becomes the mean of the 3 by 3 block centred on the pixel.
                        ' CInt on the first term makes the sum an Integer, and /9 gives a Double
                        ' that is rounded when stored. For example, a sum of 1000 gives 111.1,
                        ' which becomes 111.
                        R = (CInt(.GetPixel(x - 1, y - 1).R) + .GetPixel(x - 1, y).R + .GetPixel(x - 1, y + 1).R + .GetPixel(x, y - 1).R + .GetPixel(x, y).R + .GetPixel(x, y + 1).R + .GetPixel(x + 1, y - 1).R + .GetPixel(x + 1, y).R + .GetPixel(x + 1, y + 1).R) / 9
                        G = (CInt(.GetPixel(x - 1, y - 1).G) + .GetPixel(x - 1, y).G + .GetPixel(x - 1, y + 1).G + .GetPixel(x, y - 1).G + .GetPixel(x, y).G + .GetPixel(x, y + 1).G + .GetPixel(x + 1, y - 1).G + .GetPixel(x + 1, y).G + .GetPixel(x + 1, y + 1).G) / 9
                        B = (CInt(.GetPixel(x - 1, y - 1).B) + .GetPixel(x - 1, y).B + .GetPixel(x - 1, y + 1).B + .GetPixel(x, y - 1).B + .GetPixel(x, y).B + .GetPixel(x, y + 1).B + .GetPixel(x + 1, y - 1).B + .GetPixel(x + 1, y).B + .GetPixel(x + 1, y + 1).B) / 9
                        R = Math.Min(Math.Max(R, 0), 255)
                        G = Math.Min(Math.Max(G, 0), 255)
                        B = Math.Min(Math.Max(B, 0), 255)
                        newA.SetPixel(x, y, Color.FromArgb(R, G, B))
                    Next
                Next
            End With
            current.Dispose()
            ' Repaints so the pixels written with SetPixel appear on screen.
            PictureBox1.Refresh()
            statusLabel()
        End If
    End Sub

    '############## ABOUT PROJECT ##############
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        MessageBox.Show("Image Processing Program for Example Course - 22. 06. 2010", "About", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

End Class
End Namespace
