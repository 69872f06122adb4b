/*
 * A freshly shown MainApp, provided by AppTest for each test, is driven through its menus, toolbar
 * and mouse handlers. The checks cover the window it builds, file New, Open and Save, the undo and
 * redo lists with their buttons, the histogram operations and window, zoom limits, the gray
 * conversion toggle, the status bar readouts, the help windows and exit. Tests run one at a time
 * because Ui.Answer reads Application.OpenForms, which the whole process shares, and because the
 * histogram counts sit in static fields of Histogram.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using ImageProcessing;
using UtilityLibrary.WinControls;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

public class MainAppTests : AppTest
{
	/// <summary>
	/// The other four pixels stay transparent black, all channels 0, which the histogram counts
	/// below rely on.
	/// </summary>
	static Bitmap Colour()
	{
		var bmp = new Bitmap(3, 2);
		bmp.SetPixel(0, 0, Color.FromArgb(200, 40, 10));
		bmp.SetPixel(1, 0, Color.FromArgb(0, 128, 255));
		return bmp;
	}

	[Fact]
	public void Start_BuildsTheWindowWithItsResources()
	{
		Assert.Equal("Digtal Image Processing Application", app.Text);
		Assert.Equal(new[] { "&File", "&Edit", "&Histogram", "&Filter", "Edge &detection", "Image &Transformation", "Region Segmentation", "Help" },
			app.Menu.MenuItems.Cast<MenuItem>().Select(m => m.Text));
		Assert.Equal(new[] { "Histogram", "Filter Function", "Edge Detection", "Image Transformation" },
			Ui.Get<OutlookBar>(app, "outlookBar").Bands.Select(b => b.Text));
		Assert.Equal(15, Ui.Get<ImageList>(app, "imageListToolbar").Images.Count);
		Assert.Equal(7, Ui.Get<ImageList>(app, "imageListOutlook").Images.Count);
		Assert.Equal(Color.Black, Ui.Get<Panel>(app, "panelMain").BackColor);
		Assert.Equal(4, Ui.Get<StatusBar>(app, "statusBar").Panels.Count);
	}

	[Fact]
	public void New_MakesABlankPictureOfThePanelsSize()
	{
		Open(Colour());
		Ui.Click(app, "menuItemNew_Click");
		Assert.Equal(Ui.Get<Panel>(app, "panelMain").Size, Bmp.Size);
		Open(Colour());
		Ui.Toolbar(app, "tlbBttNew");
		Assert.Equal(Ui.Get<Panel>(app, "panelMain").Size, Bmp.Size);
		// An ARGB of 0 means the new picture is transparent black.
		Assert.Equal(0, Bmp.GetPixel(0, 0).ToArgb());
	}

	[Fact]
	public void Open_ShowsThePictureAndClearsUndoAndRedo()
	{
		// These clicks fill the undo and redo lists before any picture is opened, so the Open that
		// follows has both lists to clear.
		Ui.Click(app, "cntxtmenuItemInvert_Click");
		Ui.Click(app, "menuItemUndo_Click");
		Ui.Click(app, "cntxtmenuItemInvert_Click");
		Open(Colour());
		// The info panel holds the size, two spaces, then the pixel format name.
		Assert.Equal("Width=3 Height=2  " + Bmp.PixelFormat, Ui.Get<StatusBarPanel>(app, "statusBarPanelInfo").Text);
		Assert.Equal(Color.FromArgb(200, 40, 10), Bmp.GetPixel(0, 0));
		Assert.Empty(Ui.Get<ArrayList>(app, "arrUndoBitmap"));
		Assert.Empty(Ui.Get<ArrayList>(app, "arrRedoBitmap"));
		Assert.False(Ui.Get<ToolBarButton>(app, "tlbBttUndo").Enabled);
		Assert.False(Ui.Get<ToolBarButton>(app, "tlbBttRedo").Enabled);

		string fileName = Path.Combine(folder, "toolbar.bmp");
		Ui.Gray(new[] { 1, 2, 3, 4 }).Save(fileName);
		Ui.Answer(Ui.Choose(fileName));
		// The toolbar's Open button must go through the same file dialog as the menu.
		Ui.Toolbar(app, "tlbBttOpen");
		Assert.Equal(new Size(4, 1), Bmp.Size);
	}

	[Fact]
	public void SaveImage_WritesThePicture()
	{
		Open(Colour());
		string fileName = Path.Combine(folder, "saved.bmp");
		Ui.Answer(Ui.Choose(fileName));
		Ui.Toolbar(app, "tlbBttSave");
		using (var saved = new Bitmap(fileName))
		{
			Assert.Equal(Color.FromArgb(200, 40, 10), saved.GetPixel(0, 0));
		}

		// A bitmap file saved under the Jpeg type is written as a JPEG.
		fileName = Path.Combine(folder, "saved.jpg");
		Ui.Answer(Ui.Choose(fileName));
		Ui.Toolbar(app, "tlbBttSave");
		using (var saved = new Bitmap(fileName))
		{
			// RawFormat gives the encoding that was actually written to the file.
			Assert.Equal(System.Drawing.Imaging.ImageFormat.Jpeg, saved.RawFormat);
		}
	}

	[Fact]
	public void UndoAndRedo_MoveBetweenThePictures()
	{
		Open(Colour());
		Ui.Click(app, "cntxtmenuItemInvert_Click");
		// Inverting maps (200, 40, 10) to (255 - 200, 255 - 40, 255 - 10).
		Assert.Equal(Color.FromArgb(55, 215, 245), Bmp.GetPixel(0, 0));
		Assert.True(Ui.Get<ToolBarButton>(app, "tlbBttUndo").Enabled);

		Ui.Click(app, "menuItemUndo_Click");
		Assert.Equal(Color.FromArgb(200, 40, 10), Bmp.GetPixel(0, 0));
		// The one undo step empties the undo list, so its button turns off while redo turns on.
		Assert.False(Ui.Get<ToolBarButton>(app, "tlbBttUndo").Enabled);
		Assert.True(Ui.Get<ToolBarButton>(app, "tlbBttRedo").Enabled);

		Ui.Click(app, "menuItemRedo_Click");
		Assert.Equal(Color.FromArgb(55, 215, 245), Bmp.GetPixel(0, 0));
		Assert.False(Ui.Get<ToolBarButton>(app, "tlbBttRedo").Enabled);

		// The toolbar buttons must take the same undo and redo path as the menu.
		Ui.Toolbar(app, "tlbBttUndo");
		Assert.Equal(Color.FromArgb(200, 40, 10), Bmp.GetPixel(0, 0));
		Ui.Toolbar(app, "tlbBttRedo");
		Assert.Equal(Color.FromArgb(55, 215, 245), Bmp.GetPixel(0, 0));
	}

	[Fact]
	public void Stretch_SpreadsTheGrayRangeOverAll()
	{
		Open(Ui.Gray(new[] { 50, 125, 200 }));
		// The range 50 to 200 is spread over 0 to 255, so 125 maps to (125 - 50) * 255 / 150 =
		// 127.5.
		Ui.Click(app, "menuItemHisStretch_Click");
		Assert.InRange(Bmp.GetPixel(0, 0).G, 0, 1);
		Assert.InRange(Bmp.GetPixel(1, 0).G, 126, 128);
		Assert.InRange(Bmp.GetPixel(2, 0).G, 254, 255);
	}

	[Fact]
	public void Equalize_UsesTheOpenedOrChangedPicture()
	{
		Open(Ui.Gray(new[] { 100, 200 }));
		Ui.Click(app, "menuItemHisEqual_Click");
		// Cumulative counts 1 and 2 of 2 give 127.5, rounded to 128, and 255.
		Assert.InRange(Bmp.GetPixel(0, 0).G, 127, 129);
		Assert.InRange(Bmp.GetPixel(1, 0).G, 254, 255);

		// Inverted by the context menu to 155 and 55, whose counts are taken afresh.
		Open(Ui.Gray(new[] { 100, 200 }));
		Ui.Click(app, "cntxtmenuItemInvert_Click");
		Ui.Click(app, "menuItemHisEqual_Click");
		// Pixel 0, now 155, is the brighter one and takes the full cumulative count, giving 255.
		Assert.InRange(Bmp.GetPixel(0, 0).G, 254, 255);
		Assert.InRange(Bmp.GetPixel(1, 0).G, 127, 129);
	}

	[Fact]
	public void Normalize_MapsTheFirstAndLastBinsTo0And255()
	{
		Open(Ui.Gray(new[] { 100, 150, 200 }));
		// 150 lies halfway between the first and last bins, giving 127.5.
		Ui.Click(app, "menuItemHisNorm_Click");
		Assert.InRange(Bmp.GetPixel(0, 0).G, 0, 1);
		Assert.InRange(Bmp.GetPixel(1, 0).G, 126, 128);
		Assert.Equal(255, Bmp.GetPixel(2, 0).G);
	}

	[Fact]
	public void HistogramRules_FlatAndEmptyRangesAndClippedEnds()
	{
		// A flat picture has nothing to stretch.
		Open(Ui.Gray(new[] { 90, 90 }));
		Ui.Click(app, "cntxtmenuItemStretch_Click");
		Assert.Equal(90, Bmp.GetPixel(1, 0).G);

		// Every pixel in bin 0: nothing to equalize.
		Open(Ui.Gray(new[] { 0, 0 }));
		Ui.Click(app, "cntxtmenuItemEqual_Click");
		Assert.Equal(0, Bmp.GetPixel(1, 0).G);

		// 100 pixels clip one at each end: the lone 0 and 255 fall outside the range stretched.
		int[] row = Enumerable.Range(0, 100).Select(i => i == 0 ? 0 : i == 99 ? 255 : i < 50 ? 100 : 150).ToArray();
		Open(Ui.Gray(row));
		Ui.Click(app, "cntxtmenuItemNorm_Click");
		// Index 0 keeps its 0, index 1 holds 100, the low end of the stretched range, and index 98
		// holds 150, the high end.
		Assert.Equal(0, Bmp.GetPixel(0, 0).G);
		Assert.InRange(Bmp.GetPixel(1, 0).G, 0, 1);
		Assert.Equal(255, Bmp.GetPixel(98, 0).G);
		Assert.Equal(255, Bmp.GetPixel(99, 0).G);
	}

	[Fact]
	public void ShowHistogram_OpensTheWindowWithTheBinsOfThePicture()
	{
		Open(Colour());
		Ui.Toolbar(app, "tlbBttHistogram");
		HistogramDialog window = Application.OpenForms.OfType<HistogramDialog>().Single();
		Assert.True(window.Visible);
		// Red is 200 once and 0 five times (four black pixels plus 0 in the second). Blue and gray
		// are 0 only in the four black pixels, and the largest bin holds 5.
		Assert.Equal(1UL, Histogram.m_ulHistogramRed[200]);
		Assert.Equal(4UL, Histogram.m_ulHistogramBlue[0]);
		Assert.Equal(5UL, Histogram.m_ulHistogramRed[0]);
		Assert.Equal(4UL, Histogram.m_ulHistogramGray[0]);
		Assert.Equal(5UL, Histogram.m_ulMax);

		// Unticking the boxes must update the window's flags, and Refresh then redraws the
		// histogram with them.
		Ui.All(window).OfType<CheckBox>().Single(c => c.Text == "Log").Checked = false;
		Ui.All(window).OfType<CheckBox>().Single(c => c.Text == "Red").Checked = false;
		Assert.False(window.bLog);
		Assert.False(window.bRed);
		window.Refresh();

		// With the window open, the menu item closes it; the next click opens exactly one new
		// window, and the last click closes that one again.
		Ui.Click(app, "menuItemShowHis_Click");
		Assert.True(window.IsDisposed);
		Ui.Click(app, "menuItemShowHis_Click");
		Assert.Single(Application.OpenForms.OfType<HistogramDialog>());
		Ui.Click(app, "menuItemShowHis_Click");
	}

	[Fact]
	public void Zoom_StepsWithinItsBounds()
	{
		Open(Colour());
		Panel panel = Ui.Get<Panel>(app, "panelMain");
		for (int i = 0; i < 7; i++)
			Ui.Toolbar(app, "tlbBttZoomIn");
		// 3 x 2 drawn at 8 times its size gives 24 x 16, and zoom in is off at that top step even
		// after seven clicks.
		Assert.Equal(new Size(24, 16), panel.AutoScrollMinSize);
		Assert.False(Ui.Get<ToolBarButton>(app, "tlbBttZoomIn").Enabled);
		Assert.True(Ui.Get<ToolBarButton>(app, "tlbBttRestore").Enabled);

		Ui.Toolbar(app, "tlbBttRestore");
		Assert.Equal(new Size(3, 2), panel.AutoScrollMinSize);
		Assert.True(Ui.Get<ToolBarButton>(app, "tlbBttZoomIn").Enabled);
		Assert.False(Ui.Get<ToolBarButton>(app, "tlbBttRestore").Enabled);

		for (int i = 0; i < 4; i++)
			Ui.Toolbar(app, "tlbBttZoomOut");
		// Zooming out reaches step 0, where the zoom out button turns off until a zoom in moves
		// away from it.
		Assert.Equal(0, Ui.Get<int>(app, "ZoomIndex"));
		Assert.False(Ui.Get<ToolBarButton>(app, "tlbBttZoomOut").Enabled);
		Ui.Toolbar(app, "tlbBttZoomIn");
		Assert.True(Ui.Get<ToolBarButton>(app, "tlbBttZoomOut").Enabled);
	}

	[Fact]
	public void GrayscaleConvert_MakesGrayThenBringsTheColourBack()
	{
		Open(Colour());
		Ui.Toolbar(app, "tlbBttConvert");
		Color gray = Bmp.GetPixel(0, 0);
		Assert.Equal(gray.R, gray.G);
		Assert.Equal(gray.G, gray.B);
		// A second conversion must bring back the exact colours, so the original picture is kept
		// while the gray one is shown.
		Ui.Toolbar(app, "tlbBttConvert");
		Assert.Equal(Color.FromArgb(200, 40, 10), Bmp.GetPixel(0, 0));
	}

	[Fact]
	public void MouseOverThePicture_ShowsPositionAndColour()
	{
		Open(Colour());
		Panel panel = Ui.Get<Panel>(app, "panelMain");
		Ui.Mouse(panel, "OnMouseMove", MouseButtons.None, 1, 1);
		Assert.Equal("(x,y)=(1,1)", Ui.Get<StatusBarPanel>(app, "statusBarPanelPos").Text);
		Ui.Mouse(panel, "OnMouseMove", MouseButtons.None, 1, 0);
		Assert.Equal("(x,y)=(1,0)", Ui.Get<StatusBarPanel>(app, "statusBarPanelPos").Text);

		// A 2000 x 2000 picture is larger than the panel, so the panel can scroll. Dragging from
		// (300, 300) to (200, 250) moves the view 100 right and 50 down, and Windows Forms reports
		// that scroll as (-100, -50).
		Open(new Bitmap(2000, 2000));
		Ui.Mouse(panel, "OnMouseMove", MouseButtons.None, 1, 1);
		Assert.Equal("(R,G,B)=(0,0,0)", Ui.Get<StatusBarPanel>(app, "statusBarPanelRGB").Text);
		Ui.Mouse(panel, "OnMouseDown", MouseButtons.Left, 300, 300);
		Ui.Mouse(panel, "OnMouseMove", MouseButtons.Left, 200, 250);
		Assert.Equal(new Point(-100, -50), panel.AutoScrollPosition);
		Ui.Mouse(panel, "OnMouseUp", MouseButtons.Left, 200, 250);
	}

	[Fact]
	public void AboutAndContents_ShowTheirWindows()
	{
		var captions = new List<string>();
		// The timer stops once its queue is empty, so each dialog needs its own Answer call made
		// before the click that opens it.
		Ui.Answer(Ui.Caption(captions));
		Ui.Click(app, "menuItemAbout_Click");
		Ui.Answer(Ui.Caption(captions));
		Ui.Toolbar(app, "tlbBttAbout");
		Ui.Answer(Ui.Caption(captions));
		Ui.Click(app, "menuItemContent_Click");
		Assert.Equal(new[] { "About", "About", "Contents" }, captions);
	}

	[Theory]
	[InlineData("menuItemExit_Click")]
	[InlineData("tlbBttExit")]
	public void Exit_ClosesTheWindow(string command)
	{
		// Application.Exit closes every window and posts a quit message: the window runs on a thread
		// of its own, and the quit message that Mono leaves for the test's thread is taken off after.
		MainApp other = null;
		var thread = new Thread(() =>
		{
			other = new MainApp();
			other.Show();
			if (command.StartsWith("tlb"))
				Ui.Toolbar(other, command);
			else
				Ui.Click(other, command);
		});
		// The window needs a single-threaded apartment to run on this thread.
		thread.SetApartmentState(ApartmentState.STA);
		thread.Start();
		thread.Join();
		Application.DoEvents();
		Assert.True(other.IsDisposed);
	}
}
