Imports TordeMex

Public Class PadTests
   Private Shared ReadOnly Black As Integer = Color.Black.ToArgb(), Red As Integer = Color.Red.ToArgb(),
      Navy As Integer = Color.Navy.ToArgb(), Green As Integer = Color.Green.ToArgb()

   ''' <summary>
   ''' The pad is shown in a form and messages are pumped so it is created and laid out before a
   ''' test draws on it or reads its pixels. Passing a pad lets a test build it and load data before
   ''' it is first shown.
   ''' </summary>
   Private Shared Function Open(Optional pad As UserControl1 = Nothing) As UserControl1
      pad = If(pad, New UserControl1())
      Dim form As New Form()
      form.Controls.Add(pad)
      form.Show()
      Application.DoEvents()
      Return pad
   End Function

   ''' <summary>
   ''' Reflection calls the protected Control handler named by [on], passing a left-button event at
   ''' (x, y), so no real mouse input is needed.
   ''' </summary>
   Private Shared Sub Mouse(pad As Control, [on] As String, x As Integer, y As Integer)
      GetType(Control).GetMethod([on], BindingFlags.NonPublic Or BindingFlags.Instance) _
         .Invoke(pad, New Object() {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
   End Sub

   ''' <summary>
   ''' The drag goes down, then a move to the midpoint, then a move to the end, then up. For
   ''' (20,100) to (120,100) the midpoint is (70,100), which is the pixel the tests later check.
   ''' </summary>
   Private Shared Sub Drag(pad As Control, x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer)
      Mouse(pad, "OnMouseDown", x1, y1)
      Mouse(pad, "OnMouseMove", (x1 + x2) \ 2, (y1 + y2) \ 2)
      Mouse(pad, "OnMouseMove", x2, y2)
      Mouse(pad, "OnMouseUp", x2, y2)
   End Sub

   Private Shared Sub Click(pad As Control, item As String)
      ' The toolbar is taken to be the pad's first child control, and its items are looked up by
      ' name.
      CType(pad.Controls(0), ToolStrip).Items(item).PerformClick()
   End Sub

   ''' <summary>
   ''' The pad is rendered into a bitmap and one pixel is read as ARGB, so it can be compared with
   ''' the colour fields and BackColor.
   ''' </summary>
   Private Shared Function Pixel(pad As Control, x As Integer, y As Integer) As Integer
      Using shown As New Bitmap(pad.Width, pad.Height)
         pad.DrawToBitmap(shown, New Rectangle(Point.Empty, pad.Size))
         Return shown.GetPixel(x, y).ToArgb()
      End Using
   End Function

   <Fact>
   Public Sub Opens_WithItsToolbar_AndABlackPen()
      Dim pad = Open()
      Dim items = CType(pad.Controls(0), ToolStrip).Items
      For Each name In {"btnBlack", "btnRed", "btnBlue", "btnGreen", "btnEraser", "btnClean"}
         Assert.NotNull(items(name))
      Next
      Assert.Equal("Black", pad.CurrentColor)
   End Sub

   <Fact>
   Public Sub Drag_LeavesAShownStroke_SavedAsGif()
      Dim pad = Open()
      Drag(pad, 20, 100, 120, 100)
      Assert.Equal(Black, Pixel(pad, 70, 100))
      Using saved = Image.FromStream(New MemoryStream(Convert.FromBase64String(pad.GetInkData_64())))
         Assert.Equal(ImageFormat.Gif, saved.RawFormat)
      End Using
   End Sub

   <Fact>
   Public Sub GetInkData_64_IsEmptyOnAnUntouchedPad()
      ' An untouched pad returns the text "empty" rather than Base64.
      Assert.Equal("empty", Open().GetInkData_64())
   End Sub

   <Fact>
   Public Sub ColourButtons_SetThePen_AndLeaveTheEraser()
      Dim pad = Open()
      Click(pad, "btnBlue")
      Assert.Equal("Navy", pad.CurrentColor)
      Drag(pad, 20, 60, 120, 60)
      Click(pad, "btnEraser")
      ' Picking a colour after the eraser goes back to drawing, so the second drag draws red while
      ' the Navy stroke stays.
      Click(pad, "btnRed")
      Drag(pad, 20, 100, 120, 100)
      Assert.Equal("Red", pad.CurrentColor)
      Assert.Equal(Navy, Pixel(pad, 70, 60))
      Assert.Equal(Red, Pixel(pad, 70, 100))
   End Sub

   <Fact>
   Public Sub Eraser_RemovesTheTouchedStroke_AndLeavesTheOther()
      Dim pad = Open()
      Drag(pad, 20, 60, 120, 60)
      Drag(pad, 20, 100, 120, 100)
      Click(pad, "btnEraser")
      ' This vertical eraser drag at x = 70 runs from y = 50 to 70, so it crosses only the stroke
      ' at y = 60.
      Drag(pad, 70, 50, 70, 70)
      Assert.Equal(pad.BackColor.ToArgb(), Pixel(pad, 70, 60))
      Assert.Equal(Black, Pixel(pad, 70, 100))
   End Sub

   <Fact>
   Public Sub CleanAll_RemovesEveryStroke()
      Dim pad = Open()
      Drag(pad, 20, 60, 120, 60)
      Drag(pad, 20, 100, 120, 100)
      Click(pad, "btnClean")
      Assert.Equal("empty", pad.GetInkData_64())
      ' Clearing also repaints, so a point on a former stroke shows the background colour.
      Assert.Equal(pad.BackColor.ToArgb(), Pixel(pad, 70, 100))
   End Sub

   <Fact>
   Public Sub LoadInkData_64_ReplacesTheDrawing_KeepingEachStrokesColour()
      Dim from = Open()
      Click(from, "btnRed")
      Drag(from, 20, 60, 120, 60)
      Click(from, "btnGreen")
      Drag(from, 20, 100, 120, 100)
      Dim [to] = Open()
      ' This stroke at y = 140 must disappear after the load, which shows that loading replaces
      ' the drawing rather than adding to it.
      Drag([to], 20, 140, 120, 140)
      [to].LoadInkData_64(from.GetInkData_64())
      Assert.Equal(Red, Pixel([to], 70, 60))
      Assert.Equal(Green, Pixel([to], 70, 100))
      Assert.Equal([to].BackColor.ToArgb(), Pixel([to], 70, 140))
      ' A pad loaded before it is first shown keeps that drawing once shown.
      Dim early As New UserControl1()
      early.LoadInkData_64(from.GetInkData_64())
      Open(early)
      Assert.Equal(Red, Pixel(early, 70, 60))
      ' After the load, saving gives the same text as the source pad.
      Assert.Equal(from.GetInkData_64(), early.GetInkData_64())
   End Sub

   <Fact>
   Public Sub LoadInkData_64_ThrowsOnTextThatIsNotBase64_AndKeepsTheDrawing()
      Dim pad = Open()
      Drag(pad, 20, 100, 120, 100)
      Dim before = pad.GetInkData_64()
      Assert.Throws(Of FormatException)(Sub() pad.LoadInkData_64("not base64!"))
      ' The failed load leaves the existing stroke unchanged.
      Assert.Equal(before, pad.GetInkData_64())
   End Sub
End Class
