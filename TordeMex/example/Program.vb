' Example host: a form holding the pad, with a box and two buttons for its Base64 save and load.
Module Program
   Sub Main()
      ' The pad is docked to fill whatever space the bottom-docked box, buttons and label leave.
      Dim pad As New TordeMex.UserControl1 With {.Dock = DockStyle.Fill}
      Dim box As New TextBox With {.Dock = DockStyle.Bottom}
      Dim save As New Button With {.Text = "GetInkData_64", .Dock = DockStyle.Bottom}
      Dim load As New Button With {.Text = "LoadInkData_64", .Dock = DockStyle.Bottom}
      Dim info As New Label With {.Dock = DockStyle.Bottom}
      ' Saving puts the pad's Base64 text in the box and shows the name of the pad's current pen
      ' colour in the label.
      AddHandler save.Click, Sub()
                                box.Text = pad.GetInkData_64()
                                info.Text = pad.CurrentColor
                             End Sub
      ' If loading fails, for instance on text that is not Base64, the exception message goes to
      ' the label and the program keeps running.
      AddHandler load.Click, Sub()
                                Try
                                   pad.LoadInkData_64(box.Text)
                                Catch ex As Exception
                                   info.Text = ex.Message
                                End Try
                             End Sub
      Dim form As New Form With {.Text = "TordeMex", .ClientSize = New Size(400, 360)}
      form.Controls.AddRange(New Control() {pad, box, save, load, info})
      ' Application.Run blocks until the form is closed.
      Application.Run(form)
   End Sub
End Module
