''' <summary>
''' Builds a bottom button bar inside the group box gbPulsanti: two fixed buttons, btnSalva and
''' btnChiudi, sit at the right edge, and callers can add keyed buttons aligned left, right or
''' center. Any change to text, size, visibility, description or progress settings calls
''' RefreshButtonPosition, which lines up the left and right buttons in order and then runs
''' CalcolaDescrizione and CalcolaProgress. Those two place lblDescrizione and pbProgress in the
''' free gap between the groups, in that order. The _buttons array is the shared state: it keeps
''' each added button's key in insertion order, and it drives both layout and the gap search. Clicks
''' come out as btnSalva_Click and btnChiudi_Click for the fixed buttons, and as Clicked, carrying
''' the button name, for added buttons. Status swaps the bar's background image and the
''' description's style.
''' </summary>
Public Class ucPulsantiera

#Region "Member variables"
    ''' <summary>
    ''' Floor size for the two fixed buttons: their text setters never make them narrower than 82
    ''' px, and ResetSalva and ResetChiudi restore exactly 82x22.
    ''' </summary>
    Private DEFAULT_SIZE As New Size(82, 22)
    ''' <summary>
    ''' Below this width in pixels the progress bar is hidden rather than drawn too small to read.
    ''' </summary>
    Private Const PROGRESS_MIN_WIDTH As Integer = 30
    ''' <summary>
    ''' Read only by the Load and Resize handlers, so setting it after the control has loaded
    ''' affects only later resizes.
    ''' </summary>
    Private _isModal As Boolean
    ''' <summary>
    ''' Keys of the buttons added through AddButton, in the order they were added; btnSalva and
    ''' btnChiudi are never in it.
    ''' </summary>
    Private _buttons() As String = {}
#End Region

#Region "Private property - Buttons"
    ''' <summary>
    ''' Imposta l'appearance per il pulsante "SALVA"
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Veldalin Property"), System.ComponentModel.DefaultValue(True)> Public Property btnSalva_Appearance() As Infragistics.Win.Appearance
        Get
            Return Me.btnSalva.Appearance
        End Get
        Set(ByVal Value As Infragistics.Win.Appearance)
            Me.btnSalva.Appearance = Value
        End Set
    End Property
    ''' <summary>
    ''' Imposta l'appearance per il pulsante "CHIUDI"
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Veldalin Property"), System.ComponentModel.DefaultValue(True)> Public Property btnChiudi_Appearance() As Infragistics.Win.Appearance
        Get
            Return Me.btnChiudi.Appearance
        End Get
        Set(ByVal Value As Infragistics.Win.Appearance)
            Me.btnChiudi.Appearance = Value
        End Set
    End Property
    ''' <summary>
    ''' Imposta l'abilitazione del pulsante "SALVA"
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Veldalin Property"), System.ComponentModel.DefaultValue(True)> Public Property btnSalva_Enabled() As Boolean
        Get
            Return Me.btnSalva.Enabled
        End Get
        Set(ByVal Value As Boolean)
            Me.btnSalva.Enabled = Value
        End Set
    End Property
    ''' <summary>
    ''' Imposta l'abilitazione del pulsante "CHIUDI"
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Veldalin Property"), System.ComponentModel.DefaultValue(True)> Public Property btnChiudi_Enabled() As Boolean
        Get
            Return Me.btnChiudi.Enabled
        End Get
        Set(ByVal Value As Boolean)
            Me.btnChiudi.Enabled = Value
        End Set
    End Property
    ''' <summary>
    ''' Imposta il TabIndex per il pulsante "SALVA"
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Veldalin Property"), System.ComponentModel.DefaultValue(0)> Public Property btnSalva_TabIndex() As Integer
        Get
            Return Me.btnSalva.TabIndex
        End Get
        Set(ByVal Value As Integer)
            Me.btnSalva.TabIndex = Value
        End Set
    End Property
    ''' <summary>
    ''' Imposta il TabIndex per il pulsante "CHIUDI"
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Veldalin Property"), System.ComponentModel.DefaultValue(1)> Public Property btnChiudi_TabIndex() As Integer
        Get
            Return Me.btnChiudi.TabIndex
        End Get
        Set(ByVal Value As Integer)
            Me.btnChiudi.TabIndex = Value
        End Set
    End Property
    ''' <summary>
    ''' Imposta il testo da visualizzare sul pulsante "SALVA"
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Veldalin Property"), System.ComponentModel.DefaultValue("Salva")> Public Property btnSalva_Text() As String
        Get
            Return Me.btnSalva.Text
        End Get
        Set(ByVal Value As String)
            Me.btnSalva.Text = Value
            ' The measured size is always 22 px high; its width is the text width plus 16 px of
            ' padding.
            Dim size As Size = RicalcolaDimensione(Value, Me.btnSalva)
            ' Example: if RicalcolaDimensione returns 74 px, the button stays at DEFAULT_SIZE
            ' (82x22); if it returns 120 px, the button grows to 120x22.
            If size.Width >= DEFAULT_SIZE.Width Then
                Me.btnSalva.Size = size
            Else
                Me.btnSalva.Size = DEFAULT_SIZE
            End If
            ' The new width shifts every right-anchored button to its left and changes the gap
            ' left for the description and progress bar.
            RefreshButtonPosition()
        End Set
    End Property
    ''' <summary>
    ''' Imposta il testo da visualizzare sul pulsante "CHIUDI"
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Veldalin Property"), System.ComponentModel.DefaultValue("Chiudi")> Public Property btnChiudi_Text() As String
        Get
            Return Me.btnChiudi.Text
        End Get
        Set(ByVal Value As String)
            Me.btnChiudi.Text = Value
            ' Same sizing rule as btnSalva_Text: never narrower than DEFAULT_SIZE.
            Dim size As Size = RicalcolaDimensione(Value, Me.btnChiudi)
            If size.Width >= DEFAULT_SIZE.Width Then
                Me.btnChiudi.Size = size
            Else
                Me.btnChiudi.Size = DEFAULT_SIZE
            End If
            RefreshButtonPosition()
        End Set
    End Property
    ''' <summary>
    ''' Imposta il tooltip da visualizzare sul pulsante "SALVA"
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Veldalin Property")> Public Property btnSalva_ToolTip() As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo
        Get
            Return UltraToolTipManager1.GetUltraToolTip(Me.btnSalva)
        End Get
        Set(ByVal value As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo)
            UltraToolTipManager1.SetUltraToolTip(Me.btnSalva, value)
        End Set
    End Property
    ''' <summary>
    ''' Imposta il tooltip da visualizzare sul pulsante "CHIUDI"
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Veldalin Property")> Public Property btnChiudi_ToolTip() As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo
        Get
            Return UltraToolTipManager1.GetUltraToolTip(Me.btnChiudi)
        End Get
        Set(ByVal value As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo)
            UltraToolTipManager1.SetUltraToolTip(Me.btnChiudi, value)
        End Set
    End Property
    ''' <summary>
    ''' Imposta o restituisce la visibilità del pulsante "SALVA"
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Veldalin Property"), System.ComponentModel.DefaultValue(True)> Public Property btnSalva_Visible() As Boolean
        Get
            Return Me.btnSalva.Visible
        End Get
        Set(ByVal Value As Boolean)
            Me.btnSalva.Visible = Value
            ' RefreshButtonPosition still gives this button its right-edge slot while hidden, but
            ' CalcolaDescrizione ignores hidden buttons when it measures the free gap.
            RefreshButtonPosition()
        End Set
    End Property
    ''' <summary>
    ''' Imposta o restituisce la visibilità del pulsante "CHIUDI"
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Veldalin Property"), System.ComponentModel.DefaultValue(True)> Public Property btnChiudi_Visible() As Boolean
        Get
            Return Me.btnChiudi.Visible
        End Get
        Set(ByVal Value As Boolean)
            Me.btnChiudi.Visible = Value
            RefreshButtonPosition()
        End Set
    End Property

    ''' <summary>
    ''' Riporta il pulsante "SALVA" alle caratteristiche di default
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ResetSalva()
        Me.btnSalva.Text = "Salva"
        ' Resetting the size is needed because btnSalva_Text may have widened the button beyond
        ' DEFAULT_SIZE.
        Me.btnSalva.Size = DEFAULT_SIZE
        RefreshButtonPosition()
    End Sub
    ''' <summary>
    ''' Riporta il pulsante "CHIUDI" alle caratteristiche di default
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ResetChiudi()
        Me.btnChiudi.Text = "Chiudi"
        Me.btnChiudi.Size = DEFAULT_SIZE
        RefreshButtonPosition()
    End Sub
    ''' <summary>
    ''' Evento click del pulsante "SALVA"
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Event btnSalva_Click()
    ''' <summary>
    ''' Relays the inner button's click as a parameterless event of the user control, so the host
    ''' form never handles btnSalva directly.
    ''' </summary>
    Private Sub btnSalva_Click1(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSalva.Click
        RaiseEvent btnSalva_Click()
    End Sub
    ''' <summary>
    ''' Evento click del pulsante "CHIUDI"
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Event btnChiudi_Click()
    Private Sub btnChiudi_Click1(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChiudi.Click
        RaiseEvent btnChiudi_Click()
    End Sub

#End Region

#Region "Private property - IsModal"
    ''' <summary>
    ''' Imposta cofigurazione con pulsantiera dentro una 'maschera di inserimento dati'
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Veldalin Property"), System.ComponentModel.DefaultValue(False)> Public Property isModalForm() As Boolean
        Get
            Return _isModal
        End Get
        Set(ByVal value As Boolean)
            ' Only stored here; the layout changes wait for the next Load or Resize event.
            _isModal = value
        End Set
    End Property

    Private Sub ucPulsantiera_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If _isModal Then
            ' In modal mode the group box is inset 7 px from the left and fixed at 33 px high,
            ' with its width tracking the control (14 px narrower).
            Me.gbPulsanti.Location = New System.Drawing.Point(7, 6)
            Me.gbPulsanti.Size = New System.Drawing.Size(Me.Width - 14, 33)
        End If
    End Sub

    Private Sub ucPulsantiera_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        If _isModal Then
            ' On resize the height stays 33 px while the width is recomputed, here 16 px less than
            ' the control width.
            Me.gbPulsanti.Size = New System.Drawing.Size(Me.Width - 16, 33)
        End If
    End Sub
#End Region

#Region "Custom property"

    ''' <summary>
    ''' Consente di aggiungere un pulsante
    ''' </summary>
    ''' <param name="key">Identifica il pulsante</param>
    ''' <param name="text">Testo da visualizzare</param>
    ''' <param name="align">Allineamento rispetto ai pulsanti predefiniti</param>
    ''' <remarks>La Width del pulsante verrà ricalcolata in funzione del testo da visualizzare</remarks>
    Public Sub AddButton(ByVal key As String, ByVal text As String, Optional ByVal align As Infragistics.Win.HAlign = Infragistics.Win.HAlign.Default)
        ' An empty Size and Point (0,0) tell the private AddButton to size the button from its
        ' text and to compute its location from align.
        AddButton(key, text, New Size, New Point, align)
    End Sub

    ''' <summary>
    ''' Consente di aggiungere un pulsante
    ''' </summary>
    ''' <param name="key">Identifica il pulsante</param>
    ''' <param name="text">Testo da visualizzare</param>
    ''' <param name="pos">Posizione di inizio del pulsante</param>
    ''' <remarks>La Width del pulsante verrà ricalcolata in funzione del testo da visualizzare</remarks>
    Public Sub AddButton(ByVal key As String, ByVal text As String, ByVal pos As System.Drawing.Point)
        ' Alignment is forced to Default, which the private overload treats as left.
        AddButton(key, text, New Size, pos, Infragistics.Win.HAlign.Default)
    End Sub

    ''' <summary>
    ''' Consente di aggiungere un pulsante
    ''' </summary>
    ''' <param name="key">Identifica il pulsante</param>
    ''' <param name="text">Testo da visualizzare</param>
    ''' <param name="size">Dimensione del pulsante</param>
    ''' <param name="align">Allineamento rispetto ai pulsanti predefiniti</param>
    ''' <remarks></remarks>
    Public Sub AddButton(ByVal key As String, ByVal text As String, ByVal size As System.Drawing.Size, Optional ByVal align As Infragistics.Win.HAlign = Infragistics.Win.HAlign.Default)
        ' Passing Point (0,0) makes the private overload compute the location from size and align.
        AddButton(key, text, size, New Point, align)
    End Sub

    ''' <summary>
    ''' Consente di aggiungere un pulsante
    ''' </summary>
    ''' <param name="key">Identifica il pulsante</param>
    ''' <param name="text">Testo da visualizzare</param>
    ''' <param name="size">Dimensione del pulsante</param>
    ''' <param name="pos">Posizione di inizio del pulsante</param>
    ''' <remarks></remarks>
    Public Sub AddButton(ByVal key As String, ByVal text As String, ByVal size As System.Drawing.Size, ByVal pos As System.Drawing.Point)
        ' Alignment is forced to Default, which the private overload treats as left.
        AddButton(key, text, size, pos, Infragistics.Win.HAlign.Default)
    End Sub

    Private Sub AddButton(ByVal key As String, ByVal text As String, ByVal size As System.Drawing.Size, ByVal pos As System.Drawing.Point, ByVal align As Infragistics.Win.HAlign)
        ' Key and text are trimmed before any check, so "  OK " and "OK" count as the same key.
        key = key.Trim : text = text.Trim

        If key.Length = 0 Then Throw New Exception("Specificare un nome per il pulsante che si sta aggiungendo")
        ' Array.IndexOf compares the strings exactly, case included, so "Ok" and "OK" are two
        ' different keys.
        If Array.IndexOf(_buttons, key) >= 0 Then Throw New Exception("Specificare un ALTRO nome per il pulsante che si sta aggiungendo")

        If text.Length = 0 Then Throw New Exception("Specificare un testo per il pulsante che si sta aggiungendo")

        Dim btnNew As New Infragistics.Win.Misc.UltraButton
        btnNew.Name = key
        ' With a style set name, RicalcolaDimensione takes the font from the style library's
        ' UltraButton role instead of from the button's own appearance.
        btnNew.StyleSetName = "PulsantieraStyle"
        btnNew.Text = text

        Dim _anchor As System.Windows.Forms.AnchorStyles = Windows.Forms.AnchorStyles.None
        ' The anchor stores the alignment: RefreshButtonPosition, RicalcolaLocation,
        ' CalcolaDescrizione and CalcolaProgress all tell left from right buttons only by
        ' comparing against Bottom|Left or Bottom|Right. Center gets Bottom alone, and any other
        ' HAlign value leaves None.
        Select Case align
            Case Infragistics.Win.HAlign.Default, Infragistics.Win.HAlign.Left
                _anchor = AnchorStyles.Bottom Or AnchorStyles.Left
            Case Infragistics.Win.HAlign.Right
                _anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            Case Infragistics.Win.HAlign.Center
                _anchor = AnchorStyles.Bottom
        End Select
        btnNew.Anchor = _anchor

        ' A zero in either dimension discards the whole given size, so Size(100,0) still means a
        ' width measured from the text.
        If size.Width = 0 Or size.Height = 0 Then
            btnNew.Size = RicalcolaDimensione(text, btnNew)
        Else
            btnNew.Size = size
        End If

        ' RicalcolaLocation can throw when the button would not fit; it runs before the key is
        ' stored or the button is added, so a failed AddButton leaves the bar unchanged.
        If pos.X <= 0 Or pos.Y <= 0 Then
            btnNew.Location = RicalcolaLocation(btnNew.Size, align)
        Else
            btnNew.Location = pos
        End If

        ' The array grows by one per button, keeping insertion order, which RefreshButtonPosition
        ' uses for layout. The key is kept only once its button is in gbPulsanti.
        ReDim Preserve _buttons(_buttons.Length)
        _buttons(_buttons.Length - 1) = key
        Me.gbPulsanti.Controls.Add(btnNew)
        ' Every added button shares one handler, which tells the buttons apart by Name, the
        ' trimmed key.
        AddHandler btnNew.Click, AddressOf Button_Click

        ' This relayout sets the location of every left- and right-anchored key in _buttons again,
        ' in insertion order.
        RefreshButtonPosition()
    End Sub

    Private Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The sender is always an UltraButton here because this handler is attached only in
        ' AddButton; the event args carry its Name, which is the key given to AddButton.
        RaiseEvent Clicked(sender, New ClickedEventHandler(CType(sender, Infragistics.Win.Misc.UltraButton).Name))
    End Sub

    ''' <summary>
    ''' Estimates the width the button needs for text in the font the button will actually draw
    ''' with. The height is always 22.
    ''' </summary>
    Private Function RicalcolaDimensione(ByVal text As String, ByVal btn As Infragistics.Win.Misc.UltraButton) As System.Drawing.Size

        Dim _font As Font = Nothing
        Dim data As Infragistics.Win.AppearanceData = New Infragistics.Win.AppearanceData
        ' A non-empty style set name means the font comes from the app-style role for UltraButton
        ' in its Normal state, resolved with a fixed AppearancePropFlags mask; otherwise the
        ' button's own Appearance data is used.
        If btn.StyleSetName.Length > 0 Then
            Dim role As Infragistics.Win.AppStyling.UIRole = Infragistics.Win.AppStyling.StyleManager.FromName(btn.StyleSetName).GetRole(btn.ComponentRole, "UltraButton")
            Dim flags As Infragistics.Win.AppearancePropFlags = CType(65011720L, Infragistics.Win.AppearancePropFlags)
            role.ResolveAppearance(data, flags, Infragistics.Win.AppStyling.RoleState.Normal)
        Else
            data = btn.Appearance.Data
        End If
        ' Font fields left unset fall back to this control's Font: a null name uses its family, a
        ' size of 0 uses its size, and each style flag counts only when it is
        ' DefaultableBoolean.True.
        If Not IsNothing(data) AndAlso data.HasFontData Then
            ' The FontStyle values are separate bits, so adding them gives the same result as
            ' Or-ing them, for example Bold + Italic.
            _font = New Font(If(IsNothing(data.FontData.Name), Me.Font.FontFamily, New FontFamily(data.FontData.Name)), _
                                                   CType(IIf(data.FontData.SizeInPoints = 0, Me.Font.Size, data.FontData.SizeInPoints), Single), _
                                                   CType(IIf(data.FontData.Bold = Infragistics.Win.DefaultableBoolean.True, FontStyle.Bold, FontStyle.Regular) + _
                                                         IIf(data.FontData.Italic = Infragistics.Win.DefaultableBoolean.True, FontStyle.Italic, FontStyle.Regular) + _
                                                         IIf(data.FontData.Strikeout = Infragistics.Win.DefaultableBoolean.True, FontStyle.Strikeout, FontStyle.Regular) + _
                                                         IIf(data.FontData.Underline = Infragistics.Win.DefaultableBoolean.True, FontStyle.Underline, FontStyle.Regular), _
                                                         FontStyle), System.Drawing.GraphicsUnit.Point)
        Else
            ' With no font data available, the control's own font is rebuilt with its family, size
            ' and style bits.
            _font = New Font(Me.Font.FontFamily, Me.Font.Size, _
                             CType(IIf(Me.Font.Bold, FontStyle.Bold, FontStyle.Regular) + _
                                                         IIf(Me.Font.Italic, FontStyle.Italic, FontStyle.Regular) + _
                                                         IIf(Me.Font.Strikeout, FontStyle.Strikeout, FontStyle.Regular) + _
                                                         IIf(Me.Font.Underline, FontStyle.Underline, FontStyle.Regular), _
                                                        FontStyle), System.Drawing.GraphicsUnit.Point)
        End If
        ' Math.Round rounds halves to the even number by default, so 57.5 becomes 58 and 58.5
        ' becomes 58.
        Dim _text_width As Integer = Math.Round(Stringhe._Stringhe.MeasureString(text, _font).Width)
        ' Example: a measured width of 57.6 rounds to 58, giving Size(74, 22).
        Return New System.Drawing.Size(_text_width + 16, 22)

    End Function

    ''' <summary>
    ''' Finds a free spot for a new button in its alignment group by scanning the visible
    ''' UltraButtons already in gbPulsanti. Y is always 5.
    ''' </summary>
    Private Function RicalcolaLocation(ByVal _size As Size, ByVal align As Infragistics.Win.HAlign) As System.Drawing.Point
        Select Case align
            Case Infragistics.Win.HAlign.Default, Infragistics.Win.HAlign.Left
                Dim _pos_left As New Point(8, 5)
                ' The scan follows the order of the Controls collection. X only moves past buttons
                ' whose Left is at or beyond the current X. Example: buttons at 8 (82 wide) then
                ' at 98 (60 wide) move X from 8 to 98 and then to 166.
                For Each ctrl As Object In Me.gbPulsanti.Controls
                    If TypeOf ctrl Is Infragistics.Win.Misc.UltraButton Then
                        With DirectCast(ctrl, Infragistics.Win.Misc.UltraButton)
                            If .Visible Then
                                If .Anchor = (AnchorStyles.Bottom Or AnchorStyles.Left) AndAlso _pos_left.X <= .Left Then
                                    _pos_left.X = .Left + .Width + 8
                                End If
                                ' The fit check runs only while visiting a visible button, and it
                                ' needs 8 px free at the right end of the group box.
                                If _pos_left.X + _size.Width > Me.gbPulsanti.Width - 8 Then
                                    Throw New Exception("Il pulsante esce dalla barra dei pulsanti.")
                                End If
                            End If
                        End With
                    End If
                Next
                Return _pos_left
            Case Infragistics.Win.HAlign.Right
                ' Starts flush right with an 8 px margin: in a 400 px box, an 82 px button starts
                ' at 310.
                Dim _pos_right As New Point(Me.gbPulsanti.Width - _size.Width - 8, 5)
                For Each ctrl As Object In Me.gbPulsanti.Controls
                    If TypeOf ctrl Is Infragistics.Win.Misc.UltraButton Then
                        With DirectCast(ctrl, Infragistics.Win.Misc.UltraButton)
                            If .Visible Then
                                ' A right-anchored button that overlaps pushes the new one to its
                                ' left: a button already at 310 moves the new 82 px button to 310
                                ' - 82 - 8 = 220.
                                If .Anchor = (AnchorStyles.Bottom Or AnchorStyles.Right) AndAlso _pos_right.X + _size.Width >= .Left Then
                                    _pos_right.X = .Left - _size.Width - 8
                                End If
                                ' The exception is raised once the new button's right edge would
                                ' be at or before 8 px.
                                If _pos_right.X + _size.Width <= 8 Then
                                    Throw New Exception("Il pulsante esce dalla barra dei pulsanti.")
                                End If
                            End If
                        End With
                    End If
                Next
                Return _pos_right
            Case Infragistics.Win.HAlign.Center
                Dim _pos_center As New Point(Me.gbPulsanti.Width - _size.Width, 5)
                ' Centered within the group box with no reference to the other buttons: (400 - 82)
                ' / 2 = 159. The Double-to-Integer conversion rounds halves to the even number.
                _pos_center.X = CType(_pos_center.X / 2, Integer)
                Return _pos_center
            Case Else
                ' Alignments not handled above land at the group box origin.
                Return New Point(0, 0)


        End Select
    End Function
    ''' <summary>
    ''' Lays out the buttons, then the description, then the progress bar. Each later step reads the
    ''' positions set by the earlier ones, so this order must be kept.
    ''' </summary>
    Public Sub RefreshButtonPosition()
        Dim left() As String = {}
        ' The fixed buttons come first in the right group, so btnChiudi always takes the rightmost
        ' slot and btnSalva the next, whether or not they are visible. Both are looked up by name
        ' in gbPulsanti.Controls, so they must be children of gbPulsanti.
        Dim right() As String = {btnChiudi.Name, btnSalva.Name}

        For Each key As String In _buttons
            ' The collection is indexed by key, which is the control's Name as set in AddButton.
            With Me.gbPulsanti.Controls(key)
                If .Anchor = (AnchorStyles.Bottom Or AnchorStyles.Right) Then
                    ReDim Preserve right(right.Length)
                    right(right.Length - 1) = .Name
                ElseIf .Anchor = (AnchorStyles.Bottom Or AnchorStyles.Left) Then
                    ReDim Preserve left(left.Length)
                    left(left.Length - 1) = .Name
                ' Center-anchored buttons are left out of both lists and keep the location
                ' RicalcolaLocation gave them.
                ElseIf .Anchor = AnchorStyles.Bottom Then

                End If
            End With
        Next

        ' Left buttons are packed from X = 8 with 8 px gaps: an 82 px button at 8 puts the next
        ' one at 98. Hidden buttons still take their slot.
        Dim last As New System.Drawing.Point(8, 5)
        For Each key As String In left
            With Me.gbPulsanti.Controls(key)
                .Location = last
                last.X += .Width + 8
            End With
        Next

        ' Right buttons are packed leftwards from the box's right edge. In a 400 px box, btnChiudi
        ' (82) goes to 310, btnSalva (82) to 220, and a 100 px added right button to 112.
        last = New System.Drawing.Point(Me.gbPulsanti.Width, 5)
        For Each key As String In right
            With Me.gbPulsanti.Controls(key)
                last.X -= .Width + 8
                .Location = last
            End With
        Next

        ' The description must be placed before the progress bar, because CalcolaProgress uses the
        ' label's visibility and bounds.
        CalcolaDescrizione()
        CalcolaProgress()
    End Sub

#Region "Buttons Personalizzati - PROPERTY"
    ''' <summary>
    ''' As the Default property, this makes bar("key").Appearance reach the button's Appearance.
    ''' FindButton searches by name, so the fixed buttons can also be reached through it.
    ''' </summary>
    Default Property ButtonAppearance(ByVal key As String) As Infragistics.Win.Appearance
        Get
            Dim btn As Infragistics.Win.Misc.UltraButton = FindButton(key)
            If Not IsNothing(btn) Then
                Return btn.Appearance
            Else
                Throw New Exception("Controllo non trovato")
            End If
        End Get
        Set(ByVal value As Infragistics.Win.Appearance)
            Dim btn As Infragistics.Win.Misc.UltraButton = FindButton(key)
            If Not IsNothing(btn) Then
                btn.Appearance = value
            Else
                Throw New Exception("Controllo non trovato")
            End If
        End Set
    End Property
    Property ButtonEnabled(ByVal key As String) As Boolean
        Get
            Dim btn As Infragistics.Win.Misc.UltraButton = FindButton(key)
            If Not IsNothing(btn) Then
                Return btn.Enabled
            Else
                Throw New Exception("Controllo non trovato")
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim btn As Infragistics.Win.Misc.UltraButton = FindButton(key)
            If Not IsNothing(btn) Then
                btn.Enabled = value
            Else
                Throw New Exception("Controllo non trovato")
            End If
        End Set
    End Property
    Property ButtonSize(ByVal key As String) As System.Drawing.Size
        Get
            Dim btn As Infragistics.Win.Misc.UltraButton = FindButton(key)
            If Not IsNothing(btn) Then
                Return btn.Size
            Else
                Throw New Exception("Controllo non trovato")
            End If
        End Get
        Set(ByVal value As System.Drawing.Size)
            Dim btn As Infragistics.Win.Misc.UltraButton = FindButton(key)
            If Not IsNothing(btn) Then
                btn.Size = value
                ' A new size moves the buttons around it, so the bar is laid out again.
                RefreshButtonPosition()
            Else
                Throw New Exception("Controllo non trovato")
            End If
        End Set
    End Property
    Property ButtonTabIndex(ByVal key As String) As Integer
        Get
            Dim btn As Infragistics.Win.Misc.UltraButton = FindButton(key)
            If Not IsNothing(btn) Then
                Return btn.TabIndex
            Else
                Throw New Exception("Controllo non trovato")
            End If
        End Get
        Set(ByVal value As Integer)
            Dim btn As Infragistics.Win.Misc.UltraButton = FindButton(key)
            If Not IsNothing(btn) Then
                btn.TabIndex = value
            Else
                Throw New Exception("Controllo non trovato")
            End If
        End Set
    End Property
    ''' <summary>
    ''' reSize defaults to False: the text changes but the button keeps its width and the layout is
    ''' not refreshed.
    ''' </summary>
    Property ButtonText(ByVal key As String, Optional ByVal reSize As Boolean = False) As String
        Get
            Dim btn As Infragistics.Win.Misc.UltraButton = FindButton(key)
            If Not IsNothing(btn) Then
                Return btn.Text
            Else
                Throw New Exception("Controllo non trovato")
            End If
        End Get
        Set(ByVal value As String)
            Dim btn As Infragistics.Win.Misc.UltraButton = FindButton(key)
            If Not IsNothing(btn) Then
                btn.Text = value
                If reSize Then
                    ' Unlike btnSalva_Text, there is no DEFAULT_SIZE floor, so a short text can
                    ' make the button narrower than 82 px.
                    btn.Size = RicalcolaDimensione(value, btn)
                    RefreshButtonPosition()
                End If
            Else
                Throw New Exception("Controllo non trovato")
            End If
        End Set
    End Property
    Property ButtonToolTip(ByVal key As String) As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo
        Get
            Dim btn As Infragistics.Win.Misc.UltraButton = FindButton(key)
            If Not IsNothing(btn) Then
                Return UltraToolTipManager1.GetUltraToolTip(btn)
            Else
                Throw New Exception("Controllo non trovato")
            End If
        End Get
        Set(ByVal value As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo)
            Dim btn As Infragistics.Win.Misc.UltraButton = FindButton(key)
            If Not IsNothing(btn) Then
                UltraToolTipManager1.SetUltraToolTip(btn, value)
            Else
                Throw New Exception("Controllo non trovato")
            End If
        End Set
    End Property
    Property ButtonVisible(ByVal key As String) As Boolean
        Get
            Dim btn As Infragistics.Win.Misc.UltraButton = FindButton(key)
            If Not IsNothing(btn) Then
                Return btn.Visible
            Else
                Throw New Exception("Controllo non trovato")
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim btn As Infragistics.Win.Misc.UltraButton = FindButton(key)
            If Not IsNothing(btn) Then
                ' This triggers no relayout. The description and progress bar keep their bounds
                ' until something else calls RefreshButtonPosition.
                btn.Visible = value
            Else
                Throw New Exception("Controllo non trovato")
            End If
        End Set
    End Property

#End Region

#Region "Buttons Personalizzati - FUNCTION"
    Public Function ButtonExists(ByVal key As String) As Boolean
        ' Checks only the keys registered by AddButton, so the names of btnSalva and btnChiudi
        ' return False here even though FindButton finds them.
        Return IIf(Array.IndexOf(_buttons, key) >= 0, True, False)
    End Function
    ''' <summary>
    ''' Returns the first UltraButton directly inside gbPulsanti whose Name matches exactly, or
    ''' Nothing. Every Button* property turns Nothing into a "Controllo non trovato" exception.
    ''' </summary>
    Private Function FindButton(ByVal name As String) As Infragistics.Win.Misc.UltraButton
        For Each obj As Object In Me.gbPulsanti.Controls
            If TypeOf obj Is Infragistics.Win.Misc.UltraButton Then
                If DirectCast(obj, Infragistics.Win.Misc.UltraButton).Name = name Then
                    Return obj
                End If
            End If
        Next
        Return Nothing
    End Function
#End Region

#End Region

#Region "Descrizione"
    ''' <summary>
    ''' Gates both description events and sets the label's cursor.
    ''' </summary>
    Private _DescrizioneClicked As Boolean

    ''' <summary>
    ''' Imposta se la Descrizione sarà cliccabile. Lo statuto cambierà in base a tale imopstazione.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks> lo statuto cambierà in base a tale imopstazione.</remarks>
    <System.ComponentModel.Category("Veldalin Property"), System.ComponentModel.DefaultValue(False)> Public Property DescrizioneEnabledClicked() As Boolean
        Get
            Return _DescrizioneClicked
        End Get
        Set(ByVal value As Boolean)
            ' The hand cursor shows the user that the description is clickable; the label stays
            ' clickable either way, but the events are suppressed while this is False.
            _DescrizioneClicked = value
            If _DescrizioneClicked Then
                Me.lblDescrizione.Cursor = Cursors.Hand
            Else
                Me.lblDescrizione.Cursor = Cursors.Default
            End If
        End Set
    End Property
    Public Event DescrizioneClicked()
    Public Event DescrizioneDoubleClicked()

    Private Sub lbl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDescrizione.Click
        If _DescrizioneClicked Then
            RaiseEvent DescrizioneClicked()
        End If
    End Sub
    Private Sub lbl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDescrizione.DoubleClick
        If _DescrizioneClicked Then
            RaiseEvent DescrizioneDoubleClicked()
        End If
    End Sub

    ''' <summary>
    ''' Imposta o restituisce il testo della Descrizione
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Descrizione() As String
        Get
            Return Me.lblDescrizione.Text
        End Get
        Set(ByVal Value As String)
            ' The text is trimmed before it is stored; a blank result makes CalcolaDescrizione
            ' hide the label during the relayout.
            Me.lblDescrizione.Text = Stringhe._Stringhe.Assegna(Value, "").Trim
            RefreshButtonPosition()
        End Set
    End Property

    ''' <summary>
    ''' Restituisce la visibilità attuale della Descrizione
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DescrizioneIsVisible() As Boolean
        Get
            Return Me.lblDescrizione.Visible
        End Get
    End Property

    'Calcolo la posizione e la lunghezza della Descrizione
    Private Sub CalcolaDescrizione()
        ' Empty text hides the label outright, and CalcolaProgress then takes the whole free gap
        ' for itself.
        If Me.lblDescrizione.Text.Trim.Length = 0 Then
            Me.lblDescrizione.Visible = False
        Else
            ' The label spans from just past the last visible left button to 8 px before the
            ' leftmost visible right button, at Y 5 and 22 px high. Only the X of _pos_right is
            ' used.
            Dim _pos_left As New Point(8, 5)
            Dim _pos_right As New Point(Me.gbPulsanti.Width, 6)
            For Each key As String In _buttons
                With Me.gbPulsanti.Controls(key)
                    If .Visible Then
                        ' Only visible added buttons narrow the gap; hidden ones still hold slots
                        ' in RefreshButtonPosition but are ignored here.
                        If .Anchor = (AnchorStyles.Bottom Or AnchorStyles.Left) AndAlso _pos_left.X <= .Left Then
                            _pos_left.X = .Location.X + .Size.Width + 8
                        ElseIf .Anchor = (AnchorStyles.Bottom Or AnchorStyles.Right) AndAlso _pos_right.X > .Left Then
                            _pos_right.X = .Left - 8
                        End If
                    End If
                End With
            Next
            ' The fixed buttons are not in _buttons, so they are checked separately.
            If Me.btnChiudi.Visible AndAlso _pos_right.X > Me.btnChiudi.Left Then
                _pos_right.X = Me.btnChiudi.Left - 8
            End If
            If Me.btnSalva.Visible AndAlso _pos_right.X > Me.btnSalva.Left Then
                _pos_right.X = Me.btnSalva.Left - 8
            End If

            ' Example: box 400 wide, one visible 82 px left button at 8, and btnSalva at 220 give
            ' a label at (98, 5) that is 212 - 98 = 114 px wide. Without a positive width the
            ' label is hidden.
            If _pos_left.X < _pos_right.X Then
                Me.lblDescrizione.Location = _pos_left
                Me.lblDescrizione.Size = New System.Drawing.Size(_pos_right.X - _pos_left.X, 22)
                Me.lblDescrizione.Visible = True
            Else
                Me.lblDescrizione.Visible = False
            End If
        End If
    End Sub
