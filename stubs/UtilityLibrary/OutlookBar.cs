// Stand-in for the outside control library UtilityLibrary.WinControls: a small outlook bar written
// from the calls of ImageProcessing.MainApp alone, with only the members it uses.
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace UtilityLibrary.WinControls
{
	public enum BorderType
	{
		Flat
	}

	public enum IconView
	{
		Small
	}

	public delegate void OutlookBarItemClickedHandler(OutlookBarBand band, OutlookBarItem item);

	public class OutlookBarItem
	{
		public string Text;
		public int ImageIndex;

		public OutlookBarItem(string text, int imageIndex)
		{
			Text = text;
			ImageIndex = imageIndex;
		}
	}

	/// <summary>
	/// A band holds the items shown under its header while it is the open one. It is not placed as a
	/// child control: the bar draws it.
	/// </summary>
	public class OutlookBarBand : Control
	{
		public List<OutlookBarItem> Items = new List<OutlookBarItem>();
		public Color Background = SystemColors.Window;
		public Color TextColor = SystemColors.ControlText;
		public IconView IconView;
		public ImageList LargeImageList;
		public ImageList SmallImageList;
	}

	/// <summary>
	/// One header per band, stacked from the top down to the open band and from the bottom up after
	/// it; the open band's items fill the space between. A click on a header opens its band, a click
	/// on an item raises ItemClicked.
	/// </summary>
	public class OutlookBar : Control
	{
		const int HeaderHeight = 24;

		public List<OutlookBarBand> Bands = new List<OutlookBarBand>();
		public event OutlookBarItemClickedHandler ItemClicked;

		public int AnimationSpeed;
		public Bitmap BackgroundBitmap;
		public BorderType BorderType;
		public bool FlatArrowButtons;
		public Color LeftTopColor;
		public Color RightBottomColor;

		int selected;

		public OutlookBar()
		{
			SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
		}

		Rectangle HeaderBounds(int index)
		{
			int top = index <= selected ? index * HeaderHeight : Height - (Bands.Count - index) * HeaderHeight;
			return new Rectangle(0, top, Width, HeaderHeight);
		}

		ImageList Images(OutlookBarBand band)
		{
			return band.SmallImageList != null ? band.SmallImageList : band.LargeImageList;
		}

		Rectangle ItemBounds(int index)
		{
			OutlookBarBand band = Bands[selected];
			int rowHeight = Font.Height + 8;
			if (Images(band) != null)
				rowHeight = System.Math.Max(rowHeight, Images(band).ImageSize.Height + 8);
			return new Rectangle(0, (selected + 1) * HeaderHeight + index * rowHeight, Width, rowHeight);
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			Graphics g = e.Graphics;
			g.Clear(SystemColors.Control);
			if (Bands.Count == 0)
				return;

			OutlookBarBand band = Bands[selected];
			int top = (selected + 1) * HeaderHeight;
			using (Brush back = new SolidBrush(band.Background))
				g.FillRectangle(back, 0, top, Width, Height - Bands.Count * HeaderHeight);

			ImageList images = Images(band);
			using (Brush text = new SolidBrush(band.TextColor))
			{
				for (int i = 0; i < band.Items.Count; i++)
				{
					Rectangle r = ItemBounds(i);
					int left = 8;
					if (images != null && band.Items[i].ImageIndex >= 0 && band.Items[i].ImageIndex < images.Images.Count)
					{
						images.Draw(g, left, r.Top + 4, band.Items[i].ImageIndex);
						left += images.ImageSize.Width + 6;
					}
					g.DrawString(band.Items[i].Text, Font, text, new RectangleF(left, r.Top, Width - left, r.Height), new StringFormat { LineAlignment = StringAlignment.Center });
				}
			}

			for (int i = 0; i < Bands.Count; i++)
			{
				Rectangle r = HeaderBounds(i);
				ControlPaint.DrawButton(g, r, ButtonState.Normal);
				TextRenderer.DrawText(g, Bands[i].Text, Font, r, SystemColors.ControlText);
			}
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			base.OnMouseUp(e);
			for (int i = 0; i < Bands.Count; i++)
			{
				if (HeaderBounds(i).Contains(e.Location))
				{
					selected = i;
					Invalidate();
					return;
				}
			}

			if (Bands.Count == 0)
				return;
			OutlookBarBand band = Bands[selected];
			for (int i = 0; i < band.Items.Count; i++)
			{
				if (ItemBounds(i).Contains(e.Location) && ItemClicked != null)
					ItemClicked(band, band.Items[i]);
			}
		}
	}
}
