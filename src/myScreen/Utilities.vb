Namespace myScreen
    Public Class Utilities
        ''' <summary>L'immagine del controllo così come è sullo schermo.</summary>
        Public Shared Function CaptureControl(ByVal control As Control) As Image
            ' Math.Max keeps the bitmap at least 1×1, since Bitmap rejects a zero size. The pixels
            ' come from the screen, so whatever covers the control is captured too.
            Dim bmp As New Bitmap(Math.Max(1, control.Width), Math.Max(1, control.Height))
            Using g As Graphics = Graphics.FromImage(bmp)
                g.CopyFromScreen(control.RectangleToScreen(control.ClientRectangle).Location, Point.Empty, bmp.Size)
            End Using
            Return bmp
        End Function
    End Class
End Namespace
