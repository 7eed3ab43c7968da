Imports Infragistics.Win.UltraWinMaskedEdit
Imports Infragistics.Win.Misc
Imports System.ComponentModel
Imports System.Windows.Forms
Partial Public Class VeldalinMaskedEdit
    Inherits UltraMaskedEdit
    Implements System.ComponentModel.ISupportInitialize

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Set True by ValidationFalse, and back to False by RefreshAll and by the Validating handler
    ''' when it writes its own message. While True, RefreshTipo and the Validated handler leave the
    ''' notification text alone instead of restoring NotificationTextDefault.
    ''' </summary>
    Private _msgCustomize As Boolean = False

    ''' <summary>
    ''' The type as chosen through Tipo; KeyDown, KeyPress, the Text setter and the Validating
    ''' normalization read this one.
    ''' </summary>
    Private _tipo As typeText = typeText.None
    ''' <summary>
    ''' The format in effect: equal to _tipo, except that for CodiceFiscalePartitaIVA it is always
    ''' CodiceFiscale or PartitaIVA, never the combined value itself. RefreshTipo, Value and the
    ''' deeper validation read it.
    ''' </summary>
    Private _tipo2 As typeText = typeText.None
    <System.ComponentModel.Category("Veldalin Property"), System.ComponentModel.DefaultValue(0)> _
    Public Property Tipo() As typeText
        Get
            Return _tipo
        End Get
        Set(ByVal value As typeText)
            ' The text is cleared first, so a value in the old format never survives a type
            ' change; an empty string skips every check in the overridden Text setter.
            Me.Text = String.Empty
            _tipo = value
            _tipo2 = value
            ' The combined type starts out as CodiceFiscale until a typed or assigned first
            ' character decides otherwise.
            If (_tipo2 = typeText.CodiceFiscalePartitaIVA) Then _tipo2 = typeText.CodiceFiscale

            ' At design time, or before a validator is set, only the fields change; the mask is
            ' then applied by EndInit's RefreshAll.
            If Not Me.DesignMode Then
                If Not IsNothing(_validator) Then
                    RefreshAll()
                    ' The event carries the chosen type as Primario and the effective type as
                    ' Secondario.
                    RaiseEvent TipoChanged(Me, New TipoChangedEventHandler(_tipo, _tipo2))
                End If
            End If
        End Set
    End Property

    Public Delegate Sub onTipoChangedEventHandler(ByVal sender As Object, ByVal e As TipoChangedEventHandler)
    Public Event TipoChanged As onTipoChangedEventHandler
    ''' <summary>
    ''' Event arguments for TipoChanged, raised from the Tipo setter, from KeyPress and from the
    ''' Text setter whenever _tipo2 changes.
    ''' </summary>
    Public Class TipoChangedEventHandler
        Inherits EventArgs
        Private _primario As typeText = typeText.None
        Private _secondario As typeText = typeText.None
        Public Sub New(ByVal primario As typeText, secondario As typeText)
            _primario = primario
            _secondario = secondario
        End Sub

        Public ReadOnly Property Primario As typeText
            Get
                Return _primario
            End Get
        End Property

        Public ReadOnly Property Secondario As typeText
            Get
                Return _secondario
            End Get
        End Property
    End Class
    'Property del validator
    Private WithEvents _validator As Infragistics.Win.Misc.UltraValidator = Nothing
    ''' <summary>
    ''' Assigning the field also moves the WithEvents link, so _validator_Validating then listens to
    ''' the new validator's Validating event.
    ''' </summary>
    <System.ComponentModel.Category("Veldalin Property")> _
    Public Property Validator As Infragistics.Win.Misc.UltraValidator
        Get
            Return _validator
        End Get
        Set(value As Infragistics.Win.Misc.UltraValidator)
            ' A first assignment and a swap to another validator are allowed, but once set the
            ' validator can't be cleared: Nothing then throws and the field keeps its value.
            If Not IsNothing(_validator) AndAlso IsNothing(value) Then
                Throw New Exception("La proprietà deve essere valorizzata.")
            Else
                _validator = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Starts False; only the Validated and Validating handlers set it True, while the Text setter
    ''' can only clear it.
    ''' </summary>
    Private _isValid As Boolean = False
    <System.ComponentModel.Category("Veldalin Property")> _
    Public ReadOnly Property isValid() As Boolean
        Get
            Return _isValid
        End Get
    End Property

    Private _selezioneOnFocus As Boolean = True
    <System.ComponentModel.DefaultValue(True), System.ComponentModel.Category("Veldalin Property")> _
    Public Property SelezioneOnFocus As Boolean
        Get
            Return _selezioneOnFocus
        End Get
        Set(value As Boolean)
            _selezioneOnFocus = value
        End Set
    End Property

    ''' <summary>
    ''' Used as the notification text whenever _msgCustomize is False; in the Validated handler a
    ''' non-empty value also wins over the specific error message.
    ''' </summary>
    Private _NotificationTextDefault As String = String.Empty
    <System.ComponentModel.Category("Veldalin Property")> _
    Public Property NotificationTextDefault As String
        Get
            Return _NotificationTextDefault
        End Get
        Set(value As String)
            _NotificationTextDefault = value
        End Set
    End Property

    Private Sub VeldalinMaskedEdit_Enter(sender As Object, e As EventArgs) Handles Me.Enter
        If _selezioneOnFocus Then Me.SelectAll()
    End Sub

    ''' <summary>
    ''' Special key handling applies only when the control is editable, and only for the time type
    ''' and the code types.
    ''' </summary>
    Private Sub VeldalinMaskedEdit_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If Not Me.ReadOnly Then
            If (_tipo = typeText.Ora) Then
                If e.KeyCode = Keys.Delete Then
                    ' Place 2 is the colon of the 99:99 mask, so a Delete there acts on the first
                    ' minute digit instead.
                    If Me.SelectionStart = 2 Then Me.SelectionStart = 3
                    ' The key is marked handled because the deletion is written by hand below.
                    e.Handled = True
                    Dim aCancellare As Integer = Me.SelectionLength
                    ' Delete with no selection removes one character.
                    If aCancellare = 0 Then aCancellare = 1
                    With Me.AccessibilityObject
                        Dim str As String = .Value
                        ' Mid used as a statement writes no more than aCancellare characters, so
                        ' one underscore of the padded string is never used. The value is written
                        ' back through AccessibilityObject, so the mask's prompt characters are
                        ' set directly. With the caret past the last character there is nothing
                        ' to delete.
                        If Me.SelectionStart < str.Length Then Mid(str, Me.SelectionStart + 1, aCancellare) = String.Empty.PadLeft(aCancellare + 1, "_"c)
                        .Value = str
                    End With
                    ' After a single-character delete the caret moves on one place, so repeated
                    ' Delete presses walk along the field; with caret 0 on "09:50", the result is
                    ' "_9:50" with the caret at 1. With a selection, the caret stays at the
                    ' selection's start.
                    If aCancellare = 1 Then Me.SelectionStart = Me.SelectionStart + 1
                End If
            ElseIf (_tipo = typeText.CodiceFiscale OrElse _tipo = typeText.CodiceFiscalePartitaIVA OrElse _tipo = typeText.PartitaIVA OrElse _tipo = typeText.CodiceCatastale) Then
                If Me.Text.Length = 0 Then
                    'In questo modo se al primo posto non c'è niente,
                    'forzo il campo a partire dalla posizione "0",
                    'solo nel caso di digitazione di caratteri,
                    'nel caso di cancellazioni, il testo viene sempre svuotato.
                    Me.SelectionStart = 0
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' The branches run in order: an empty combined field decides its effective type, an effective
    ''' CodiceFiscale filters characters at places 12 to 14, and the time type rebuilds its text by
    ''' hand for Backspace and digits.
    ''' </summary>
    Private Sub VeldalinMaskedEdit_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        If Not Me.ReadOnly Then
            If (_tipo = typeText.CodiceFiscalePartitaIVA AndAlso Me.Text.Length = 0) Then
                'Se il campo è vuoto cerco di capire come deve essere interpretato (CF o PIVA)
                If IsNumeric(e.KeyChar) AndAlso _tipo2 <> typeText.PartitaIVA Then
                    _tipo2 = typeText.PartitaIVA
                    RaiseEvent TipoChanged(Me, New TipoChangedEventHandler(_tipo, _tipo2))
                    'Se è PIVA refresho la classe per la Validazione
                    RefreshTipo()
                ElseIf Asc(e.KeyChar.ToString.ToUpper()) >= Asc("A") And Asc(e.KeyChar.ToString.ToUpper()) <= Asc("Z") Then
                    If _tipo2 <> typeText.CodiceFiscale Then
                        _tipo2 = typeText.CodiceFiscale
                        RaiseEvent TipoChanged(Me, New TipoChangedEventHandler(_tipo, _tipo2))
                        'Se è CF refresho la classe per la Validazione
                        RefreshTipo()
                    End If
                End If
            ElseIf _tipo2 = typeText.CodiceFiscale Then
                ' Character code 8 is Backspace.
                If Asc(e.KeyChar) = 8 Then
                    'Se entro con la canc non devo verificare quello che ho in imput
                ElseIf Me.SelectionStart > 11 AndAlso Me.SelectionStart < 15 Then
                    'Verifica che la selectionStat sia tra 11 e 15 (escludi): quindi 12,13 e 14, che sono
                    'i caratteri variabili del campo
                    If Not IsNumeric(e.KeyChar) AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(e.KeyChar, "[lmnpqrstuvLMNPQRSTUV]") Then
                        ' The accepted set matches the one the condition in RefreshTipo allows at
                        ' these places; any other letter is dropped.
                        e.Handled = True
                    End If
                End If
            ElseIf _tipo = typeText.Ora Then
                'Se ho ad oggi '09:50' ho le posizioni con gli indici   01234
                'Devo gestire il canc/back            il back

                If Asc(e.KeyChar) = 8 Then
                    ' The cases below index the value as the five places of the 99:99 mask.
                    ' Handled is set, so at a caret position not listed, Backspace is swallowed
                    ' without any change.
                    Dim ValoreCorrente As String = AccessibilityObject.Value
                    e.Handled = True
                    Select Case SelectionStart
                        Case 0
                            ' Backspace rebuilds the mask text by hand, within the hour: with the
                            ' caret at 0 on "09:50", the steps give "_09:50", then "_0:50" once the
                            ' hour's last digit is cut. The colon and the minutes stay.
                            ValoreCorrente = ValoreCorrente.Insert(SelectionStart, "_").Remove(2, 1)
                            MyBase.Text = ValoreCorrente
                        Case 1
                            ' With the caret at 1 on "09:50", the steps give "0_9:50", then
                            ' "0_:50".
                            ValoreCorrente = ValoreCorrente.Insert(SelectionStart, "_").Remove(2, 1)
                            MyBase.Text = ValoreCorrente
                        ' With the caret at 3 on "09:50", the steps give "09:_50" and then, cut to
                        ' five characters, "09:_5".
                        Case 3
                            ValoreCorrente = ValoreCorrente.Insert(SelectionStart, "_").Substring(0, 5)
                            MyBase.Text = ValoreCorrente
                    End Select
                    ' After a Backspace at the first minute digit, the caret steps back before the
                    ' colon.
                    If Me.SelectionStart = 3 Then Me.SelectionStart = 2
                ElseIf IsNumeric(e.KeyChar) Then
                    Dim ValoreCorrente As String = AccessibilityObject.Value
                    e.Handled = True
                    Select Case Me.SelectionStart
                        ' A first hour digit above 2 cannot start an hour, so it is written as the
                        ' second digit when that place is empty: typing 7 on "__:__" gives "_7:__"
                        ' with the caret at 3. If the second place is filled, the digit is
                        ' ignored.
                        Case 0
                            If CInt(e.KeyChar.ToString) > 2 Then
                                If ValoreCorrente.Substring(1, 1) = "_" Then
                                    SelectionStart = 1
                                    ReplaceChar(ValoreCorrente, e.KeyChar)
                                    SelectionStart = 3
                                End If
                            Else
                                ReplaceChar(ValoreCorrente, e.KeyChar)
                            End If
                        ' When the hour starts with 2, only 0 to 3 are accepted, so typing 5 on
                        ' "2_:__" changes nothing.
                        Case 1
                            If ValoreCorrente.StartsWith(2) Then
                                If CInt(e.KeyChar.ToString) < 4 Then
                                    ReplaceChar(ValoreCorrente, e.KeyChar)
                                End If
                            Else
                                ReplaceChar(ValoreCorrente, e.KeyChar)
                            End If
                        ' Typing on the colon goes to the first minute digit. A digit above 5 is
                        ' written as the second minute digit when that place is empty, so 7 on
                        ' "09:__" gives "09:_7" with the caret at 5.
                        Case 2, 3
                            If Me.SelectionStart = 2 Then Me.SelectionStart = 3
                            If CInt(e.KeyChar.ToString) > 5 Then
                                If ValoreCorrente.Substring(4, 1) = "_" Then
                                    Me.SelectionStart = 4
                                    ReplaceChar(ValoreCorrente, e.KeyChar)
                                    Me.SelectionStart = 5
                                End If
                            Else
                                ReplaceChar(ValoreCorrente, e.KeyChar)
                            End If
                        ' The last minute digit is written as typed; any digit with the caret past
                        ' place 4 is swallowed.
                        Case 4
                            ReplaceChar(ValoreCorrente, e.KeyChar)
                    End Select

                End If
            End If
        End If
    End Sub

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub
    ''' <summary>
    ''' EndInit runs after the designer has set every property, so Tipo and Validator may be
    ''' assigned in either order. RefreshAll throws when Tipo is still None, so each runtime
    ''' instance initialized this way needs a Tipo.
    ''' </summary>
    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        If Not Me.DesignMode Then
            RefreshAll()
        End If
    End Sub

    ''' <summary>
    ''' Mid changes only the local copy, which is written to MyBase.Text, bypassing the checks of
    ''' the overridden Text setter; then the caret moves on one place.
    ''' </summary>
    Private Sub ReplaceChar(ByVal text As String, ByVal [char] As String)
        Mid(text, Me.SelectionStart + 1, 1) = [char]
        MyBase.Text = text
        Me.SelectionStart = Me.SelectionStart + 1
    End Sub

    ''' <summary>
    ''' Clearing _msgCustomize lets RefreshTipo put the default notification text back in place of
    ''' any text set by ValidationFalse.
    ''' </summary>
    Public Sub RefreshAll()
        If _tipo = typeText.None Then
            Throw New Exception("Specificare il tipo della VeldalinMaskedEdit")
        End If
        Validazioni.GruppoSpecifico(_validator, Me)
        _msgCustomize = False
        RefreshTipo()
    End Sub

    ''' <summary>
    ''' Two passes over _tipo2: the first sets the mask, the second the validator condition. None
    ''' leaves both as they are.
    ''' </summary>
    Private Sub RefreshTipo()
        If Not IsNothing(_validator) Then
            Select Case _tipo2
                Case typeText.CodiceFiscale
                    ' The condition set below also matches a 13-character form in which the
                    ' three-character group before the last letter is absent, which this 16-place
                    ' mask cannot produce.
                    Me.InputMask = ">??????aa?aa?aaa?"
                Case typeText.PartitaIVA
                    Me.InputMask = "99999999999"
                Case typeText.CAP
                    Me.InputMask = "99999"
                Case typeText.ATECO
                    Me.InputMask = "99.99.99"
                Case typeText.Data
                    Me.InputMask = "dd/MM/yyyy"
                Case typeText.Ora
                    Me.InputMask = "99:99"
                Case typeText.CodiceCatastale
                    Me.InputMask = ">?999"
            End Select
            If Not IsNothing(_validator) Then
                Dim valSett As ValidationSettings = _validator.GetValidationSettings(Me)
                ' Restores the default text unless a custom message from ValidationFalse is in
                ' force.
                If Not _msgCustomize Then valSett.NotificationSettings.Text = _NotificationTextDefault
                Select Case _tipo2
                    Case typeText.CodiceFiscale
                        valSett.Condition = New Infragistics.Win.OperatorCondition(Infragistics.Win.ConditionOperator.Match, "^[a-zA-Z]{6}[0-9lmnpqrstuvLMNPQRSTUV]{2}[a-zA-Z][0-9lmnpqrstuvLMNPQRSTUV]{2}[a-zA-Z](?:[0-9lmnpqrstuvLMNPQRSTUV]{3}|)[a-zA-Z]$")
                    Case typeText.PartitaIVA
                        valSett.Condition = New Infragistics.Win.OperatorCondition(Infragistics.Win.ConditionOperator.Match, "^\d{11}$")
                    Case typeText.CAP
                        valSett.Condition = New Infragistics.Win.OperatorCondition(Infragistics.Win.ConditionOperator.Match, "^\d{5}$")
                    Case typeText.ATECO
                        ' Besides a full code, exactly ".." (the separators with no digits) also
                        ' passes.
                        valSett.Condition = New Infragistics.Win.OperatorCondition(Infragistics.Win.ConditionOperator.Match, "(^\d{2}\.\d{2}\.\d{2}$)|(?:^\.\.$)")
                    Case typeText.Data
                        ' The same MinValue and MaxValue bound the date in the Text setter and in
                        ' the Value getter.
                        valSett.Condition = New Infragistics.Win.RangeCondition(MinValue, MaxValue, GetType(System.DateTime))
                    Case typeText.Ora
                        ' The first hour digit may be 0 to 2, so "25:10" passes here; the under-24
                        ' limit is applied later by the Validated and Validating handlers.
                        valSett.Condition = New Infragistics.Win.OperatorCondition(Infragistics.Win.ConditionOperator.Match, "^[0-2]\d[:\.][0-5]\d$")
                    Case typeText.CodiceCatastale
                        ' Reading the CodiceCatastale property creates _codiceCatastale when
                        ' needed, so in the Else branch the field is never Nothing, and that
                        ' object itself becomes the condition.
                        If Not CodiceCatastale.ValidaConDB Then
                            valSett.Condition = New Infragistics.Win.OperatorCondition(Infragistics.Win.ConditionOperator.Match, "^[A-Z]\d{3}$")
                        Else
                            valSett.Condition = _codiceCatastale
                        End If
                End Select
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only non-empty values are checked, yet the value is stored in every case. A failing check
    ''' clears _isValid; a passing one removes the validation icon but does not set _isValid True.
    ''' </summary>
    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(value As String)
            If Stringhe.Assegna(value, "").Length > 0 Then
                Dim isvalid As Boolean = True
                Select Case _tipo
                    Case typeText.CodiceFiscale
                        isvalid = System.Text.RegularExpressions.Regex.IsMatch(value, "^[a-zA-Z]{6}[0-9lmnpqrstuvLMNPQRSTUV]{2}[a-zA-Z][0-9lmnpqrstuvLMNPQRSTUV]{2}[a-zA-Z](?:[0-9lmnpqrstuvLMNPQRSTUV]{3}|)[a-zA-Z]$")
                    Case typeText.PartitaIVA
                        isvalid = System.Text.RegularExpressions.Regex.IsMatch(value, "^\d{11}$")
                    ' For the combined type isvalid stays True; only the first character is looked
                    ' at, a letter selecting the code and a digit the 11-digit number, with the
                    ' event and RefreshTipo run only when the effective type changes.
                    Case typeText.CodiceFiscalePartitaIVA
                        If System.Text.RegularExpressions.Regex.IsMatch(value(0), "[A-Za-z]") Then
                            If _tipo2 <> typeText.CodiceFiscale Then
                                _tipo2 = typeText.CodiceFiscale
                                RaiseEvent TipoChanged(Me, New TipoChangedEventHandler(_tipo, _tipo2))
                                'Se è CF refresho la classe per la Validazione
                                RefreshTipo()
                            End If
                        ElseIf System.Text.RegularExpressions.Regex.IsMatch(value(0), "[0-9]") Then
                            If _tipo2 <> typeText.PartitaIVA Then
                                _tipo2 = typeText.PartitaIVA
                                RaiseEvent TipoChanged(Me, New TipoChangedEventHandler(_tipo, _tipo2))
                                'Se è PIVA refresho la classe per la Validazione
                                RefreshTipo()
                            End If
                        End If
                    Case typeText.CAP
                        isvalid = System.Text.RegularExpressions.Regex.IsMatch(value, "^\d{5}$")
                    Case typeText.ATECO
                        isvalid = System.Text.RegularExpressions.Regex.IsMatch(value, "^\d{2}\.\d{2}\.\d{2}$")
                    Case typeText.Data
                        ' A well-shaped text that is no real date, such as 31/04, is not valid.
                        isvalid = System.Text.RegularExpressions.Regex.IsMatch(value, "^\d{2}[\/\-\.]\d{2}[\/\-\.]\d{4}$") AndAlso IsDate(value)
                        If isvalid Then
                            Dim d As Date = CDate(value)
                            If d.CompareTo(MinValue) < 0 OrElse d.CompareTo(MaxValue) > 0 Then
                                isvalid = False
                            End If
                        End If
                    Case typeText.Ora
                        isvalid = System.Text.RegularExpressions.Regex.IsMatch(value, "^[0-2]\d[:\.][0-5]\d$")
                    Case typeText.CodiceCatastale
                        isvalid = System.Text.RegularExpressions.Regex.IsMatch(value, "^[A-Z]\d{3}$")
                End Select
                ' Type None and unlisted cases keep isvalid True, so only the removal of the icon
                ' happens.
                If Not isvalid Then
                    _isValid = False
                Else
                    TogliIconaValidazione()
                End If
            End If
            MyBase.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Shadows rather than overrides, so a caller holding the control as an UltraMaskedEdit gets
    ''' the base Value. Dates, times and dotted codes come back typed when well formed; otherwise
    ''' the raw text comes back, and None yields Nothing.
    ''' </summary>
    Public Shadows Property Value() As Object
        Get
            Select Case _tipo2
                Case typeText.CodiceFiscale
                    Return Me.Text
                Case typeText.PartitaIVA
                    Return Me.Text
                Case typeText.CAP
                    Return Me.Text
                Case typeText.ATECO
                    ' The dotted code becomes a typeAteco only when all three two-digit groups are
                    ' present.
                    If System.Text.RegularExpressions.Regex.IsMatch(MyBase.Text, "^\d{2}\.\d{2}\.\d{2}$") Then
                        Dim s As String() = MyBase.Text.Split("."c)
                        Dim ateco As New typeAteco
                        ateco.Sezione = s(0)
                        ateco.Divisione = s(1)
                        ateco.Categoria = s(2)
                        Return ateco
                    Else
                        Return Me.Text
                    End If
                Case typeText.Data
                    ' Out-of-range or unparsable dates come back as text, never as a Date.
                    If System.Text.RegularExpressions.Regex.IsMatch(MyBase.Text, "^\d{2}[\/\-\.]\d{2}[\/\-\.]\d{4}$") AndAlso IsDate(MyBase.Text) Then
                        Dim d As Date = CDate(MyBase.Text)
                        If d.CompareTo(MinValue) < 0 OrElse d.CompareTo(MaxValue) > 0 Then
                            Return Me.Text
                        Else
                            Return d
                        End If
                    Else
                        Return Me.Text
                    End If
                Case typeText.Ora
                    If System.Text.RegularExpressions.Regex.IsMatch(MyBase.Text, "^[0-2]\d[:\.][0-5]\d$") Then
                        ' ":00" is appended so the time parses as hours, minutes and seconds:
                        ' "09:50" becomes a 9-hour, 50-minute TimeSpan.
                        Return System.TimeSpan.Parse(String.Concat(MyBase.Text, ":00"))
                    Else
                        Return Me.Text
                    End If
                Case typeText.CodiceCatastale
                    Return Me.Text
                Case Else
                    Return Nothing
            End Select
        End Get
        Set(ByVal value As Object)
            ' Each branch assigns through the overridden Text setter, so the same checks run;
            ' under None the value is ignored.
            Select Case _tipo2
                Case typeText.CodiceFiscale
                    Me.Text = value
                Case typeText.PartitaIVA
                    Me.Text = value
                Case typeText.CAP
                    Me.Text = value
                Case typeText.ATECO
                    If TypeOf (value) Is typeAteco Then
                        ' Each part is left-padded with zeros: Sezione "1", Divisione "2" and
                        ' Categoria "10" give "01.02.10".
                        Dim s As String = String.Concat(CType(value, typeAteco).Sezione.PadLeft(2, "0"c), _
                                                        ".", CType(value, typeAteco).Divisione.PadLeft(2, "0"c), _
                                                        ".", CType(value, typeAteco).Categoria.PadLeft(2, "0"c))
                        Me.Text = s
                    Else
                        Me.Text = value
                    End If
                Case typeText.Data
                    ' Anything IsDate accepts is rewritten as dd/MM/yyyy to fit the mask; other
                    ' values are assigned as given.
                    If IsDate(value) Then
                        Me.Text = Format(CDate(value), "dd/MM/yyyy")
                    Else
                        Me.Text = value
                    End If
                Case typeText.Ora
                    ' A TimeSpan is converted by Data.TimeSpanToString; any other value is
                    ' assigned as given.
                    If TypeOf (value) Is TimeSpan Then
                        Me.Text = Data.TimeSpanToString(CType(value, TimeSpan), False)
                    Else
                        Me.Text = value
                    End If
                Case typeText.CodiceCatastale
                    Me.Text = value
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Code in this class compares members only by name, never by number.
    ''' </summary>
    Public Enum typeText
        None = -1
        CodiceFiscalePartitaIVA = 8
        CodiceFiscale = 0
        PartitaIVA = 1
        CAP = 2
        ATECO = 6
        Data = 7
        Ora = 9
        CodiceCatastale = 10
    End Enum
    Public Structure typeAteco
        Dim Sezione As String
        Dim Divisione As String
        Dim Categoria As String
    End Structure

    ''' <summary>
    ''' Runs the Validated handler directly, which ignores its arguments, so the text is normalized
    ''' and notifications may show before _isValid is returned.
    ''' </summary>
    Public Function CheckIsValid() As Boolean
        VeldalinMaskedEdit_Validated(Nothing, Nothing)
        Return _isValid
    End Function

    ''' <summary>
    ''' _isValid starts False and stays so without a validator, or when the pattern condition fails.
    ''' </summary>
    Private Sub VeldalinMaskedEdit_Validated(sender As Object, e As EventArgs) Handles Me.Validated
        _isValid = False
        If Me.Text.Length > 0 Then
            If _tipo2 = typeText.ATECO Then
                ' Reads the base Value, not the shadowed one. Each dot-separated part is trimmed
                ' and left-padded to two digits, and missing parts become "00", so "1.2" gives
                ' "01.02.00"; an all-zero result is stored as empty.
                Dim s() As String = Stringhe.Assegna(MyBase.Value, "").Split("."c)
                Dim x As String = String.Empty
                If Stringhe.Assegna(s(0), "").Length > 0 Then
                    x = String.Concat(s(0).Trim.PadLeft(2, "0"c), ".")
                Else
                    x = "00."
                End If
                If s.Length > 1 AndAlso Stringhe.Assegna(s(1), "").Length > 0 Then
                    x = String.Concat(x, s(1).Trim.PadLeft(2, "0"c), ".")
                Else
                    x = x & "00."
                End If
                If s.Length > 2 AndAlso Stringhe.Assegna(s(2), "").Length > 0 Then
                    x = String.Concat(x, s(2).Trim.PadLeft(2, "0"c))
                Else
                    x = x & "00"
                End If
                If x = "00.00.00" Then x = String.Empty
                MyBase.Text = x
            ElseIf _tipo2 = typeText.Ora Then
                ' Each part is left-padded to two digits, so "9:5" gives "09:05"; a missing part
                ' becomes "__".
                Dim s() As String = Me.Text.Split(":"c)
                Dim x As String = String.Empty
                If Stringhe.Assegna(s(0), "").Length > 0 Then
                    x = s(0).PadLeft(2, "0"c)
                Else
                    x = "__"
                End If
                x = String.Concat(x, ":")
                If s.Length > 1 AndAlso Stringhe.Assegna(s(1), "").Length > 0 Then
                    x = String.Concat(x, s(1).PadLeft(2, "0"c))
                Else
                    x = x & "__"
                End If
                If x = "__:__" Then x = String.Empty
                ' The replacement comes after the empty test, so a half-filled time gets zeros
                ' while a fully empty one is cleared; the Validating handler does not replace,
                ' leaving underscores in place.
                x = x.Replace("__", "00")
                MyBase.Text = x
            End If
        End If

        ' Puts the pattern condition back, since an earlier failed run may have left the NotEquals
        ' condition from below in place.
        RefreshTipo()
        If Not IsNothing(_validator) Then
            Dim valSetting As ValidationSettings = _validator.GetValidationSettings(Me)
            'INFRAGISTICS : Tolgo il test sul ValidationGroup
            Dim vecchioGruppo As String = String.Empty
            If Not IsNothing(valSetting.ValidationGroup) Then vecchioGruppo = valSetting.ValidationGroup.Key
            ' The settings move for now into the group keyed "validation" plus the control's Name,
            ' so only this control is validated; the old group key is kept to be restored
            ' afterwards.
            valSetting.ValidationGroup = _validator.ValidationGroups("validation" & Me.Name)
            'AGGIUNTO PERCHE MOMENTANEAMENTE L'ULTRAVALIDATOR HA UN BACO CON I ''Prohibited Characters'' DEL NOTIFICATION TEXT
            If Not _msgCustomize Then valSetting.NotificationSettings.Text = _NotificationTextDefault
            ' The deeper checks run only when the pattern condition passes.
            If _validator.Validate("validation" & Me.Name, True, False).IsValid Then
                Dim messaggioErrore As String = String.Empty
                Select Case _tipo2
                    Case typeText.CodiceFiscale
                        'SE LA VALIDAZIONE DI SOPRA HA SUCCESSO VUOL DIRE CHE IL CODICE NELLA FORMA E' CORRETTO....PROCEDIAMO CON IL OSSESSO PER LA SINTATTICA E VERIFICA CON IL COMUNE
                        Dim CF As New clsCodiceFiscale(Text, True)
                        If Not CF.Valido Then messaggioErrore = CF.MessaggioErrore
                        'Validazione del CF ---->>> FINE
                    Case typeText.PartitaIVA
                        'SE LA VALIDAZIONE DI SOPRA HA SUCCESSO VUOL DIRE CHE IL CODICE NELLA FORMA E' CORRETTO....PROCEDIAMO CON IL OSSESSO PER LA SINTATTICA
                        Dim PI As New clsPartitaIVA(Text, True)
                        If Not PI.Valido Then messaggioErrore = PI.MessaggioErrore
                        'Validazione del PI ---->>> FINE
                    Case typeText.CAP

                    Case typeText.ATECO

                    Case typeText.Data
                        If Not IsDate(Text) Then messaggioErrore = "Formato della data non corretto"
                    Case typeText.Ora
                        If Me.Text.Length = 5 Then
                            Dim h() As String = Me.Text.Split(":"c)
                            ' Hours of 24 or more and minutes of 60 or more fail: "25:10" matches
                            ' the pattern but gives 25 here.
                            If CDbl(h(0)) >= 24 Then messaggioErrore = "Formato dell'ora non corretto"
                            If CDbl(h(1)) >= 60 Then messaggioErrore = "Formato dell'ora non corretto"
                        End If
                    Case typeText.CodiceCatastale
                End Select

                If messaggioErrore.Length > 0 Then
                    ' A NotEquals condition against the current text can never be met, so
                    ' validating again marks the control with the message; a later RefreshTipo
                    ' puts the pattern condition back.
                    valSetting.Condition = New Infragistics.Win.OperatorCondition(Infragistics.Win.ConditionOperator.NotEquals, Text)
                    valSetting.NotificationSettings.Text = IIf(_NotificationTextDefault.Length > 0, _NotificationTextDefault, messaggioErrore)
                    _validator.Validate("validation" & Me.Name, True, False)
                    _isValid = False
                Else
                    _isValid = True
                    RefreshTipo()
                End If
            End If
            'Metto la condizione qua sotto perchè se no parte il messaggio a prescindere
            If vecchioGruppo.Length > 0 Then valSetting.ValidationGroup = _validator.ValidationGroups(vecchioGruppo)
        End If
    End Sub

    ''' <summary>
    ''' Every instance listens to the shared validator, so the type and Name test keeps the handling
    ''' to this control; instances sharing one validator need distinct names.
    ''' </summary>
    Private Sub _validator_Validating(sender As Object, e As ValidatingEventArgs) Handles _validator.Validating
        If TypeOf e.Control Is VeldalinMaskedEdit AndAlso e.Control.Name = Me.Name Then
            _isValid = False
            ' Same normalization as in the Validated handler, but keyed on _tipo, and for the time
            ' the underscores are kept.
            If _tipo = typeText.ATECO AndAlso Me.Text.Length > 0 Then
                Dim s() As String = Me.Text.Split("."c)
                Dim x As String = String.Empty
                If Stringhe.Assegna(s(0), "").Length > 0 Then
                    x = String.Concat(s(0).Trim.PadLeft(2, "0"c), ".")
                Else
                    x = "00."
                End If
                If s.Length > 1 AndAlso Stringhe.Assegna(s(1), "").Length > 0 Then
                    x = String.Concat(x, s(1).Trim.PadLeft(2, "0"c), ".")
                Else
                    x = x & "00."
                End If
                If s.Length > 2 AndAlso Stringhe.Assegna(s(2), "").Length > 0 Then
                    x = String.Concat(x, s(2).Trim.PadLeft(2, "0"c))
                Else
                    x = x & "00"
                End If
                If x = "00.00.00" Then x = String.Empty
                MyBase.Text = x
            ElseIf _tipo = typeText.Ora AndAlso Me.Text.Length > 0 Then
                Dim s() As String = Me.Text.Split(":"c)
                Dim x As String = String.Empty
                If Stringhe.Assegna(s(0), "").Length > 0 Then
                    x = s(0).PadLeft(2, "0"c)
                Else
                    x = "__"
                End If
                x = String.Concat(x, ":")
                If s.Length > 1 AndAlso Stringhe.Assegna(s(1), "").Length > 0 Then
                    x = String.Concat(x, s(1).PadLeft(2, "0"c))
                Else
                    x = x & "__"
                End If
                If x = "__:__" Then x = String.Empty
                MyBase.Text = x
            End If
            '____________________________________
            If e.IsValid AndAlso Me.Text.Length = 0 Then
                ' An empty text that the validator accepts counts as valid, and no deeper check
                ' runs.
                _isValid = True
            ElseIf e.IsValid Then
                Dim messaggioErrore As String = String.Empty
                Select Case _tipo2
                    Case typeText.CodiceFiscale
                        'SE LA VALIDAZIONE DI SOPRA HA SUCCESSO VUOL DIRE CHE IL CODICE NELLA FORMA E' CORRETTO....PROCEDIAMO CON IL OSSESSO PER LA SINTATTICA E VERIFICA CON IL COMUNE
                        Dim CF As New clsCodiceFiscale(Text, True)
                        If Not CF.Valido Then messaggioErrore = CF.MessaggioErrore
                        'Validazione del CF ---->>> FINE
                    Case typeText.PartitaIVA
                        'SE LA VALIDAZIONE DI SOPRA HA SUCCESSO VUOL DIRE CHE IL CODICE NELLA FORMA E' CORRETTO....PROCEDIAMO CON IL OSSESSO PER LA SINTATTICA
                        Dim PI As New clsPartitaIVA(Text, True)
                        If Not PI.Valido Then messaggioErrore = PI.MessaggioErrore
                        'Validazione del PI ---->>> FINE
                    Case typeText.CAP

                    Case typeText.ATECO

                    Case typeText.Data
                        If Not IsDate(Text) Then messaggioErrore = "Formato della data non corretto"
                    Case typeText.Ora
                        If Me.Text.Length = 5 Then
                            Dim h() As String = Me.Text.Split(":"c)
                            If CDbl(h(0)) >= 24 Then messaggioErrore = "Formato dell'ora non corretto"
                            If CDbl(h(1)) >= 60 Then messaggioErrore = "Formato dell'ora non corretto"
                        End If
                    Case typeText.CodiceCatastale
                End Select

                If messaggioErrore.Length > 0 Then
                    e.ValidationSettings.Condition = New Infragistics.Win.OperatorCondition(Infragistics.Win.ConditionOperator.NotEquals, Text)
                    e.ValidationSettings.NotificationSettings.Text = messaggioErrore
                    _isValid = False
                    ' Unlike the Validated handler, the specific message is always used here, and
                    ' clearing the flag lets the default text come back on the next RefreshTipo.
                    _msgCustomize = False
                Else
                    _isValid = True
                    RefreshTipo()
                End If
            End If
            ' The outcome is handed back to the validator; when its own condition failed, _isValid
            ' is still False.
            e.IsValid = _isValid
        End If

    End Sub

    Public Sub TogliIconaValidazione()
        Validazioni.TogliIconaValidazione(_validator, Me)
    End Sub

    ''' <summary>
    ''' Forces an error display with the given text whatever the content: it swaps in the
    ''' per-control group, validates against an unmeetable NotEquals condition, then sets the
    ''' background image by kind. _isValid is not changed.
    ''' </summary>
    Public Sub ValidationFalse(ByVal NotificationText As String, Optional ByVal tipo As Validazioni.typeValidazioni = Validazioni.typeValidazioni.Default)
        _msgCustomize = True
        Validazioni.GruppoSpecifico(_validator, Me)
        Dim valSetting As ValidationSettings = _validator.GetValidationSettings(Me)
        'INFRAGISTICS : Tolgo il test sul ValidationGroup
        Dim vecchioGruppo As String = String.Empty
        If Not IsNothing(valSetting.ValidationGroup) Then vecchioGruppo = valSetting.ValidationGroup.Key
        ' Goes through the Validator property, which returns the same field used elsewhere.
        valSetting.ValidationGroup = Validator.ValidationGroups("validation" & Me.Name)
        valSetting.Condition = New Infragistics.Win.OperatorCondition(Infragistics.Win.ConditionOperator.NotEquals, Text)
        valSetting.NotificationSettings.Text = NotificationText
        ' The image for the warning and correct kinds is set after this validation.
        Validator.Validate("validation" & Me.Name, True, False)
        Select Case tipo
            Case Validazioni.typeValidazioni.Default, Validazioni.typeValidazioni.Errore
            Case Validazioni.typeValidazioni.Segnalazione
                valSetting.ErrorAppearance.ImageBackground = My.Resources.backcolor_alert
            Case Validazioni.typeValidazioni.Corretto
                valSetting.ErrorAppearance.ImageBackground = My.Resources.backcolor_correct
        End Select
        'Metto la condizione qua sotto perchè se no parte il messaggio a prescindere
        If vecchioGruppo.Length > 0 Then
            valSetting.ValidationGroup = Validator.ValidationGroups(vecchioGruppo)
        Else
            valSetting.ValidationGroup = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Created on first read of CodiceCatastale and kept for the life of the control.
    ''' </summary>
    Private _codiceCatastale As typeCodiceCatastale = Nothing
    Public ReadOnly Property CodiceCatastale As typeCodiceCatastale
        Get
            If IsNothing(_codiceCatastale) Then
                _codiceCatastale = New typeCodiceCatastale
            End If
            Return _codiceCatastale
        End Get
    End Property

    ''' <summary>
    ''' When ValidaConDB is True, the instance itself serves as the validator condition for the
    ''' letter-and-three-digits type; it is False by default, and the pattern is used instead.
    ''' </summary>
    Public Class typeCodiceCatastale
        Inherits VeldalinCondition.ICondition_Comuni
        Private _ValidaConDB As Boolean = False

        Public Property ValidaConDB As Boolean
            Get
                Return _ValidaConDB
            End Get
            Set(value As Boolean)
                _ValidaConDB = value
            End Set
        End Property
    End Class
End Class
