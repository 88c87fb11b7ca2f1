' General helpers of the control panel.
Public Class clsGeneralFunctions
    ' Writes the image in bytes to strPath in its own format, scaled down to intMaxWidth with its
    ' proportions kept when it is wider.
    Public Sub ResizeFromStream(ByVal strPath As String, ByVal intMaxWidth As Integer, ByVal bytes As Byte())
        Using source As Drawing.Image = Drawing.Image.FromStream(New IO.MemoryStream(bytes))
            If source.Width <= intMaxWidth Then
                source.Save(strPath, source.RawFormat)
                Return
            End If
            Using resized As New Drawing.Bitmap(source, intMaxWidth, CInt(source.Height * intMaxWidth / source.Width))
                resized.Save(strPath, source.RawFormat)
            End Using
        End Using
    End Sub
End Class
