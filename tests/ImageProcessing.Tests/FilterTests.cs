/*
 * Each filter handler of MainApp runs on a tiny gray picture opened through File > Open, and the
 * test compares the resulting pixels with values worked out by hand. The mask filters are expected
 * to change only the inner pixel and leave the one-pixel border as it was. Filters that ask for
 * values get their answers from Ui.Answer, queued before the click, because the handler waits
 * inside its modal dialog.
 */
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using UtilityLibrary.WinControls;
using Xunit;

public class FilterTests : AppTest
{
	/// <summary>A 3x3 picture of 10 with 30 in the middle, the only pixel inside the border.</summary>
	static Bitmap Spike()
	{
		return Ui.Gray(new[] { 10, 10, 10 }, new[] { 10, 30, 10 }, new[] { 10, 10, 10 });
	}

	static Bitmap Ramp()
	{
		return Ui.Gray(new[] { 10, 20, 30 }, new[] { 40, 50, 60 }, new[] { 70, 80, 90 });
	}

	/// <summary>
	/// The edge detectors run on Ramp, since their gradients on Spike cancel out; 252 and 189 match
	/// the square root of the summed squared gradients with the fraction dropped (about 252.98 and
	/// 189.74), not the sum of the two.
	/// </summary>
	[Theory]
	[InlineData("menuItemMean_Click", false, 12)]          // 110 / 9
	[InlineData("menuItemMedian_Click", false, 10)]        // the spike is removed
	[InlineData("menuItemGaussian_Click", false, 15)]      // (40 + 80 + 120) / 16
	[InlineData("menuItemLap4_Click", false, 80)]          // 4 * 30 - 40
	[InlineData("menuItemLap8_Click", false, 160)]         // 8 * 30 - 80
	[InlineData("menuItemLOG4_Click", false, 20)]          // Gaussian 15, then 4 * 15 - 40
	[InlineData("menuItemLOG8_Click", false, 40)]          // Gaussian 15, then 8 * 15 - 80
	[InlineData("menuItemSobel_Click", true, 252)]         // gradients 80 and 240
	[InlineData("menuItemPrewitt_Click", true, 189)]       // gradients 60 and 180
	[InlineData("cntxtmenuItemSharpen_Click", false, 110)] // 5 * 30 - 40
	[InlineData("cntxtmenuItemMeanRemove_Click", false, 190)] // 9 * 30 - 80
	[InlineData("cntxtmenuItemEmboss_Click", false, 207)]  // 4 * 30 - 40 + 127
	public void MaskFilter_SetsTheMiddleAndKeepsTheBorder(string handler, bool ramp, int middle)
	{
		Open(ramp ? Ramp() : Spike());
		Ui.Click(app, handler);
		Assert.Equal(Color.FromArgb(middle, middle, middle), Bmp.GetPixel(1, 1));
		Assert.Equal(10, Bmp.GetPixel(0, 0).G);
		// The far corner is 90 on Ramp and 10 on Spike, so it must be unchanged from whichever
		// picture was opened.
		Assert.Equal(ramp ? 90 : 10, Bmp.GetPixel(2, 2).G);
	}

	[Fact]
	public void MaskFilter_ClampsAt255()
	{
		Open(Ui.Gray(new[] { 10, 10, 10 }, new[] { 10, 50, 10 }, new[] { 10, 10, 10 }));
		// 8 * 50 - 80 = 320, which is above the range and must come back as 255.
		Ui.Click(app, "menuItemLap8_Click");
		Assert.Equal(255, Bmp.GetPixel(1, 1).G);
	}

	[Fact]
	public void CustomFilter_AppliesTheMatrixOfTheDialog()
	{
		Open(Spike());
		// Only the centre and the middle-left weights are set here, with factor 2 and offset 5, so
		// the result traces to (2 * 30 - 10) / 2 + 5 = 30.
		Ui.Answer(Ui.Values("numericMidMid", 2, "numericMidLeft", -1, "numericFactor", 2, "numericOffset", 5));
		Ui.Click(app, "menuItemCustom_Click");
		// (2 * 30 - 10) / 2 + 5
		Assert.Equal(30, Bmp.GetPixel(1, 1).G);

		// A cancelled dialog must leave the picture as the previous run left it.
		Ui.Answer(Ui.Press("Cancel"));
		Ui.Click(app, "menuItemCustom_Click");
		Assert.Equal(30, Bmp.GetPixel(1, 1).G);
	}

