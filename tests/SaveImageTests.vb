''' <summary>
''' Saves one red 20 by 10 bitmap with SaveImage and checks the leading bytes of each format
''' written.
''' </summary>
Public Class SaveImageTests

  <Fact>
  Public Sub SaveImageWritesPngThenJpegOverAFileThatExists()
    Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    IO.Directory.CreateDirectory(folder)
    Dim picture As New Bitmap(20, 10)
    Graphics.FromImage(picture).Clear(Color.Red)

    SaveImage(picture, IO.Path.Combine(folder, "out.png"), "png", 100)
    Assert.Equal(New Byte() {&H89, &H50, &H4E, &H47}, IO.File.ReadAllBytes(IO.Path.Combine(folder, "out.png")).Take(4))

    IO.File.WriteAllText(IO.Path.Combine(folder, "out.jpg"), "old")
    ' The path still ends in .png, but with format "jpg" the test expects a JPEG in out.jpg,
    ' replacing the "old" text.
    SaveImage(picture, IO.Path.Combine(folder, "out.png"), "jpg", 100)
    Assert.Equal(New Byte() {&HFF, &HD8}, IO.File.ReadAllBytes(IO.Path.Combine(folder, "out.jpg")).Take(2))
    IO.Directory.Delete(folder, True)
  End Sub
End Class
