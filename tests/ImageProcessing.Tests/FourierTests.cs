/*
 * The forward and backward transform handlers are checked on small gray pictures. The forward
 * result is expected to be a spectrum with its zero frequency moved to the middle, at (width / 2,
 * height / 2), and with sides padded up to powers of two. Running backward after forward must
 * bring the original picture back, at its own size, to within one gray level. The Hough item of
 * the transform band must answer with an Info message.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using UtilityLibrary.WinControls;
using Xunit;

public class FourierTests : AppTest
{
	static Bitmap Varied(int width, int height)
	{
		// Gray (x * 37 + y * 91) % 256 keeps the picture uneven, so the round trip has detail to
		// get right.
		return Ui.Gray(Enumerable.Range(0, height).Select(y => Enumerable.Range(0, width).Select(x => (x * 37 + y * 91) % 256).ToArray()).ToArray());
	}

	void AssertSameGray(Bitmap expected)
	{
		Assert.Equal(expected.Size, Bmp.Size);
		for (int y = 0; y < expected.Height; y++)
			for (int x = 0; x < expected.Width; x++)
				Assert.InRange(Bmp.GetPixel(x, y).G - expected.GetPixel(x, y).G, -1, 1);
	}

	[Fact]
	public void Forward_OfAFlatPicture_LightsOnlyTheMiddle()
	{
		Open(Ui.Gray(Enumerable.Repeat(new[] { 100, 100, 100, 100 }, 4).ToArray()));
		Ui.Click(app, "menuItemFFT_Click");
		Assert.Equal(new Size(4, 4), Bmp.Size);
		for (int y = 0; y < 4; y++)
			for (int x = 0; x < 4; x++)
				Assert.Equal(x == 2 && y == 2 ? 255 : 0, Bmp.GetPixel(x, y).G);
		Assert.StartsWith("Width=4 Height=4", Ui.Get<StatusBarPanel>(app, "statusBarPanelInfo").Text);
	}

	[Fact]
	public void BackwardAfterForward_BringsThePictureBack()
	{
		Open(Varied(4, 4));
		Ui.Click(app, "menuItemFFT_Click");
		Ui.Click(app, "menuItemIFFT_Click");
		AssertSameGray(Varied(4, 4));
	}

	[Fact]
	public void Backward_WithoutForward_TransformsThePicture()
	{
		// A lone middle point is the spectrum of a flat picture: 255 / 16.
		Open(Ui.Gray(new[] { 0, 0, 0, 0 }, new[] { 0, 0, 0, 0 }, new[] { 0, 0, 255, 0 }, new[] { 0, 0, 0, 0 }));
		// The lone point gives 255 / 16, about 15.9, which the one-level tolerance accepts as 16.
		Ui.Click(app, "menuItemIFFT_Click");
		AssertSameGray(Ui.Gray(Enumerable.Repeat(new[] { 16, 16, 16, 16 }, 4).ToArray()));
	}

	[Fact]
	public void Forward_PadsSidesToPowersOfTwo()
	{
		Open(Varied(5, 3));
		Ui.Click(app, "menuItemFFT_Click");
		// Width 5 becomes 8 and height 3 becomes 4.
		Assert.Equal(new Size(8, 4), Bmp.Size);
		Ui.Click(app, "menuItemIFFT_Click");
		AssertSameGray(Varied(5, 3));
	}

	[Fact]
	public void Hough_IsNotImplementedYet()
	{
		var captions = new List<string>();
		var band = Ui.Get<OutlookBarBand>(app, "BandTransform");
		Ui.Answer(Ui.Caption(captions));
		// The handler is called directly with the band's third item, leaving the bar's click
		// geometry out of it.
		Ui.Call(app, "outlookBar_ItemClicked", band, band.Items[2]);
		Assert.Equal(new[] { "Info" }, captions);
	}
}
