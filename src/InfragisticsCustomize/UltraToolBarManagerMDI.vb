' A creation filter for the Infragistics toolbars manager that rebuilds parts of the ribbon as
' they are created. It swaps the application-menu button for a keyed logo image and drops text
' sections of formatted link labels. On the caption area it adds up to two title lines and a
' right-aligned user name with its label. The logo, the two title appearances and the user name
' are stored once, by a constructor or by the Logo and UserName properties, and are read on every
' creation pass. Before each element is added, any earlier element with the same key is removed,
' so repeated passes never stack copies.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports System.Drawing
Imports System.ComponentModel.Design
Namespace InfragisticsCustomize
    Public Class UltraToolBarManagerMDI
        Implements IUIElementCreationFilter
#Region "Sottoclassi"
#Region "Clase DeliverImageUIElement"
        ''' <summary>
        ''' An image element that carries a string key, so CancellaDeliverUIElement can find and
        ''' remove it later. Its rectangle is fixed at (8,8) with the image's own size, so a 32x32
        ''' logo covers 8 to 40 on both axes. The image must not be Nothing because its size is
        ''' read, which is why the filter builds one only when _image is set.
        ''' </summary>
        Public Class DeliverImageUIElement : Inherits Infragistics.Win.ImageUIElement

            Private _key As String = String.Empty
            Public Property Key() As String
                Get
                    Return _key
                End Get
                Set(ByVal value As String)
                    _key = value
                End Set
            End Property
            Public Sub New(ByVal parent As Infragistics.Win.UIElement, ByVal key As String, ByVal Image As Image)
                MyBase.New(parent, Image)
                Me.Rect = New System.Drawing.Rectangle(8, 8, Image.Width, Image.Height)
                Me.CenterImage = True
                _key = key
            End Sub

        End Class