	[Fact]
	public void Threshold_MakesWhiteFromTheLevelUp()
	{
		Open(Ui.Gray(new[] { 99, 100, 200 }));
		Ui.Answer(Ui.Values("numericUpDown", 100));
		Ui.Click(app, "cntxtmenuItemThreshold_Click");
		// Level 100 puts 99 below it and 100 and 200 at or above it.
		Assert.Equal(Color.FromArgb(0, 0, 0), Bmp.GetPixel(0, 0));
		Assert.Equal(Color.FromArgb(255, 255, 255), Bmp.GetPixel(1, 0));
		Assert.Equal(Color.FromArgb(255, 255, 255), Bmp.GetPixel(2, 0));

		Open(Ui.Gray(new[] { 99, 100, 200 }));
		Ui.Answer(Ui.Press("Cancel"));
		Ui.Click(app, "cntxtmenuItemThreshold_Click");
		Assert.Equal(99, Bmp.GetPixel(0, 0).G);

		// Typing 60 into the field must win over whatever value the dialog started with, so 59
		// goes black and 60 white.
		Open(Ui.Gray(new[] { 59, 60 }));
		Ui.Answer(dialog =>
		{
			// A key at a time over the selected default, as a user types.
			var field = Ui.All(dialog).OfType<TextBox>().First();
			field.SelectAll();
			foreach (char key in "60")
				field.SelectedText = key.ToString();
			Ui.Press("OK")(dialog);
		});
		Ui.Click(app, "cntxtmenuItemThreshold_Click");
		Assert.Equal(0, Bmp.GetPixel(0, 0).G);
		Assert.Equal(255, Bmp.GetPixel(1, 0).G);
	}

	[Fact]
	public void ColourFilters_InvertAdjustAndBrighten()
	{
		var colour = new Bitmap(1, 1);
		// Each Open below loads this picture from a fresh file, so every filter starts from (250,
		// 10, 100).
		colour.SetPixel(0, 0, Color.FromArgb(250, 10, 100));
		Open(colour);
		Ui.Click(app, "cntxtmenuItemInvert_Click");
		Assert.Equal(Color.FromArgb(5, 245, 155), Bmp.GetPixel(0, 0));

		Open(colour);
		Ui.Answer(Ui.Values("numericRed", 10, "numericGreen", -20, "numericBlue", 7));
		Ui.Click(app, "cntxtmenuItemAdjust_Click");
		// 260 is clamped to 255 and -10 to 0; blue becomes 107.
		Assert.Equal(Color.FromArgb(255, 0, 107), Bmp.GetPixel(0, 0));

		Open(colour);
		Ui.Answer(Ui.Values("numericUpDown", 50));
		Ui.Click(app, "cntxtmenuItemBright_Click");
		Assert.Equal(Color.FromArgb(255, 60, 150), Bmp.GetPixel(0, 0));
	}

	[Fact]
	public void Band_ClickRunsItsItemAndShowsTheTime()
	{
		Open(Spike());
		var bar = Ui.Get<OutlookBar>(app, "outlookBar");
		// Open the second band from its header at the bottom, then click its second item, Median.
		Ui.Mouse(bar, "OnMouseUp", MouseButtons.Left, 50, bar.Height - 3 * 24 + 5);
		// The open band's items start at 2 * 24; rows are taken as 44 pixels high, so 48 + 44 + 22
		// is the middle of the second row.
		Ui.Mouse(bar, "OnMouseUp", MouseButtons.Left, 50, 2 * 24 + 44 + 22);
		Assert.Equal(10, Bmp.GetPixel(1, 1).G);
		string time = Ui.Get<StatusBarPanel>(app, "statusBarPanelProcess").Text;
		Assert.StartsWith("Time Process: ", time);
		Assert.EndsWith("(s)", time);
	}
}
