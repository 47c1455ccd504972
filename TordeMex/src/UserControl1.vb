''' <summary>
''' Lets the user ink over the control, choose a pen color from toolbar buttons, delete strokes or
''' clear them all, and save or restore the ink as a Base64 string. Every handler shares the one
''' overlay field, which Load or LoadInkData_64 creates.
''' </summary>
Public Class UserControl1

   Private inkO As Microsoft.Ink.InkOverlay

   Private Sub UserControl1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
      ' A LoadInkData_64 call before the first Load has already made the overlay and its ink.
      If Not inkO Is Nothing Then Return
      inkO = New Microsoft.Ink.InkOverlay(Me)
      inkO.Enabled = True
   End Sub

   Private Sub ToolStripColorButtons_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBlack.Click, btnBlue.Click, btnGreen.Click, btnRed.Click
      Dim btn As ToolStripButton = CType(sender, ToolStripButton)
      ' The pen takes the clicked button's background color, and returning to Ink mode cancels any
      ' eraser selection.
      inkO.DefaultDrawingAttributes.Color = btn.BackColor
      inkO.EditingMode = Microsoft.Ink.InkOverlayEditingMode.Ink
   End Sub

   Private Sub btnEraser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEraser.Click
      inkO.EditingMode = Microsoft.Ink.InkOverlayEditingMode.Delete
   End Sub

   Private Sub btnClean_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClean.Click
      inkO.Ink.DeleteStrokes()
      Invalidate()
   End Sub

   Public ReadOnly Property CurrentColor() As String
      Get
         Return inkO.DefaultDrawingAttributes.Color.Name
      End Get
   End Property

   Public Function GetInkData_64() As String
      ' With no strokes the literal "empty" comes back, which is not valid Base64, so never pass
      ' it to LoadInkData_64.
      If inkO.Ink.Strokes.Count = 0 Then
         Return "empty"
      Else
         Dim data() As Byte = inkO.Ink.Save(Microsoft.Ink.PersistenceFormat.Gif, Microsoft.Ink.CompressionMode.NoCompression)
         Return Convert.ToBase64String(data)
      End If
   End Function

   Public Sub LoadInkData_64(ByVal inkData As String)
      ' Decoding first means a malformed string throws before the current overlay is disposed.
      Dim bytes As Byte() = Convert.FromBase64String(inkData)

      If Not inkO Is Nothing Then
         inkO.Dispose()
      End If
      inkO = New Microsoft.Ink.InkOverlay(Me)
      inkO.Enabled = True

      inkO.Ink.Load(bytes)
      Invalidate()
   End Sub


End Class
