Namespace ScreenShot

    ''' <summary>
    ''' Copies the part of the screen that a window covers into an image file.
    ''' </summary>
    Public Class ScreenCapture

        ''' <summary>
        ''' The file is opened through a .NET stream, not by name in GDI+, so that the path is
        ''' mapped the same way as the report's.
        ''' </summary>
        Public Sub CaptureWindowToFile(ByVal handle As IntPtr, ByVal filename As String, ByVal format As Imaging.ImageFormat)
            Dim rc As RECT
            GetWindowRect(handle, rc)
            Using img As New Bitmap(rc.Right - rc.Left, rc.Bottom - rc.Top)
                Using g As Graphics = Graphics.FromImage(img)
                    g.CopyFromScreen(rc.Left, rc.Top, 0, 0, img.Size)
                End Using
                Using fs As New IO.FileStream(filename, IO.FileMode.Create)
                    img.Save(fs, format)
                End Using
            End Using
        End Sub

    End Class

End Namespace
