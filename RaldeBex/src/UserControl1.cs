/*
 * Lets the user draw ink over this control's surface through a Microsoft.Ink InkOverlay, with a
 * toolbar for four pen colours, an eraser and a button that deletes every stroke. GetInkData_64
 * saves the strokes in the Gif persistence format and returns them as base64, and LoadInkData_64
 * turns such a string back into strokes on a new overlay. The overlay is made either in Load or by
 * LoadInkData_64. The toolbar handlers and CurrentColor expect it to exist already.
 */
using Microsoft.Ink;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace RaldeBex
{
    public class UserControl1 : UserControl
    {
        /// <summary>
        /// Null until UserControl1_Load or LoadInkData_64 creates it, and LoadInkData_64 swaps it
        /// for a new instance.
        /// </summary>
        private InkOverlay inkO;
        private ToolStrip toolStrip1;
        private ToolStripButton btnBlack;
        private ToolStripButton btnRed;
        private ToolStripButton btnBlue;
        private ToolStripButton btnGreen;
        private ToolStripSeparator toolStripSeparator1;
        private ToolStripButton btnEraser;
        private ToolStripButton btnClean;
        private IContainer components = null;
        
        public UserControl1()
        {
            InitializeComponent();
        }

        public string GetInkData_64()
        {
            // With no strokes the literal "empty" is returned instead of base64, so callers must
            // tell the two apart.
            if (inkO.Ink.Strokes.Count == 0)
                return "empty";

            // Uncompressed Gif-format bytes, which LoadInkData_64 reads back through Ink.Load
            // after decoding the base64.
            var data = inkO.Ink.Save(PersistenceFormat.Gif, CompressionMode.NoCompression);
            return Convert.ToBase64String(data);
        }

        /// <summary>
        /// Ink.Load fills an empty Ink object, so a fresh overlay replaces the old one before the
        /// saved strokes are read in.
        /// </summary>
        public void LoadInkData_64(string inkData)
        {
            //Convert Base64 Encoded string to Byte Array.
            byte[] imageBytes = Convert.FromBase64String(inkData);

            // Disposing the old overlay first means only one overlay stays attached to this
            // control.
            if (inkO != null)
            {
                inkO.Dispose();
            }
            inkO = new InkOverlay(this);
            inkO.Enabled = true;

            inkO.Ink.Load(imageBytes);
            // Repaint so the loaded strokes appear at once.
            this.Invalidate();
        }

        public string CurrentColor
        {
            // The buttons use named colours, so this reads "Black", "Red", "Navy" or "Green" after
            // a colour is picked.
            get { return inkO.DefaultDrawingAttributes.Color.Name; }
        }

        protected override void Dispose(bool disposing)
        {
            if ((disposing) && (components != null))
            {
                components.Dispose();
            }
            // The overlay is not in components, so it is disposed here on its own.
            if ((disposing) && (inkO != null))
            {
                inkO.Dispose();
            }
            base.Dispose(disposing);
        }

        private void UserControl1_Load(object sender, EventArgs e)
        {
            // A LoadInkData_64 call before the first Load has already made the overlay and its ink.
            if (inkO != null)
                return;
            inkO = new InkOverlay(this);
            inkO.Enabled = true;
        }

        private void btnColor_Click(object sender, EventArgs e)
        {
            // All four colour buttons share this handler, and the pen takes the clicked button's
            // BackColor.
            ToolStripButton tsi = (ToolStripButton)sender;
            inkO.DefaultDrawingAttributes.Color = tsi.BackColor;
            // Setting the pen colour also leaves eraser mode.
            inkO.EditingMode = InkOverlayEditingMode.Ink;
        }

        private void btnEraser_Click(object sender, EventArgs e)
        {
            // Pen input now erases instead of drawing, until a colour button sets Ink mode again.
            inkO.EditingMode = InkOverlayEditingMode.Delete;
        }

        private void btnClean_Click(object sender, EventArgs e)
        {
            inkO.Ink.DeleteStrokes();
            // Repaint so the deleted strokes leave the screen.
            this.Invalidate();
        }

        /// <summary>
        /// The colour buttons use DisplayStyle None, so they show only their BackColor. They share
        /// btnColor_Click, while Eraser and Clean All show text.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(UserControl1));
            this.toolStrip1 = new ToolStrip();
            this.btnBlack = new ToolStripButton();
            this.btnRed = new ToolStripButton();
            this.btnBlue = new ToolStripButton();
            this.btnGreen = new ToolStripButton();
            this.toolStripSeparator1 = new ToolStripSeparator();
            this.btnEraser = new ToolStripButton();
            this.btnClean = new ToolStripButton();
            this.toolStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // toolStrip1
            // 
            this.toolStrip1.Items.AddRange(new ToolStripItem[] {
                this.btnBlack,
                this.btnRed,
                this.btnBlue,
                this.btnGreen,
                this.toolStripSeparator1,
                this.btnEraser,
                this.btnClean});
            this.toolStrip1.Location = new Point(0, 0);
            this.toolStrip1.Name = "toolStrip1";
            this.toolStrip1.Size = new Size(353, 25);
            this.toolStrip1.TabIndex = 0;
            this.toolStrip1.Text = "toolStrip1";
            // 
            // btnBlack
            // 
            this.btnBlack.BackColor = Color.Black;
            this.btnBlack.DisplayStyle = ToolStripItemDisplayStyle.None;
            this.btnBlack.Image = (Image)resources.GetObject("btnBlack.Image");
            this.btnBlack.ImageTransparentColor = Color.Magenta;
            this.btnBlack.Name = "btnBlack";
            this.btnBlack.Size = new Size(23, 22);
            this.btnBlack.Text = "toolStripButton1";
            this.btnBlack.Click += new EventHandler(this.btnColor_Click);
            // 
            // btnRed
            // 
            this.btnRed.BackColor = Color.Red;
            this.btnRed.DisplayStyle = ToolStripItemDisplayStyle.None;
            this.btnRed.Image = (Image)resources.GetObject("btnRed.Image");
            this.btnRed.ImageTransparentColor = Color.Magenta;
            this.btnRed.Name = "btnRed";
            this.btnRed.Size = new Size(23, 22);
            this.btnRed.Text = "toolStripButton2";
            this.btnRed.Click += new EventHandler(this.btnColor_Click);
            // 
            // btnBlue
            // 
            this.btnBlue.BackColor = Color.Navy;
            this.btnBlue.DisplayStyle = ToolStripItemDisplayStyle.None;
            this.btnBlue.Image = (Image)resources.GetObject("btnBlue.Image");
            this.btnBlue.ImageTransparentColor = Color.Magenta;
            this.btnBlue.Name = "btnBlue";
            this.btnBlue.Size = new Size(23, 22);
            this.btnBlue.Text = "toolStripButton3";
            this.btnBlue.Click += new EventHandler(this.btnColor_Click);
            // 
            // btnGreen
            // 
            this.btnGreen.BackColor = Color.Green;
            this.btnGreen.DisplayStyle = ToolStripItemDisplayStyle.None;
            this.btnGreen.Image = (Image)resources.GetObject("btnGreen.Image");
            this.btnGreen.ImageTransparentColor = Color.Magenta;
            this.btnGreen.Name = "btnGreen";
            this.btnGreen.Size = new Size(23, 22);
            this.btnGreen.Text = "toolStripButton4";
            this.btnGreen.Click += new EventHandler(this.btnColor_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new Size(6, 25);
            // 
            // btnEraser
            // 
            this.btnEraser.DisplayStyle = ToolStripItemDisplayStyle.Text;
            this.btnEraser.Image = (Image)resources.GetObject("btnEraser.Image");
            this.btnEraser.ImageTransparentColor = Color.Magenta;
            this.btnEraser.Name = "btnEraser";
            this.btnEraser.Size = new Size(42, 22);
            this.btnEraser.Text = "Eraser";
            this.btnEraser.Click += new EventHandler(this.btnEraser_Click);
            // 
            // btnClean
            // 
            this.btnClean.DisplayStyle = ToolStripItemDisplayStyle.Text;
            this.btnClean.Image = (Image)resources.GetObject("btnClean.Image");
            this.btnClean.ImageTransparentColor = Color.Magenta;
            this.btnClean.Name = "btnClean";
            this.btnClean.Size = new Size(52, 22);
            this.btnClean.Text = "Clean All";
            this.btnClean.Click += new EventHandler(this.btnClean_Click);
            // 
            // UserControl1
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.BackgroundImageLayout = ImageLayout.None;
            this.BorderStyle = BorderStyle.FixedSingle;
            this.Controls.Add(this.toolStrip1);
            this.Name = "UserControl1";
            this.Size = new Size(353, 298);
            this.Load += new EventHandler(this.UserControl1_Load);
            this.toolStrip1.ResumeLayout(false);
            this.toolStrip1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