#End Region
#Region "Clase DeliverTextUIElement"
        ''' <summary>
        ''' A text element whose text and font come from a DeliverAppearance; the caller supplies
        ''' the rectangle.
        ''' </summary>
        Public Class DeliverTextUIElement : Inherits Infragistics.Win.TextUIElement
            Private _text As DeliverAppearance = Nothing
            Private _key As String = String.Empty
            Public Property Key() As String
                Get
                    Return _key
                End Get
                Set(ByVal value As String)
                    _key = value
                End Set
            End Property
            ''' <summary>
            ''' textAppearance must not be Nothing, since its Text is read first; it is kept so
            ''' InitAppearance can copy its font later.
            ''' </summary>
            Public Sub New(ByVal parent As Infragistics.Win.UIElement, ByVal key As String, ByVal textAppearance As DeliverAppearance, ByVal rect As System.Drawing.Rectangle)
                MyBase.New(parent, textAppearance.Text)
                Me.Rect = rect
                _text = textAppearance
                _key = key
            End Sub
            ''' <summary>
            ''' Copies the six font settings from the stored appearance into the appearance data
            ''' before passing it to the base, so bold, italic, name, size, strikeout and underline
            ''' follow the caller's DeliverAppearance.
            ''' </summary>
            Protected Overloads Overrides Sub InitAppearance(ByRef appearance As Infragistics.Win.AppearanceData, ByRef requestedProps As Infragistics.Win.AppearancePropFlags)
                appearance.FontData.Bold = _text.FontData.Bold
                appearance.FontData.Italic = _text.FontData.Italic
                appearance.FontData.Name = _text.FontData.Name
                appearance.FontData.SizeInPoints = _text.FontData.SizeInPoints
                appearance.FontData.Strikeout = _text.FontData.Strikeout
                appearance.FontData.Underline = _text.FontData.Underline
                MyBase.InitAppearance(appearance, requestedProps)
            End Sub
        End Class
#End Region
#Region "Clase DeliverAppearance"
        ''' <summary>
        ''' An Appearance that also carries the text to show. Text defaults to empty, which the
        ''' filter treats as no title.
        ''' </summary>
        Public Class DeliverAppearance : Inherits Infragistics.Win.Appearance
            Public Sub New()
            End Sub

            Dim _Text As String = String.Empty
            Public Property Text() As String
                Get
                    Return _Text
                End Get
                Set(ByVal value As String)
                    _Text = value
                End Set
            End Property
        End Class
#End Region
#End Region

        ''' <summary>
        ''' The logo width also shifts both titles to the right, so changing the logo moves them.
        ''' </summary>
        Private _image As Drawing.Image = Nothing
        Private _titolo1 As DeliverAppearance = Nothing
        Private _titolo2 As DeliverAppearance = Nothing
        ''' <summary>
        ''' An empty or Nothing user name means neither user element is added.
        ''' </summary>
        Private _user As String = String.Empty

#Region "New"
        ''' <summary>
        ''' Every overload ends in the four-argument image constructor. The icon overloads go
        ''' through the icon constructor below, which picks a bitmap from the icon.
        ''' </summary>
        Public Sub New()
            MyClass.New(CType(Nothing, Drawing.Image), Nothing, Nothing, String.Empty)
        End Sub
        Public Sub New(ByVal Image As Icon)
            MyClass.New(Image, Nothing, Nothing, String.Empty)
        End Sub
        Public Sub New(ByVal Image As Icon, ByVal titolo_1 As DeliverAppearance)
            MyClass.New(Image, titolo_1, Nothing, String.Empty)
        End Sub
        Public Sub New(ByVal Image As Drawing.Image)
            MyClass.New(Image, Nothing, Nothing, String.Empty)
        End Sub
        Public Sub New(ByVal Image As Drawing.Image, ByVal titolo_1 As DeliverAppearance)
            MyClass.New(Image, titolo_1, Nothing, String.Empty)
        End Sub
        Public Sub New(ByVal Image As Drawing.Image, ByVal titolo_1 As DeliverAppearance, ByVal titolo_2 As DeliverAppearance)
            MyClass.New(Image, titolo_1, titolo_2, String.Empty)
        End Sub
        ''' <summary>
        ''' The only constructor that sets the fields. Values are stored as given, and Nothing is
        ''' accepted for every one.
        ''' </summary>
        Public Sub New(ByVal Image As Drawing.Image, ByVal titolo_1 As DeliverAppearance, ByVal titolo_2 As DeliverAppearance, ByVal username As String)
            MyBase.New()
            _image = Image
            _titolo1 = titolo_1
            _titolo2 = titolo_2
            _user = username
        End Sub
        Public Sub New(ByVal icon As Icon, ByVal titolo_1 As DeliverAppearance, ByVal titolo_2 As DeliverAppearance)
            MyClass.New(icon, titolo_1, titolo_2, String.Empty)
        End Sub
        ''' <summary>
        ''' Stores the titles and user first with no image, then takes a bitmap from the icon. A
        ''' single-entry icon uses that entry whatever its size; otherwise the first 32x32 entry is
        ''' used. If no entry is 32x32, _image stays Nothing, so no logo is drawn and the titles
        ''' start at X = 12.
        ''' </summary>
        Public Sub New(ByVal icon As Icon, ByVal titolo_1 As DeliverAppearance, ByVal titolo_2 As DeliverAppearance, ByVal username As String)
            MyClass.New(CType(Nothing, Drawing.Image), titolo_1, titolo_2, username)
            Dim multiCico As New multiIcon(icon)
            If multiCico.Header.Count = 1 Then
                _image = multiCico(0).Icon.ToBitmap
            Else
                For i As Integer = 0 To multiCico.Header.Count - 1
                    ' Comparing the string forms compares both width and height. The entry's own size
                    ' is read, so no Icon is built for entries that are not chosen (a 256-pixel one
                    ' can't be built under Mono).
                    If multiCico(i).Size.ToString = New Size(32, 32).ToString Then
                        _image = multiCico(i).Icon.ToBitmap
                        Exit For
                    End If
                Next
            End If
        End Sub
#End Region

#Region "Impostazione Interfaccia IUIElementCreationFilter"
        ''' <summary>
        ''' Nothing is needed after children are created, because all the work happens in
        ''' BeforeCreateChildElements.
        ''' </summary>
        Public Sub AfterCreateChildElements(ByVal parent As Infragistics.Win.UIElement) Implements Infragistics.Win.IUIElementCreationFilter.AfterCreateChildElements
        End Sub
        ''' <summary>
        ''' New elements go into parent.Parent, beside the element being created, not into it.
        ''' Returning False at the end lets the library create the parent's own children in every
        ''' branch.
        ''' </summary>
        Public Function BeforeCreateChildElements(ByVal parent As Infragistics.Win.UIElement) As Boolean Implements Infragistics.Win.IUIElementCreationFilter.BeforeCreateChildElements
            'Determine which element UI we want to re-parent
            If TypeOf parent Is ApplicationMenuButtonUIElement Then
                'Rimuoviamo il bottone e ne creaiamo uno nostro con l'icona impostata
                parent.Parent.ChildElements.Remove(parent)
                ' The old logo is removed before the new one is added, so at most one "logo"
                ' element exists after each pass, and none when _image is Nothing.
                CancellaDeliverUIElement(parent.Parent, "logo")
                If Not IsNothing(_image) Then
                    parent.Parent.ChildElements.Add(New DeliverImageUIElement(parent.Parent, "logo", _image))
                End If
            ElseIf TypeOf parent Is Infragistics.Win.FormattedLinkLabel.TextSectionUIElement Then
                ' The text section is removed from its parent and nothing replaces it.
                parent.Parent.ChildElements.Remove(parent)
            Else
                If TypeOf parent Is RibbonCaptionAreaUIElement Then
                    Dim rettangolo As System.Drawing.Rectangle
                    CancellaDeliverUIElement(parent.Parent, "titolo1")
                    If Not IsNothing(_titolo1) AndAlso _titolo1.Text.Length > 0 Then
                        rettangolo = New System.Drawing.Rectangle
                        ' Titles start right of the logo: 8 px margin, logo width, 4 px gap, so a
                        ' 32 px logo gives X = 44, and no logo gives X = 12.
                        rettangolo.X = 8 + If(IsNothing(_image), 0, _image.Width) + 4 '8 => bordo del form nei confronti del logo
                        ' The first title takes the row from Y 4 to 24 and the second the row from
                        ' 27 to 47, each 20 high.
                        rettangolo.Y = 4
                        ' The width is the measured text width, rounded up. The font style adds
                        ' the Bold and Italic flags; Regular is zero, so a bold italic title gets
                        ' both flags.
                        rettangolo.Width = CInt(Math.Ceiling(SyveRen.Stringhe._Stringhe.MeasureString(_titolo1.Text, New Font(_titolo1.FontData.Name, _titolo1.FontData.SizeInPoints, IIf(_titolo1.FontData.Bold = DefaultableBoolean.True, FontStyle.Bold, FontStyle.Regular) + IIf(_titolo1.FontData.Italic = DefaultableBoolean.True, FontStyle.Italic, FontStyle.Regular), GraphicsUnit.Point)).Width))
                        rettangolo.Height = 20
                        parent.Parent.ChildElements.Add(New DeliverTextUIElement(parent.Parent, "titolo1", _titolo1, rettangolo))
                    End If
                    ' The second title uses the same X offset as the first, so both lines stay
                    ' left-aligned.
                    CancellaDeliverUIElement(parent.Parent, "titolo2")
                    If Not IsNothing(_titolo2) AndAlso _titolo2.Text.Length > 0 Then
                        rettangolo = New System.Drawing.Rectangle
                        rettangolo.X = 8 + If(IsNothing(_image), 0, _image.Width) + 4 '8 => bordo del form nei confronti del logo
                        rettangolo.Y = 27
                        Dim grandezza As System.Drawing.SizeF = SyveRen.Stringhe._Stringhe.MeasureString(_titolo2.Text, New Font(_titolo2.FontData.Name, _titolo2.FontData.SizeInPoints, IIf(_titolo2.FontData.Bold = DefaultableBoolean.True, FontStyle.Bold, FontStyle.Regular) + IIf(_titolo2.FontData.Italic = DefaultableBoolean.True, FontStyle.Italic, FontStyle.Regular), GraphicsUnit.Point))
                        rettangolo.Width = CInt(Math.Ceiling(grandezza.Width))
                        rettangolo.Height = 20
                        parent.Parent.ChildElements.Add(New DeliverTextUIElement(parent.Parent, "titolo2", _titolo2, rettangolo))
                    End If
                    ' Both user elements are removed before the check, so after the name is
                    ' cleared the next pass shows neither.
                    CancellaDeliverUIElement(parent.Parent, "utente")
                    CancellaDeliverUIElement(parent.Parent, "utente2")
                    If Not IsNothing(_user) AndAlso _user.Length > 0 Then
                        Dim lunghezzaUser As Integer = 0
                        Dim applica_user As New DeliverAppearance
                        Dim applica_etic As New DeliverAppearance
                        Dim grandezza As System.Drawing.SizeF
                        applica_user.Text = _user
                        ' The user name and its label always use Tahoma 10, not the title
                        ' appearances.
                        applica_user.FontData.Name = "Tahoma"
                        applica_user.FontData.SizeInPoints = 10

                        grandezza = SyveRen.Stringhe._Stringhe.MeasureString(applica_user.Text, New Font(applica_user.FontData.Name, applica_user.FontData.SizeInPoints, IIf(applica_user.FontData.Bold = DefaultableBoolean.True, FontStyle.Bold, FontStyle.Regular) + IIf(applica_user.FontData.Italic = DefaultableBoolean.True, FontStyle.Italic, FontStyle.Regular), GraphicsUnit.Point))
                        lunghezzaUser = CInt(Math.Ceiling(grandezza.Width))
                        ' The placeholder rectangle is replaced on the next line, once the
                        ' measured width is known.
                        Dim elementoUtente As New DeliverTextUIElement(parent.Parent, "utente", applica_user, New Rectangle(0, 0, 100, 50))
                        ' Right-aligned 8 px in from the grandparent's right edge. For example, a
                        ' width of 800 and a 60 px name give X = 732 at row 27.
                        elementoUtente.Rect = New Rectangle(parent.Parent.Rect.Width - lunghezzaUser - 8, 27, lunghezzaUser, 20)
                        parent.Parent.ChildElements.Add(elementoUtente)

                        applica_etic.Text = "Utente:"
                        applica_etic.FontData.Name = "Tahoma"
                        applica_etic.FontData.SizeInPoints = 10

                        grandezza = SyveRen.Stringhe._Stringhe.MeasureString(applica_etic.Text, New Font(applica_etic.FontData.Name, applica_etic.FontData.SizeInPoints, IIf(applica_etic.FontData.Bold = DefaultableBoolean.True, FontStyle.Bold, FontStyle.Regular) + IIf(applica_etic.FontData.Italic = DefaultableBoolean.True, FontStyle.Italic, FontStyle.Regular), GraphicsUnit.Point))
                        lunghezzaUser = CInt(Math.Ceiling(grandezza.Width))
                        Dim elementoEtichetta As New DeliverTextUIElement(parent.Parent, "utente2", applica_etic, New Rectangle(0, 0, 100, 50))
                        ' The label sits left of the name and overlaps it by 5 px. With the name
                        ' at X = 732 and a 45 px label, X = 692 and the label ends at 737.
                        elementoEtichetta.Rect = New Rectangle(elementoUtente.Rect.X - lunghezzaUser + 5, 27, lunghezzaUser, 20)
                        parent.Parent.ChildElements.Add(elementoEtichetta)
                    End If
                End If
                'Not re-parenting this icon and text
            End If
            Return False
        End Function
        ''' <summary>
        ''' Removes the first child of parent whose type is one of the two Deliver element types and
        ''' whose key matches. It stops right after that one removal, so the enumeration never
        ''' continues over the changed list. If nothing matches, nothing changes.
        ''' </summary>
        Private Sub CancellaDeliverUIElement(ByVal parent As Infragistics.Win.UIElement, ByVal key As String)
            Dim item As Object
            Dim elencoElementi As UIElementsCollection.UIElementEnumerator = parent.ChildElements.GetEnumerator
            Do While elencoElementi.MoveNext
                item = elencoElementi.Current
                If TypeOf (item) Is DeliverTextUIElement AndAlso CType(item, DeliverTextUIElement).Key = key Then
                    CType(parent.ChildElements, ArrayList).Remove(item)
                    Exit Sub
                Else
                    If TypeOf (item) Is DeliverImageUIElement AndAlso CType(item, DeliverImageUIElement).Key = key Then
                        CType(parent.ChildElements, ArrayList).Remove(item)
                        Exit Sub
                    End If
                End If
            Loop
        End Sub
#End Region

        ''' <summary>
        ''' The toolbars manager is used only to wrap the assignment in BeginUpdate and EndUpdate;
        ''' the getter ignores it. utb must not be Nothing when setting.
        ''' </summary>
        Public Property UserName(ByVal utb As UltraToolbarsManager) As String
            Get
                Return _user
            End Get
            Set(ByVal value As String)
                utb.BeginUpdate()
                _user = value
                utb.EndUpdate()
            End Set
        End Property
        ''' <summary>
        ''' Works like UserName. Setting Nothing removes the logo and moves the titles to X = 12 on
        ''' the next caption-area creation.
        ''' </summary>
        Public WriteOnly Property Logo(ByVal utb As UltraToolbarsManager) As Image
            Set(ByVal value As Image)
                utb.BeginUpdate()
                _image = value
                utb.EndUpdate()
            End Set
        End Property

    End Class
End Namespace
