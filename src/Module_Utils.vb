Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.IO

Module Module_Utils

  ''' <summary>
  ''' The invariant culture always prints the period as the decimal sign, whatever the user's
  ''' locale.
  ''' </summary>
  Friend ci As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture

  Public Sub SaveImage(ByVal img As Image, ByVal filename As String, ByVal extension As String, ByVal Quality As Integer)
    extension = LCase(extension)
    ' The extension in the name is replaced by the one passed in, so "shot.PNG" with "JPG" becomes
    ' "shot.jpg". The call is qualified because this module has its own RemoveExtension.
    filename = Module_SaveLoad.RemoveExtension(filename)
    filename = filename & "." & extension

    If img Is Nothing Then Exit Sub

    Try
      ' Any existing file is deleted first. A failure in deleting or saving shows a message and is
      ' not thrown to the caller.
      File_Kill(filename)

      If extension = "jpg" Then
        Dim enc As ImageCodecInfo() = ImageCodecInfo.GetImageEncoders()

        ' The caller's quality, up to 100 for the highest, goes to the JPEG encoder
        Dim encp As New EncoderParameters(1)
        encp.Param(0) = New EncoderParameter(Encoder.Quality, Quality)

        ' Pass the updated encp variable to the Save function
        img.Save(filename, enc(1), encp)
      Else
        img.Save(filename, ImageFormatFromFileExtension(extension))
      End If
    Catch
      MsgBox("Image save error", MsgBoxStyle.Exclamation)
    End Try

  End Sub

  Private Function ImageFormatFromFileExtension(ByVal extension As String) As ImageFormat
    Select Case LCase(extension)
      Case "jpg" : Return ImageFormat.Jpeg
      Case "png" : Return ImageFormat.Png
      Case "tiff" : Return ImageFormat.Tiff
      Case "exif" : Return ImageFormat.Exif
      Case "emf" : Return ImageFormat.Emf
      Case "wmf" : Return ImageFormat.Wmf
      Case "gif" : Return ImageFormat.Gif
      Case "bmp" : Return ImageFormat.Bmp
      ' Unknown extensions fall back to JPEG format.
      Case Else : Return ImageFormat.Jpeg
    End Select
  End Function
  Friend Sub File_Kill(ByVal filename As String)
    ' The file is deleted permanently instead of going to the recycle bin, and only error dialogs
    ' are shown.
    If My.Computer.FileSystem.FileExists(filename) Then My.Computer.FileSystem.DeleteFile(filename, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
  End Sub
  Public Function RemoveExtension(ByVal str As String) As String
    'Remove the extension	
    On Error Resume Next
    ' This is the plain form, without the platform adjustment used in Module_SaveLoad.
    Return System.IO.Path.GetDirectoryName(str) & "\" & System.IO.Path.GetFileNameWithoutExtension(str)
  End Function


  Friend Sub SaveImage_(ByVal FileName As String, ByVal cnt As Control)
    ' Using disposes the bitmap and the dialog, including when the dialog is cancelled.
    Using img As Image = GetImage(cnt), dlg As New SaveFileDialog
      dlg.Filter = "Portable network graphics (*.png)|*.png|JPEG image (*.jpg)|*.jpg"
      dlg.FileName = ValidFilename(FileName)
      If dlg.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
      ' FilterIndex is 1-based, so 2 selects the JPEG entry; JPEG is then saved at quality 100.
      SaveImage(img, dlg.FileName, If(dlg.FilterIndex = 2, "jpg", "png"), 100)
    End Using
  End Sub
  Friend Function GetImage(ByVal cnt As Control) As Bitmap
    Dim sz As Size = cnt.Size
    ' The bitmap has the control's current size, and the caller owns it.
    Dim bmp As New Bitmap(sz.Width, sz.Height)
    cnt.DrawToBitmap(bmp, New Rectangle(0, 0, sz.Width, sz.Height))
    Return bmp
  End Function

  Private Function ValidFilename(ByVal s As String) As String
    s = Replace(s, "/", "_")
    ' Backslash, the other characters that Windows file names forbid, and "@" all become
    ' underscores, so "a/b:c" gives "a_b_c".
    s = Replace(s, Chr(92), "_")
    s = Replace(s, ":", "_")
    s = Replace(s, "*", "_")
    s = Replace(s, "?", "_")
    s = Replace(s, """", "_")
    s = Replace(s, "<", "_")
    s = Replace(s, ">", "_")
    s = Replace(s, "|", "_")
    s = Replace(s, "@", "_")
    Return s
  End Function

End Module
