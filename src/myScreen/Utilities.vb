Namespace myScreen
    Public Class Utilities
        ''' <summary>L'immagine del controllo così come è disegnato.</summary>
        Public Shared Function CaptureControl(ByVal control As Control) As Image
            Dim bmp As New Bitmap(Math.Max(1, control.Width), Math.Max(1, control.Height))
            control.DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
            Return bmp
        End Function
    End Class
End Namespace
