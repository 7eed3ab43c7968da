' Stand-in for Infragistics.Win.UltraWinToolbars (no registry serves it): the toolbars manager keeps its
' ribbon caption and lays out the caption area as an element tree that its creation filter may change;
' the top dock area paints the image and text elements left in that tree. No toolbars or ribbon tabs.
Imports Infragistics.Win

Namespace Infragistics.Win.FormattedLinkLabel
    ''' <summary>The caption text of the ribbon.</summary>
    Public Class TextSectionUIElement
        Inherits TextUIElement
        Public Sub New(ByVal parent As UIElement, ByVal text As String)
            MyBase.New(parent, text)
        End Sub
    End Class
End Namespace

Namespace Infragistics.Win.UltraWinToolbars
    Public Enum DockedPosition
        Top
        Bottom
        Left
        Right
    End Enum
    Public Enum FormDisplayStyle
        [Default]
        Standard
        RoundedSizable
        Ribbon
    End Enum

    Public Class ApplicationMenuButtonUIElement
        Inherits UIElement
        Public Sub New(ByVal parent As UIElement)
            MyBase.New(parent)
        End Sub
    End Class

    Public Class RibbonCaptionAreaUIElement
        Inherits UIElement
        Public Sub New(ByVal parent As UIElement)
            MyBase.New(parent)
        End Sub
    End Class

    Public Class Ribbon
        Private ReadOnly _owner As UltraToolbarsManager
        Private _caption As String = ""
        Public Property Visible As Boolean = True
        Public Sub New(ByVal owner As UltraToolbarsManager)
            _owner = owner
        End Sub
        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = value
                _owner.RefreshCaptionArea()
            End Set
        End Property
    End Class

    Public Class UltraToolbarsManager
        Inherits Component
        Implements ISupportInitialize
        Private _updating As Integer
        Public ReadOnly Property Ribbon As Ribbon
        Public Property CreationFilter As IUIElementCreationFilter
        Public Property DockWithinContainer As Control
        Public Property DockWithinContainerBaseType As Type
        Public Property DesignerFlags As Integer
        Public Property FormDisplayStyle As FormDisplayStyle
        Public Property StyleSetName As String = ""
        ''' <summary>The caption area's element tree, as last laid out.</summary>
        Public ReadOnly Property UIElement As New UIElement(Nothing)
        Friend TopArea As UltraToolbarsDockArea
        Public Sub New()
            Ribbon = New Ribbon(Me)
        End Sub
        Public Sub New(ByVal container As IContainer)
            Me.New()
            container.Add(Me)
        End Sub
        Public Sub BeginUpdate()
            _updating += 1
        End Sub
        Public Sub EndUpdate()
            _updating = Math.Max(0, _updating - 1)
            RefreshCaptionArea()
        End Sub
        ''' <summary>Builds the caption area (application button, caption area, caption text) and runs the creation filter over it.</summary>
        Public Sub RefreshCaptionArea()
            If _updating > 0 Then Return
            Dim root = UIElement
            root.Control = TopArea
            ' The caption area is laid out with fixed sizes: a 54-pixel-high root, a 32-by-32
            ' application button at 8,8, a 24-pixel caption strip and the text from x 48.
            ' Infragistics instead sizes these parts from the form and its theme.
            root.Rect = New Rectangle(0, 0, If(TopArea Is Nothing, If(DockWithinContainer Is Nothing, 0, DockWithinContainer.Width), TopArea.Width), 54)
            root.ChildElements.Clear()
            root.ChildElements.Add(New ApplicationMenuButtonUIElement(root) With {.Rect = New Rectangle(8, 8, 32, 32)})
            root.ChildElements.Add(New RibbonCaptionAreaUIElement(root) With {.Rect = New Rectangle(0, 0, root.Rect.Width, 24)})
            Dim caption As String = Text.RegularExpressions.Regex.Replace(If(Ribbon.Caption, ""), "<[^>]*>", "")
            root.ChildElements.Add(New FormattedLinkLabel.TextSectionUIElement(root, Net.WebUtility.HtmlDecode(caption)) With {.Rect = New Rectangle(48, 4, Math.Max(0, root.Rect.Width - 56), 20)})
            If CreationFilter IsNot Nothing Then
                For Each el As UIElement In root.ChildElements.ToArray()
                    If Not CreationFilter.BeforeCreateChildElements(el) Then CreationFilter.AfterCreateChildElements(el)
                Next
            End If
            If TopArea IsNot Nothing Then TopArea.Invalidate()
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            RefreshCaptionArea()
        End Sub
    End Class

    ''' <summary>A docked strip of the form; the top one shows the ribbon caption area.</summary>
    Public Class UltraToolbarsDockArea
        Inherits Control
        Private _manager As UltraToolbarsManager
        Private _position As DockedPosition
        Public Property InitialResizeAreaExtent As Integer
        Public Property DockedPosition As DockedPosition
            Get
                Return _position
            End Get
            Set(value As DockedPosition)
                _position = value
                Dock = CType([Enum].Parse(GetType(DockStyle), value.ToString), DockStyle)
                If value = DockedPosition.Top AndAlso _manager IsNot Nothing Then _manager.TopArea = Me
            End Set
        End Property
        Public Property ToolbarsManager As UltraToolbarsManager
            Get
                Return _manager
            End Get
            Set(value As UltraToolbarsManager)
                _manager = value
                If _position = DockedPosition.Top AndAlso value IsNot Nothing Then value.TopArea = Me
            End Set
        End Property
        Public Sub New()
            DoubleBuffered = True
        End Sub
        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            If _position = DockedPosition.Top AndAlso _manager IsNot Nothing Then _manager.RefreshCaptionArea()
        End Sub
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If _position = DockedPosition.Top AndAlso _manager IsNot Nothing Then _manager.UIElement.Draw(e.Graphics)
        End Sub
    End Class
End Namespace