#End Region

#Region "Status"
    ''' <summary>
    ''' Starts as Normale, the first enum value, so the first assignment of Normale changes nothing.
    ''' </summary>
    Private _Status As typeStatus
    ''' <summary>
    ''' Imposta solo l'aspetto grafico della pulsantiera cambiando il colore dello sfondo e la icona di stato
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Veldalin Property"), System.ComponentModel.DefaultValue(0)> Public Property Status() As typeStatus
        Get
            Return _Status
        End Get
        Set(ByVal Value As typeStatus)
            ' Appearance is touched only when the value actually changes, so setting the same
            ' status again is cheap.
            If Value <> _Status Then
                Select Case Value
                    Case typeStatus.Normale
                        Me.gbPulsanti.ContentAreaAppearance.ImageBackground = Nothing
                    Case typeStatus.Corretto
                        Me.gbPulsanti.ContentAreaAppearance.ImageBackground = My.Resources.backcolor_correct
                    Case typeStatus.Avviso
                        Me.gbPulsanti.ContentAreaAppearance.ImageBackground = My.Resources.backcolor_alert
                    Case typeStatus.Errore
                        Me.gbPulsanti.ContentAreaAppearance.ImageBackground = My.Resources.backcolor_error
                End Select
                ' The style resource name follows the enum name, for example "Status_Avviso" for
                ' Avviso.
                Me.lblDescrizione.Appearance.StyleResourceName = "Status_" & Value.ToString
            End If
            ' Stored even when unchanged.
            _Status = Value
        End Set
    End Property
#End Region

#Region "Events"
    ''' <summary>
    ''' Normale is 0, which matches the DefaultValue(0) given to Status.
    ''' </summary>
    Public Enum typeStatus
        Normale
        Corretto
        Avviso
        Errore
    End Enum

    ''' <summary>
    ''' Event arguments for Clicked: Button_Name holds the Name of the added button that was
    ''' clicked, which is its trimmed key.
    ''' </summary>
    Public Class ClickedEventHandler
        Inherits EventArgs
        Private _key As String = String.Empty
        Public Sub New(ByVal name As String)
            _key = name
        End Sub
        ReadOnly Property Button_Name() As String
            Get
                Return _key
            End Get
        End Property
    End Class
    Public Delegate Sub onClickedEventHandler(ByVal sender As Object, ByVal e As ClickedEventHandler)
    ''' <summary>
    ''' Raised only for buttons added through AddButton; the fixed buttons raise btnSalva_Click and
    ''' btnChiudi_Click instead.
    ''' </summary>
    Public Event Clicked As onClickedEventHandler
