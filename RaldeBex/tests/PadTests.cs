/*
 * Tests the RaldeBex pad by hosting it in a shown form and driving it as a user would, then
 * checking both the rendered pixels and the Base64 save string. Each test opens its own pad. Drag
 * reaches the pad's mouse handlers by invoking Control's protected On* methods through reflection.
 * Toolbar items are clicked by name. Pixel renders the whole control, so a check sees what a
 * repaint produces.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using RaldeBex;
using Xunit;

public class PadTests
{
    static readonly int Black = Color.Black.ToArgb(), Red = Color.Red.ToArgb(), Navy = Color.Navy.ToArgb(), Green = Color.Green.ToArgb();

    /// <summary>
    /// Show followed by DoEvents lets the form create its handles and handle pending messages
    /// before a test draws. A pad built earlier can be passed in, as the early-load test does.
    /// </summary>
    static UserControl1 Open(UserControl1 pad = null)
    {
        pad = pad ?? new UserControl1();
        var form = new Form();
        form.Controls.Add(pad);
        form.Show();
        Application.DoEvents();
        return pad;
    }

    /// <summary>
    /// The On* mouse methods are protected in Control, so reflection raises them, always with the
    /// left button and a click count of one.
    /// </summary>
    static void Mouse(Control pad, string on, int x, int y) =>
        typeof(Control).GetMethod(on, BindingFlags.NonPublic | BindingFlags.Instance)
            .Invoke(pad, new object[] { new MouseEventArgs(MouseButtons.Left, 1, x, y, 0) });

    /// <summary>
    /// The midpoint move gives each stroke a point in its middle. For (20,100) to (120,100) the
    /// points are (20,100), (70,100) and (120,100), so pixel (70,100), which later tests check,
    /// lies on the stroke.
    /// </summary>
    static void Drag(Control pad, int x1, int y1, int x2, int y2)
    {
        Mouse(pad, "OnMouseDown", x1, y1);
        Mouse(pad, "OnMouseMove", (x1 + x2) / 2, (y1 + y2) / 2);
        Mouse(pad, "OnMouseMove", x2, y2);
        Mouse(pad, "OnMouseUp", x2, y2);
    }

    /// <summary>
    /// Assumes the toolbar is the pad's first child control.
    /// </summary>
    static void Click(Control pad, string item) => ((ToolStrip)pad.Controls[0]).Items[item].PerformClick();

    /// <summary>
    /// DrawToBitmap renders the control into an offscreen bitmap, so a colour read here comes from
    /// painting rather than from what reached the screen.
    /// </summary>
    static int Pixel(Control pad, int x, int y)
    {
        using (var shown = new Bitmap(pad.Width, pad.Height))
        {
            pad.DrawToBitmap(shown, new Rectangle(Point.Empty, pad.Size));
            return shown.GetPixel(x, y).ToArgb();
        }
    }

    [Fact]
    public void Opens_WithItsToolbar_AndABlackPen()
    {
        var pad = Open();
        var items = ((ToolStrip)pad.Controls[0]).Items;
        foreach (var name in new[] { "btnBlack", "btnRed", "btnBlue", "btnGreen", "btnEraser", "btnClean" })
            Assert.NotNull(items[name]);
        Assert.Equal("Black", pad.CurrentColor);
    }

    [Fact]
    public void Drag_LeavesAShownStroke_SavedAsGif()
    {
        var pad = Open();
        Drag(pad, 20, 100, 120, 100);
        Assert.Equal(Black, Pixel(pad, 70, 100));
        using (var saved = Image.FromStream(new MemoryStream(Convert.FromBase64String(pad.GetInkData_64()))))
            Assert.Equal(ImageFormat.Gif, saved.RawFormat);
    }

    [Fact]
    public void GetInkData_64_IsEmptyOnAnUntouchedPad() => Assert.Equal("empty", Open().GetInkData_64());

    [Fact]
    public void ColourButtons_SetThePen_AndLeaveTheEraser()
    {
        var pad = Open();
        Click(pad, "btnBlue");
        Assert.Equal("Navy", pad.CurrentColor);
        Drag(pad, 20, 60, 120, 60);
        Click(pad, "btnEraser");
        Click(pad, "btnRed");
        Drag(pad, 20, 100, 120, 100);
        Assert.Equal("Red", pad.CurrentColor);
        // The navy stroke keeps its colour after the switch to red. The red pixel at y=100 shows
        // that a colour button ends eraser mode, because the second drag inks instead of erasing.
        Assert.Equal(Navy, Pixel(pad, 70, 60));
        Assert.Equal(Red, Pixel(pad, 70, 100));
    }

    [Fact]
    public void Eraser_RemovesTheTouchedStroke_AndLeavesTheOther()
    {
        var pad = Open();
        Drag(pad, 20, 60, 120, 60);
        Drag(pad, 20, 100, 120, 100);
        Click(pad, "btnEraser");
        // The vertical eraser drag crosses the y=60 stroke at x=70 but stays 30 pixels from the
        // y=100 stroke.
        Drag(pad, 70, 50, 70, 70);
        Assert.Equal(pad.BackColor.ToArgb(), Pixel(pad, 70, 60));
        Assert.Equal(Black, Pixel(pad, 70, 100));
    }

    [Fact]
    public void CleanAll_RemovesEveryStroke()
    {
        var pad = Open();
        Drag(pad, 20, 60, 120, 60);
        Drag(pad, 20, 100, 120, 100);
        Click(pad, "btnClean");
        Assert.Equal("empty", pad.GetInkData_64());
        Assert.Equal(pad.BackColor.ToArgb(), Pixel(pad, 70, 100));
    }

    [Fact]
    public void LoadInkData_64_ReplacesTheDrawing_KeepingEachStrokesColour()
    {
        var from = Open();
        Click(from, "btnRed");
        Drag(from, 20, 60, 120, 60);
        Click(from, "btnGreen");
        Drag(from, 20, 100, 120, 100);
        var to = Open();
        Drag(to, 20, 140, 120, 140);
        // The target's own stroke at y=140 must disappear, so loading replaces the drawing rather
        // than adding to it.
        to.LoadInkData_64(from.GetInkData_64());
        Assert.Equal(Red, Pixel(to, 70, 60));
        Assert.Equal(Green, Pixel(to, 70, 100));
        Assert.Equal(to.BackColor.ToArgb(), Pixel(to, 70, 140));
        // A pad loaded before it is first shown keeps that drawing once shown.
        var early = new UserControl1();
        early.LoadInkData_64(from.GetInkData_64());
        Open(early);
        Assert.Equal(Red, Pixel(early, 70, 60));
        Assert.Equal(from.GetInkData_64(), early.GetInkData_64());
    }

    [Fact]
    public void LoadInkData_64_ThrowsOnTextThatIsNotBase64_AndKeepsTheDrawing()
    {
        var pad = Open();
        Drag(pad, 20, 100, 120, 100);
        string before = pad.GetInkData_64();
        // Invalid Base64 fails before any ink is touched, so the saved string stays the same.
        Assert.Throws<FormatException>(() => pad.LoadInkData_64("not base64!"));
        Assert.Equal(before, pad.GetInkData_64());
    }
}
