Imports System.Drawing.Imaging
Imports ImageProcessing

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' xUnit builds a new instance of this class for each test and disposes it afterwards, so every
''' test starts with a new form and an empty temp folder. The assembly attribute makes tests run one
''' at a time, so the dialogs that Dialogs.Answer picks from Application.OpenForms belong to only
''' one test.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly form As New Form1()
    ''' <summary>
    ''' A random folder under the temp path, deleted with all its contents in Dispose.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(folder)
        ' Mono's file dialog opens on the desktop folder and stops on a message where it is missing.
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
        ' The form is opened with Show, so closing it also disposes it, which Exit_ClosesTheWindow
        ' checks through IsDisposed.
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        ' The True makes the delete recursive, so it also removes every picture the test wrote,
        ' including those in subfolders.
        Directory.Delete(folder, True)
    End Sub

    ''' <summary>A gray picture whose pixel (x, y) is values(y)(x), opened through File > Open.</summary>
    Private Sub Open(extension As String, format As ImageFormat, ParamArray values As Integer()())
        ' The width comes from the first row and the height from the row count, so every row must
        ' have the same length. Each value must lie in 0..255, because Color.FromArgb rejects
        ' anything outside that range.
        Dim bmp As New Bitmap(values(0).Length, values.Length)
        For y = 0 To values.Length - 1
            For x = 0 To values(y).Length - 1
                bmp.SetPixel(x, y, Color.FromArgb(values(y)(x), values(y)(x), values(y)(x)))
            Next
        Next
        ' A random name lets one test open several pictures without two of them colliding.
        Dim fileName = Path.Combine(folder, Path.GetRandomFileName() & extension)
        bmp.Save(fileName, format)
        ' The answer is queued before the click because PerformClick does not return until the
        ' modal file dialog closes. The Answer timer runs inside that dialog's loop.
        Answer(Choose(fileName))
        form.OpenToolStripMenuItem.PerformClick()
    End Sub

    ''' <summary>A 4 x 2 picture, black but for a white top-left pixel.</summary>
    Private Sub OpenMarked()
        ' Four values per row across two rows gives a 4 x 2 picture whose only value of 255 is at
        ' (0, 0).
        Open(".tif", ImageFormat.Tiff, {255, 0, 0, 0}, {0, 0, 0, 0})
    End Sub

    Private Function Shown() As Bitmap
        ' The image is cast to Bitmap so that GetPixel can be used, which assumes the form keeps a
        ' Bitmap.
        Return CType(form.PictureBox1.Image, Bitmap)
    End Function

    Private Sub Click(button As MouseButtons)
        ' OnMouseClick is protected, so it is invoked through reflection to raise PictureBox1's
        ' MouseClick with one click at (1, 1), without moving the real mouse.
        GetType(Control).GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(form.PictureBox1, {New MouseEventArgs(button, 1, 1, 1, 0)})
    End Sub

    <Fact>
    Public Sub Start_ShowsMenusAndStatus()
        Assert.Equal("Image Processing", form.Text)
        Assert.Equal({"File", "Rotate", "View", "Process", "About"}, form.MenuStrip1.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
        Assert.Equal("Not opened file..", form.ToolStripStatusLabel1.Text)
    End Sub

    <Theory>
    <InlineData(".gif")>
    <InlineData(".tif")>
    <InlineData(".jpg")>
    Public Sub Open_ShowsPictureAtItsSize(extension As String)
        ' The format passed to Save sets the encoding that is written; the extension only names
        ' the file.
        Dim formats As New Dictionary(Of String, ImageFormat) From {{".gif", ImageFormat.Gif}, {".tif", ImageFormat.Tiff}, {".jpg", ImageFormat.Jpeg}}
        Open(extension, formats(extension), {10, 20, 30}, {40, 50, 60})
        Assert.Equal(New Size(3, 2), form.PictureBox1.Image.Size)
        Assert.Equal(New Size(3, 2), form.PictureBox1.Size)
        Assert.Equal("(3, 2)", form.ToolStripStatusLabel1.Text)
    End Sub

    <Fact>
    Public Sub Open_CancelAndUnreadableFileKeepThePicture()
        ' Turning the 4 x 2 picture left makes it 2 x 4, which gives the later size checks a value
        ' that differs from the file's own size.
        OpenMarked()
        form.RotateLeftToolStripMenuItem.PerformClick()
        Dim picture = form.PictureBox1.Image

        Answer(Press("Cancel"))
        form.OpenToolStripMenuItem.PerformClick()
        ' Assert.Same checks that cancelling leaves the very same image object in place, and the 2
        ' x 4 size shows the turn was kept.
        Assert.Same(picture, form.PictureBox1.Image)
        Assert.Equal(New Size(2, 4), form.PictureBox1.Size)

        Dim broken = Path.Combine(folder, "broken.jpg")
        File.WriteAllText(broken, "not a picture")
        ' Two dialogs appear in turn: first the file dialog, then a box with an OK button that the
        ' failed load is expected to show.
        Answer(Choose(broken), Press("OK"))
        form.OpenToolStripMenuItem.PerformClick()
        Assert.Same(picture, form.PictureBox1.Image)
    End Sub

    <Theory>
    <InlineData("picture.bmp", "Bmp")>
    <InlineData("picture.jpg", "Jpeg")>
    <InlineData("picture.gif", "Gif")>
    <InlineData("picture.png", "Png")>
    Public Sub SaveAs_WritesTheFormatOfTheExtension(name As String, format As String)
        OpenMarked()
        Dim fileName = Path.Combine(folder, name)
        Answer(Choose(fileName))
        form.SaveAsToolStripMenuItem.PerformClick()
        ' Using releases the saved file so that Dispose can delete the folder; ConvertToString
        ' gives names such as "Png" or "Jpeg".
        Using saved = Image.FromFile(fileName)
            Assert.Equal(format, New ImageFormatConverter().ConvertToString(saved.RawFormat))
            Assert.Equal(New Size(4, 2), saved.Size)
        End Using
    End Sub

    <Fact>
    Public Sub SaveAs_WithoutPictureOrFolder_ShowsAnError()
        ' The caption is read from the box before OK closes it.
        Dim caption As String = Nothing
        Answer(Choose(Path.Combine(folder, "none.bmp")), Sub(box)
                                                              caption = box.Text
                                                              Press("OK")(box)
                                                          End Sub)
        form.SaveAsToolStripMenuItem.PerformClick()
        Assert.Equal("Error", caption)
        Assert.False(File.Exists(Path.Combine(folder, "none.bmp")))

        OpenMarked()
        caption = Nothing
        ' The folder "missing" never exists, so this save fails even though a picture is now open.
        Answer(Choose(Path.Combine(folder, "missing", "none.bmp")), Sub(box)
                                                                         caption = box.Text
                                                                         Press("OK")(box)
                                                                     End Sub)
        form.SaveAsToolStripMenuItem.PerformClick()
        Assert.Equal("Error", caption)
    End Sub

    <Fact>
    Public Sub Exit_ClosesTheWindow()
        form.ExitToolStripMenuItem.PerformClick()
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub About_ShowsTheMessage()
        Dim caption As String = Nothing
        Answer(Sub(box)
                   caption = box.Text
                   Press("OK")(box)
               End Sub)
        form.AboutToolStripMenuItem.PerformClick()
        Assert.Equal("About", caption)
    End Sub

    ''' <summary>Whether the 8 x 8 block around pixel (x, y) of the shown picture is the white one.</summary>
    Private Function White(x As Integer, y As Integer) As Boolean
        ' A threshold is used because JPEG changes exact values. With 8 x 8 blocks that line up
        ' with JPEG's own blocks, the sampled points sit inside a block and away from its blurred
        ' edges.
        Return Shown().GetPixel(x, y).R > 200
    End Function

    <Fact>
    Public Sub RotateAndFlip_MoveTheCornerOfAPaintedJpg()
        ' 24 x 16, black but for a white 8 x 8 block in the top-left corner, painted as on screen.
        Open(".jpg", ImageFormat.Jpeg, Enumerable.Range(0, 16).Select(Function(y) Enumerable.Range(0, 24).Select(Function(x) If(x < 8 AndAlso y < 8, 255, 0)).ToArray()).ToArray())
        form.Refresh()
        ' The white block covers x 0..7 and y 0..7 of 24 x 16. A left turn maps (x, y) to (y, 23 -
        ' x), so the result is 16 x 24 with the block at the bottom left, and (3, 20) falls inside
        ' it.
        form.RotateLeftToolStripMenuItem.PerformClick()
        Assert.Equal(New Size(16, 24), form.PictureBox1.Size)
        Assert.Equal("(16, 24)", form.ToolStripStatusLabel1.Text)
        Assert.True(White(3, 20))

        ' Two right turns after the left one make one right turn from the original, which maps (x,
        ' y) to (15 - y, x). The block moves to the top right, so (3, 3) becomes (12, 3).
        form.RotateRightToolStripMenuItem.PerformClick()
        form.RotateRightToolStripMenuItem.PerformClick()
        Assert.Equal(New Size(16, 24), form.PictureBox1.Size)
        Assert.True(White(12, 3))

        form.SmoothToolStripMenuItem.PerformClick()
        ' A horizontal flip brings the block back to the top left, and a vertical flip then sends
        ' it to the bottom left. Smoothing only blurs the block's edges.
        form.FlipHorizontalToolStripMenuItem.PerformClick()
        Assert.True(White(3, 3))
        form.FlipVerticalToolStripMenuItem.PerformClick()
        Assert.True(White(3, 20))
        Assert.False(White(3, 3))
        Assert.Equal(New Size(16, 24), form.PictureBox1.Size)
    End Sub

    <Fact>
    Public Sub View_ZoomsWithinItsBounds()
        OpenMarked()
        ' Each zoom in doubles the sides, but five clicks reach only 64 x 32, sixteen times 4 x 2,
        ' so the fifth click is held at that bound. Zoom out halves the sides and stops at the
        ' picture's own size.
        For i = 1 To 5
            form.ZoomInToolStripMenuItem.PerformClick()
        Next
        Assert.Equal(New Size(64, 32), form.PictureBox1.Size)
        Assert.Equal("(64, 32)", form.ToolStripStatusLabel1.Text)

        form.ZoomOutToolStripMenuItem.PerformClick()
        Assert.Equal(New Size(32, 16), form.PictureBox1.Size)
        form.NormalToolStripMenuItem.PerformClick()
        Assert.Equal(New Size(4, 2), form.PictureBox1.Size)
        form.ZoomOutToolStripMenuItem.PerformClick()
        Assert.Equal(New Size(4, 2), form.PictureBox1.Size)

        ' A right click zooms in and a left click zooms out; the second left click is held at 4 x
        ' 2.
        Click(MouseButtons.Right)
        Assert.Equal(New Size(8, 4), form.PictureBox1.Size)
        Click(MouseButtons.Left)
        Click(MouseButtons.Left)
        Assert.Equal(New Size(4, 2), form.PictureBox1.Size)

        ' Normal keeps the sides of the turned picture.
        form.RotateLeftToolStripMenuItem.PerformClick()
        form.ZoomInToolStripMenuItem.PerformClick()
        form.NormalToolStripMenuItem.PerformClick()
        Assert.Equal(New Size(2, 4), form.PictureBox1.Size)
    End Sub

    <Fact>
    Public Sub Sharpen_AddsTheDifferenceToTheUpperLeftNeighbour()
        Open(".tif", ImageFormat.Tiff, {80, 100, 200, 9}, {9, 100, 250, 0}, {9, 9, 9, 9})
        ' Pixel (1, 1) is 100 and its upper-left neighbour is 80. Row 0 and column 0 have no
        ' upper-left neighbour, so (0, 0) and (3, 0) keep their values.
        form.SharpenToolStripMenuItem.PerformClick()
        ' 100 - 80: red and blue gain half of 20, green 0.7 of it.
        Assert.Equal(Color.FromArgb(110, 114, 110).ToArgb(), Shown().GetPixel(1, 1).ToArgb())
        ' 250 - 100 would go past 255, and 0 - 100 below 0.
        Assert.Equal(Color.FromArgb(255, 255, 255).ToArgb(), Shown().GetPixel(2, 1).ToArgb())
        Assert.Equal(80, Shown().GetPixel(0, 0).R)
        Assert.Equal(9, Shown().GetPixel(3, 0).R)
    End Sub

    <Fact>
    Public Sub Smooth_TakesTheMeanOfTheBlock()
        Open(".tif", ImageFormat.Tiff, {111, 111, 111}, {111, 112, 111}, {111, 111, 111})
        form.SmoothToolStripMenuItem.PerformClick()
        ' 1000 / 9 is 111.1.
        Assert.Equal(111, Shown().GetPixel(1, 1).G)
        ' The corner keeps 111 as well.
        Assert.Equal(111, Shown().GetPixel(0, 0).G)
    End Sub

    <Fact>
    Public Sub PictureBoxZoom_ScalesEachSideRounded()
        ' 640 x 480 times 1.5 is 960 x 720, and 301 times 0.5 is 150.5, which comes out as 150.
        Assert.Equal(New Size(960, 720), form.PictureBoxZoom(New Bitmap(640, 480), 1.5).Size)
        Assert.Equal(150, form.PictureBoxZoom(New Bitmap(301, 2), 0.5).Width)
    End Sub

End Class
