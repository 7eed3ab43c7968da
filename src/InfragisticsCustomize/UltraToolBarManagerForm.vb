' Replaces the application menu button of an UltraToolbarsManager with a plain image element,
' through a creation filter built from an Image, an Icon or nothing. When the framework builds the
' children of an ApplicationMenuButtonUIElement, the filter removes that element from its parent
' and, only if an image was given, adds a DeliverImageUIElement in its place.
Imports System.IO
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars

Namespace InfragisticsCustomize
Public Class UltraToolBarManagerForm
    Implements IUIElementCreationFilter

    Private _image As Image = Nothing

    Public Sub New()
        ' The cast selects the Image overload; a bare Nothing would fit both the Image and the
        ' Icon constructors.
        Me.New(CType(Nothing, Image))
    End Sub

    Public Sub New(ByVal Image As Image)
        _image = Image
    End Sub

    Public Sub New(ByVal icon As Icon)
        Dim ms As New MemoryStream()
        icon.Save(ms)
        ' Rewinds the stream so FromStream reads the saved icon from its start.
        ms.Position = 0
        Me._image = Image.FromStream(ms)
    End Sub

#Region "IUIElementCreationFilter Members"

    Public Sub AfterCreateChildElements(ByVal parent As Infragistics.Win.UIElement) Implements Infragistics.Win.IUIElementCreationFilter.AfterCreateChildElements

    End Sub

    Public Function BeforeCreateChildElements(ByVal parent As Infragistics.Win.UIElement) As Boolean Implements Infragistics.Win.IUIElementCreationFilter.BeforeCreateChildElements

        If TypeOf parent Is ApplicationMenuButtonUIElement Then
            parent.Parent.ChildElements.Remove(parent)
            If Not IsNothing(_image) Then
                parent.Parent.ChildElements.Add(New DeliverImageUIElement(parent.Parent, _image))
            End If
        End If

        Return False
    End Function

#End Region


    Public Class DeliverImageUIElement
        Inherits ImageUIElement

        Public Sub New(ByVal parent As UIElement, ByVal Image As Image)
            MyBase.New(parent, Image)
            Me.Rect = New Rectangle(8, 8, Image.Width, Image.Height)
            CenterImage = True
        End Sub

    End Class

End Class
End Namespace