#End Region

#Region "Progress"
    Private _progressVisible As Boolean


    <System.ComponentModel.Category("Veldalin Property"), System.ComponentModel.DefaultValue(False)> Public Property Progress_Visible() As Boolean
        Get
            Return _progressVisible
        End Get
        Set(ByVal value As Boolean)
            ' This holds the requested visibility; the real visibility, reported by
            ' Progress_IsVisible, also depends on the space that CalcolaProgress finds.
            _progressVisible = value
            RefreshButtonPosition()
        End Set
    End Property
    ReadOnly Property Progress_IsVisible() As Boolean
        Get
            Return Me.pbProgress.Visible
        End Get
    End Property
    Private _ProgAlign As Infragistics.Win.HAlign
    <System.ComponentModel.Category("Veldalin Property"), System.ComponentModel.DefaultValue(0)> Public Property Progress_Align() As Infragistics.Win.HAlign
        Get
            Return _ProgAlign
        End Get
        Set(ByVal value As Infragistics.Win.HAlign)
            ' Center is refused; Left puts the bar before the description, and Right or Default
            ' puts it after.
            If value = Infragistics.Win.HAlign.Center Then Throw New Exception("Settare un altro tipo di allineamento")
            _ProgAlign = value
            RefreshButtonPosition()
        End Set
    End Property
    Private _ProgWidthPercent As Integer = 20
    <System.ComponentModel.Category("Veldalin Property"), System.ComponentModel.DefaultValue(20)> Public Property Progress_WidthPercent() As Integer
        Get
            Return _ProgWidthPercent
        End Get
        Set(ByVal value As Integer)
            ' Accepted only when greater than 1 and at most 100; any other value throws and the
            ' old percentage stays.
            If value > 1 And value <= 100 Then
                _ProgWidthPercent = value
                RefreshButtonPosition()
            Else
                Throw New Exception("Specificare un valore compreso tra 1 e 100")
            End If
        End Set
    End Property

    Private Sub CalcolaProgress()
        ' With the description shown, the bar takes a share of the label's width. Without it, the
        ' bar fills the whole free gap between the button groups.
        If Not _progressVisible Then
            pbProgress.Visible = False
        ElseIf Me.lblDescrizione.Visible Then

            ' Example: a 114 px label at 20 percent gives 22.8, which stays below
            ' PROGRESS_MIN_WIDTH (30) once rounded, so the bar will be hidden.
            pbProgress.Width = SyveRen.Numeri._Numeri.Round(Me.lblDescrizione.Width * _ProgWidthPercent / 100, 0)

            Select Case _ProgAlign
                Case Infragistics.Win.HAlign.Left
                    ' The bar takes the label's old left edge, and the label moves right by the
                    ' bar width plus an 8 px gap.
                    pbProgress.Left = Me.lblDescrizione.Left
                    Me.lblDescrizione.Left = pbProgress.Left + pbProgress.Width + 8
                    Me.lblDescrizione.Width -= pbProgress.Width + 8
                Case Infragistics.Win.HAlign.Right, Infragistics.Win.HAlign.Default
                    ' Example: a label at 98 that is 114 px wide, with a 57 px bar, puts the bar
                    ' at 155 and cuts the label to 155 - 8 - 98 = 49 px.
                    pbProgress.Left = Me.lblDescrizione.Left + Me.lblDescrizione.Width - pbProgress.Width
                    Me.lblDescrizione.Width = pbProgress.Left - 8 - Me.lblDescrizione.Left
            End Select

            ' The label has already been shortened at this point, whatever the outcome of this
            ' check.
            If pbProgress.Width >= PROGRESS_MIN_WIDTH Then
                pbProgress.Visible = True
            Else
                pbProgress.Visible = False
            End If
        Else
            'caso senza descrizione visibile

            Dim _last_position As New Point(8, 6), _end_position As New Size(Me.gbPulsanti.Width, 22)
            ' Same gap search as CalcolaDescrizione, but the right bound is kept in
            ' _end_position.Width and the bar sits at Y 6, 22 px high.
            For Each key As String In _buttons
                With Me.gbPulsanti.Controls(key)
                    If .Visible Then
                        If .Anchor = (AnchorStyles.Bottom Or AnchorStyles.Left) AndAlso _last_position.X <= .Left Then
                            _last_position.X = .Location.X + .Size.Width + 8
                        ElseIf .Anchor = (AnchorStyles.Bottom Or AnchorStyles.Right) AndAlso _end_position.Width > .Left Then
                            _end_position.Width = .Left - 8
                        End If
                    End If
                End With
            Next
            If Me.btnChiudi.Visible AndAlso _end_position.Width > Me.btnChiudi.Left Then
                _end_position.Width = Me.btnChiudi.Left - 8
            End If
            If Me.btnSalva.Visible AndAlso _end_position.Width > Me.btnSalva.Left Then
                _end_position.Width = Me.btnSalva.Left - 8
            End If
            ' This turns the right bound into a width. For example, a bound of 212 and a left edge
            ' of 98 give a 114 px bar.
            _end_position.Width -= _last_position.X 'rimuove lo spazio a sinistra

            If _end_position.Width >= PROGRESS_MIN_WIDTH Then
                pbProgress.Location = _last_position
                pbProgress.Size = _end_position
                pbProgress.Visible = True
            Else
                pbProgress.Visible = False
            End If
        End If
    End Sub

