using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using ImageProcessing;

/// <summary>
/// Drives a real MainApp as a user would: its handlers and fields by name, its modal dialogs
/// answered by a timer of the test's own thread, which runs inside the dialog's modal loop.
/// </summary>
static class Ui
{
	const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance;

	public static object Call(object target, string method, params object[] args)
	{
		return target.GetType().GetMethod(method, Any).Invoke(target, args);
	}

	public static T Get<T>(object target, string field)
	{
		return (T)target.GetType().GetField(field, Any).GetValue(target);
	}

	public static void Click(MainApp app, string handler)
	{
		Call(app, handler, app, EventArgs.Empty);
	}

	public static void Toolbar(MainApp app, string button)
	{
		Call(app, "toolBar_ButtonClick", app, new ToolBarButtonClickEventArgs(Get<ToolBarButton>(app, button)));
	}

	/// <summary>Raises a mouse event of a control the way Windows Forms does, through its On method.</summary>
	public static void Mouse(Control control, string on, MouseButtons button, int x, int y)
	{
		typeof(Control).GetMethod(on, Any).Invoke(control, new object[] { new MouseEventArgs(button, 1, x, y, 0) });
	}

	public static void Answer(params Action<Form>[] actions)
	{
		var queue = new Queue<Action<Form>>(actions);
		var timer = new Timer { Interval = 100 };
		Form last = null;
		timer.Tick += (s, e) =>
		{
			Form top = Application.OpenForms[Application.OpenForms.Count - 1];
			if (top == last || !top.Modal)
				return;
			last = top;
			if (queue.Count == 1)
				timer.Stop();
			queue.Dequeue()(top);
		};
		timer.Start();
	}

	public static IEnumerable<Control> All(Control parent)
	{
		return parent.Controls.Cast<Control>().SelectMany(c => new[] { c }.Concat(All(c)));
	}

	public static Action<Form> Press(string text)
	{
		return dialog => All(dialog).OfType<Button>().First(b => b.Text.Replace("&", "") == text).PerformClick();
	}

	/// <summary>Sets the named NumericUpDown controls of a dialog, then presses OK.</summary>
	public static Action<Form> Values(params object[] nameValue)
	{
		return dialog =>
		{
			for (int i = 0; i < nameValue.Length; i += 2)
				All(dialog).OfType<NumericUpDown>().First(c => c.Name == (string)nameValue[i]).Value = (int)nameValue[i + 1];
			Press("OK")(dialog);
		};
	}

	/// <summary>Types the name into a file dialog and presses Open or Save.</summary>
	public static Action<Form> Choose(string fileName)
	{
		return dialog =>
		{
			dialog.Controls.OfType<ComboBox>().First(c => c.DropDownStyle == ComboBoxStyle.DropDown).Text = fileName;
			dialog.Controls.OfType<Button>().First(b => b.Text == "Open" || b.Text == "Save").PerformClick();
		};
	}

	/// <summary>Keeps the caption of a message box and closes it.</summary>
	public static Action<Form> Caption(List<string> captions)
	{
		return dialog =>
		{
			captions.Add(dialog.Text);
			dialog.Controls.OfType<Button>().First().PerformClick();
		};
	}

	/// <summary>A gray picture whose pixel (x, y) is rows[y][x].</summary>
	public static Bitmap Gray(params int[][] rows)
	{
		var bmp = new Bitmap(rows[0].Length, rows.Length);
		for (int y = 0; y < rows.Length; y++)
			for (int x = 0; x < rows[y].Length; x++)
				bmp.SetPixel(x, y, Color.FromArgb(rows[y][x], rows[y][x], rows[y][x]));
		return bmp;
	}
}

/// <summary>
/// A shown MainApp for each test, with a folder for its pictures.
/// </summary>
public abstract class AppTest : IDisposable
{
	protected readonly MainApp app = new MainApp();
	protected readonly string folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());

	protected AppTest()
	{
		Directory.CreateDirectory(folder);
		// Mono's file dialog opens on the desktop folder and stops on a message where it is missing.
		Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop));
		app.Show();
	}

	public void Dispose()
	{
		app.Dispose();
		Directory.Delete(folder, true);
	}

	protected Bitmap Bmp
	{
		get { return Ui.Get<Bitmap>(app, "bmp"); }
	}

	/// <summary>Saves the picture and opens it through File > Open.</summary>
	protected void Open(Bitmap picture)
	{
		string fileName = Path.Combine(folder, Path.GetRandomFileName() + ".bmp");
		picture.Save(fileName, System.Drawing.Imaging.ImageFormat.Bmp);
		Ui.Answer(Ui.Choose(fileName));
		Ui.Click(app, "menuItemOpen_Click");
	}
}
