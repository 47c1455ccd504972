// Stand-in for Microsoft's Tablet PC ink library (Microsoft.Ink), which is Windows-only and served by
// no registry here. It holds only the members that the two UserControl1 pads call.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;

namespace Microsoft.Ink
{
    public enum InkOverlayEditingMode { Ink, Delete }

    /// <summary>
    /// Microsoft.Ink's PersistenceFormat also names InkSerializedFormat, Base64InkSerializedFormat
    /// and Base64Gif, while this stub has only Gif.
    /// </summary>
    public enum PersistenceFormat { Gif }

    /// <summary>
    /// Microsoft.Ink's CompressionMode also has Default and Maximum, while this stub has only
    /// NoCompression.
    /// </summary>
    public enum CompressionMode { NoCompression }

    public class DrawingAttributes
    {
        public Color Color { get; set; } = Color.Black;
    }

    internal class Stroke
    {
        public Color Color;
        public List<Point> Points = new List<Point>();

        public void Draw(Graphics g)
        {
            using (var pen = new Pen(Color, 2))
            {
                if (Points.Count > 1)
                    g.DrawLines(pen, Points.ToArray());
                else
                    g.FillRectangle(pen.Brush, Points[0].X, Points[0].Y, 2, 2);
            }
        }

        public bool PassesNear(Point p, double radius)
        {
            for (int i = 0; i < Points.Count; i++)
            {
                Point a = Points[i], b = Points[Math.Min(i + 1, Points.Count - 1)];
                double dx = b.X - a.X, dy = b.Y - a.Y, len = dx * dx + dy * dy;
                double t = len == 0 ? 0 : Math.Max(0, Math.Min(1, ((p.X - a.X) * dx + (p.Y - a.Y) * dy) / len));
                double ex = a.X + t * dx - p.X, ey = a.Y + t * dy - p.Y;
                if (ex * ex + ey * ey <= radius * radius)
                    return true;
            }
            return false;
        }
    }

    public class Strokes
    {
        internal readonly List<Stroke> List = new List<Stroke>();

        public int Count => List.Count;
    }

    public class Ink
    {
        // Ends the saved bytes, after the GIF's trailer and the stroke data and its length.
        private static readonly byte[] Mark = Encoding.ASCII.GetBytes("INKSTROKES");

        public Strokes Strokes { get; } = new Strokes();

        public void DeleteStrokes() => Strokes.List.Clear();

        internal void Draw(Graphics g)
        {
            foreach (Stroke s in Strokes.List)
                s.Draw(g);
        }

        /// <summary>
        /// Both arguments are ignored here: the output is always a GIF followed by this stub's own
        /// stroke block, length and marker, whatever format is asked for.
        /// </summary>
        public byte[] Save(PersistenceFormat format, CompressionMode compression)
        {
            var all = Strokes.List.SelectMany(s => s.Points).ToList();
            var output = new MemoryStream();
            using (var image = new Bitmap(all.Max(p => p.X) + 3, all.Max(p => p.Y) + 3))
            {
                using (Graphics g = Graphics.FromImage(image))
                {
                    g.Clear(Color.White);
                    Draw(g);
                }
                image.Save(output, ImageFormat.Gif);
            }
            var data = new MemoryStream();
            var writer = new BinaryWriter(data);
            writer.Write(Strokes.List.Count);
            foreach (Stroke s in Strokes.List)
            {
                writer.Write(s.Color.ToArgb());
                writer.Write(s.Points.Count);
                foreach (Point p in s.Points)
                {
                    writer.Write(p.X);
                    writer.Write(p.Y);
                }
            }
            writer.Write((int)data.Length);
            writer.Write(Mark);
            data.WriteTo(output);
            return output.ToArray();
        }

        public void Load(byte[] data)
        {
            int end = data.Length - Mark.Length;
            if (end < 4 || !data.Skip(end).SequenceEqual(Mark))
                throw new ArgumentException("The data holds no ink.", nameof(data));
            int length = BitConverter.ToInt32(data, end - 4);
            var reader = new BinaryReader(new MemoryStream(data, end - 4 - length, length));
            for (int n = reader.ReadInt32(); n > 0; n--)
            {
                var stroke = new Stroke { Color = Color.FromArgb(reader.ReadInt32()) };
                for (int k = reader.ReadInt32(); k > 0; k--)
                    stroke.Points.Add(new Point(reader.ReadInt32(), reader.ReadInt32()));
                Strokes.List.Add(stroke);
            }
        }
    }

    public class InkOverlay : IDisposable
    {
        private const double EraserRadius = 4;
        private readonly Control control;
        private Stroke current;

        public InkOverlay(Control attachedControl)
        {
            control = attachedControl;
            control.MouseDown += OnMouseDown;
            control.MouseMove += OnMouseMove;
            control.MouseUp += OnMouseUp;
            control.Paint += OnPaint;
        }

        public bool Enabled { get; set; }

        public InkOverlayEditingMode EditingMode { get; set; }

        public DrawingAttributes DefaultDrawingAttributes { get; } = new DrawingAttributes();

        public Ink Ink { get; } = new Ink();

        private void OnMouseDown(object sender, MouseEventArgs e)
        {
            if (!Enabled || e.Button != MouseButtons.Left)
                return;
            if (EditingMode == InkOverlayEditingMode.Delete)
            {
                Erase(e.Location);
                return;
            }
            current = new Stroke { Color = DefaultDrawingAttributes.Color };
            Ink.Strokes.List.Add(current);
            AddPoint(e.Location);
        }

        private void OnMouseMove(object sender, MouseEventArgs e)
        {
            if (!Enabled || e.Button != MouseButtons.Left)
                return;
            if (EditingMode == InkOverlayEditingMode.Delete)
                Erase(e.Location);
            else if (current != null)
                AddPoint(e.Location);
        }

        private void OnMouseUp(object sender, MouseEventArgs e) => current = null;

        private void OnPaint(object sender, PaintEventArgs e) => Ink.Draw(e.Graphics);

        private void AddPoint(Point p)
        {
            current.Points.Add(p);
            using (Graphics g = control.CreateGraphics())
                current.Draw(g);
        }

        private void Erase(Point p)
        {
            if (Ink.Strokes.List.RemoveAll(s => s.PassesNear(p, EraserRadius)) > 0)
                control.Invalidate();
        }

        public void Dispose()
        {
            control.MouseDown -= OnMouseDown;
            control.MouseMove -= OnMouseMove;
            control.MouseUp -= OnMouseUp;
            control.Paint -= OnPaint;
            current = null;
        }
    }
}
