<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl1
   Inherits System.Windows.Forms.UserControl

   'UserControl overrides dispose to clean up the component list and the ink overlay.
   <System.Diagnostics.DebuggerNonUserCode()> _
   Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing AndAlso components IsNot Nothing Then
         components.Dispose()
      End If
      If disposing AndAlso inkO IsNot Nothing Then
         inkO.Dispose()
      End If
      MyBase.Dispose(disposing)
   End Sub

   'Required by the Windows Form Designer
   Private components As System.ComponentModel.IContainer

   'NOTE: The following procedure is required by the Windows Form Designer
   'It can be modified using the Windows Form Designer.  
   'Do not modify it using the code editor.
   <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserControl1))
      Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
      Me.btnBlack = New System.Windows.Forms.ToolStripButton
      Me.btnRed = New System.Windows.Forms.ToolStripButton
      Me.btnBlue = New System.Windows.Forms.ToolStripButton
      Me.btnGreen = New System.Windows.Forms.ToolStripButton
      Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
      Me.btnEraser = New System.Windows.Forms.ToolStripButton
      Me.btnClean = New System.Windows.Forms.ToolStripButton
      Me.ToolStrip1.SuspendLayout()
      Me.SuspendLayout()
      '
      'ToolStrip1
      '
      Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnBlack, Me.btnRed, Me.btnBlue, Me.btnGreen, Me.ToolStripSeparator1, Me.btnEraser, Me.btnClean})
      Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
      Me.ToolStrip1.Name = "ToolStrip1"
      Me.ToolStrip1.Size = New System.Drawing.Size(381, 25)
      Me.ToolStrip1.TabIndex = 0
      Me.ToolStrip1.Text = "ToolStrip1"
      '
      'btnBlack
      '
      Me.btnBlack.BackColor = System.Drawing.Color.Black
      Me.btnBlack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.None
      Me.btnBlack.Image = CType(resources.GetObject("btnBlack.Image"), System.Drawing.Image)
      Me.btnBlack.ImageTransparentColor = System.Drawing.Color.Magenta
      Me.btnBlack.Name = "btnBlack"
      Me.btnBlack.Size = New System.Drawing.Size(23, 22)
      Me.btnBlack.Text = "Black"
      '
      'btnRed
      '
      Me.btnRed.BackColor = System.Drawing.Color.Red
      Me.btnRed.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.None
      Me.btnRed.Image = CType(resources.GetObject("btnRed.Image"), System.Drawing.Image)
      Me.btnRed.ImageTransparentColor = System.Drawing.Color.Magenta
      Me.btnRed.Name = "btnRed"
      Me.btnRed.Size = New System.Drawing.Size(23, 22)
      Me.btnRed.Text = "ToolStripButton2"
      '
      'btnBlue
      '
      Me.btnBlue.BackColor = System.Drawing.Color.Navy
      Me.btnBlue.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.None
      Me.btnBlue.Image = CType(resources.GetObject("btnBlue.Image"), System.Drawing.Image)
      Me.btnBlue.ImageTransparentColor = System.Drawing.Color.Magenta
      Me.btnBlue.Name = "btnBlue"
      Me.btnBlue.Size = New System.Drawing.Size(23, 22)
      Me.btnBlue.Text = "ToolStripButton3"
      '
      'btnGreen
      '
      Me.btnGreen.BackColor = System.Drawing.Color.Green
      Me.btnGreen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.None
      Me.btnGreen.Image = CType(resources.GetObject("btnGreen.Image"), System.Drawing.Image)
      Me.btnGreen.ImageTransparentColor = System.Drawing.Color.Magenta
      Me.btnGreen.Name = "btnGreen"
      Me.btnGreen.Size = New System.Drawing.Size(23, 22)
      Me.btnGreen.Text = "ToolStripButton4"
      '
      'ToolStripSeparator1
      '
      Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
      Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
      '
      'btnEraser
      '
      Me.btnEraser.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
      Me.btnEraser.Image = CType(resources.GetObject("btnEraser.Image"), System.Drawing.Image)
      Me.btnEraser.ImageTransparentColor = System.Drawing.Color.Magenta
      Me.btnEraser.Name = "btnEraser"
      Me.btnEraser.Size = New System.Drawing.Size(42, 22)
      Me.btnEraser.Text = "Eraser"
      '
      'btnClean
      '
      Me.btnClean.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
      Me.btnClean.Image = CType(resources.GetObject("btnClean.Image"), System.Drawing.Image)
      Me.btnClean.ImageTransparentColor = System.Drawing.Color.Magenta
      Me.btnClean.Name = "btnClean"
      Me.btnClean.Size = New System.Drawing.Size(52, 22)
      Me.btnClean.Text = "Clean All"
      '
      'UserControl1
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
      Me.Controls.Add(Me.ToolStrip1)
      Me.Name = "UserControl1"
      Me.Size = New System.Drawing.Size(381, 248)
      Me.ToolStrip1.ResumeLayout(False)
      Me.ToolStrip1.PerformLayout()
      Me.ResumeLayout(False)
      Me.PerformLayout()

   End Sub
   Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
   Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
   Friend WithEvents btnEraser As System.Windows.Forms.ToolStripButton
   Friend WithEvents btnBlack As System.Windows.Forms.ToolStripButton
   Friend WithEvents btnRed As System.Windows.Forms.ToolStripButton
   Friend WithEvents btnBlue As System.Windows.Forms.ToolStripButton
   Friend WithEvents btnGreen As System.Windows.Forms.ToolStripButton
   Friend WithEvents btnClean As System.Windows.Forms.ToolStripButton

End Class
