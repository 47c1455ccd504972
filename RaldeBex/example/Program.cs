// Example host: a form holding the pad, with a box and two buttons for its Base64 save and load.
using System;
using System.Drawing;
using System.Windows.Forms;

static class Program
{
    static void Main()
    {
        var pad = new RaldeBex.UserControl1 { Dock = DockStyle.Fill };
        var box = new TextBox { Dock = DockStyle.Bottom };
        var save = new Button { Text = "GetInkData_64", Dock = DockStyle.Bottom };
        var load = new Button { Text = "LoadInkData_64", Dock = DockStyle.Bottom };
        var info = new Label { Dock = DockStyle.Bottom };
        save.Click += (s, e) => { box.Text = pad.GetInkData_64(); info.Text = pad.CurrentColor; };
        load.Click += (s, e) =>
        {
            try { pad.LoadInkData_64(box.Text); }
            catch (Exception ex) { info.Text = ex.Message; }
        };
        var form = new Form { Text = "RaldeBex", ClientSize = new Size(400, 360) };
        form.Controls.AddRange(new Control[] { pad, box, save, load, info });
        Application.Run(form);
    }
}
