' Stand-in for the Crystal Reports Windows Forms viewer: a page view holding the tab control of the
' report pages, and the parameter fields it was given.
Namespace CrystalDecisions.Windows.Forms

    Public Class PageView
        Inherits Control

        Public Sub New()
            Dock = DockStyle.Fill
            Dim tabs As New TabControl With {.Dock = DockStyle.Fill}
            tabs.TabPages.Add("Main Report")
            Controls.Add(tabs)
        End Sub
    End Class

    Public Class CrystalReportViewer
        Inherits UserControl

        Public Property ParameterFieldInfo As New CrystalDecisions.Shared.ParameterFields

        Public Sub New()
            Controls.Add(New PageView)
        End Sub
    End Class

End Namespace