#Region "Proprietà dell'UltraProgressBar"
    <System.ComponentModel.Category("Veldalin Property"), System.ComponentModel.DefaultValue(100)> Public Property Progress_Maximum() As Integer
        Get
            Return Me.pbProgress.Maximum
        End Get
        Set(ByVal value As Integer)
            Me.pbProgress.Maximum = value
        End Set
    End Property
    <System.ComponentModel.Category("Veldalin Property"), System.ComponentModel.DefaultValue(0)> Public Property Progress_Minimum() As Integer
        Get
            Return Me.pbProgress.Minimum
        End Get
        Set(ByVal value As Integer)
            Me.pbProgress.Minimum = value
        End Set
    End Property
    <System.ComponentModel.Category("Veldalin Property"), System.ComponentModel.DefaultValue(0)> Public Property Progress_Value() As Integer
        Get
            Return Me.pbProgress.Value
        End Get
        Set(ByVal value As Integer)
            Me.pbProgress.Value = value
            ' Refresh repaints at once, so the new value shows even while the caller keeps the UI
            ' thread busy.
            Me.Refresh()
        End Set
    End Property
    Private _Increment As Integer = 1
    <System.ComponentModel.Category("Veldalin Property"), System.ComponentModel.DefaultValue(1)> Public Property Progress_IncrementValue() As Integer
        Get
            Return _Increment
        End Get
        Set(ByVal value As Integer)
            _Increment = value
        End Set
    End Property
    Public Sub Progress_Increment()
        ' Capped at Maximum: a value of 98 with an increment of 5 and a Maximum of 100 becomes
        ' 100.
        Me.pbProgress.Value = Math.Min(Me.pbProgress.Value + _Increment, Me.pbProgress.Maximum)
        Me.Refresh()
    End Sub
#End Region

#End Region

#Region "Nascondo le property che non mi servono"

    ''' <summary>
    ''' Hidden from the property grid and shown as read-only in the designer; the property still
    ''' passes straight through to the base control in code.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> <System.ComponentModel.ReadOnly(True)> Public Overrides Property MinimumSize() As System.Drawing.Size
        Get
            Return MyBase.MinimumSize
        End Get
        Set(ByVal value As System.Drawing.Size)
            MyBase.MinimumSize = value
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> <System.ComponentModel.ReadOnly(True)> Public Overrides Property MaximumSize() As System.Drawing.Size
        Get
            Return MyBase.MaximumSize
        End Get
        Set(ByVal value As System.Drawing.Size)
            MyBase.MaximumSize = value
        End Set
    End Property

#End Region

End Class
