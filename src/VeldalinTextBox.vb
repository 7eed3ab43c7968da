''' <summary>
''' Extends the Infragistics text editor into an input box whose Tipo selects keystroke filtering,
''' numeric formatting and a validation pattern. KeyPress filters phone and numeric keys as they are
''' typed, and Enter strips the dots from numeric text. Validated trims the text, puts EmptyValue
''' back when it is blank, reformats it through Formatta and checks it against the attached
''' UltraValidator. RefreshTipo writes the per-type pattern into this control's validation settings,
''' and RefreshAll first passes the validator to Validazioni. Password types also get a 0 to 5
''' strength score that is shown through a style set, a right-hand button and an optional tooltip.
''' </summary>
Public Class VeldalinTextBox
    Inherits Infragistics.Win.UltraWinEditors.UltraTextEditor

#Region "Enumerator"
    'Property SegnoText ()
    Public Enum typeSegno
        ''' <summary>
        ''' Positivo makes KeyPress refuse sign keys and makes RefreshTipo choose the unsigned
        ''' patterns; Negativo allows a sign in the first two positions.
        ''' </summary>
        Positivo = 1
        Negativo = -1
    End Enum

    'Property Tipo
    Public Enum typeText
        None = 0
        Email = 1
        WWW = 4
        Telefono = 5
        ''' <summary>
        ''' SoloNumeri is the only type that Enter, Formatta and the extra check in Validated act
        ''' on. Telefono and SoloNumeri are the only types filtered in KeyPress.
        ''' </summary>
        SoloNumeri = 6
        ''' <summary>
        ''' The three password types all get a masking character, MaxLength 16 and the strength
        ''' meter. They differ only in the condition: none, 8 to 16 characters, or all four
        ''' character classes.
        ''' </summary>
        Password = 7
        PasswordPrivacy = 8
        PasswordStrong = 9
    End Enum
#End Region 'Enumerator 

#Region "Variabili"
    ''' <summary>
    ''' Fallback text used whenever the box is left blank. The setter stores it trimmed, so a
    ''' Nothing value raises an exception there.
    ''' </summary>
    Private _empty As String = String.Empty
    Private _segno As SyveRen.VeldalinTextBox.typeSegno = typeSegno.Negativo
    ''' <summary>
    ''' Number of decimals. Zero blocks the decimal key in KeyPress and selects the integer patterns
    ''' in RefreshTipo; otherwise it sets how many zeros Formatta pads after the point.
    ''' </summary>
    Private _cifreDopoVirgola As Integer = 0
	Private _HiddenZero As Boolean = False
	Private _Migliaia As Boolean = True
	Private _validator As Infragistics.Win.Misc.UltraValidator = Nothing
	Private _tooltip As Infragistics.Win.UltraWinToolTip.UltraToolTipManager = Nothing
	''' <summary>
	''' Reset to False at the start of every Validated pass. It becomes True only when the standard
	''' validation passes and the type check finds no error.
	''' </summary>
	Private _isValid As Boolean = False
    Private _trafficLight As Boolean = False
    ''' <summary>
    ''' Recounted on every text change, but only while TrafficLight is on; otherwise it keeps its
    ''' last value.
    ''' </summary>
    Private _livelloPassword As Integer = 0
#End Region 'Variabili 

#Region "Proprietà"
    'Constructor
    Public Sub New()
        Me.InitializeComponent()
    End Sub
    <System.ComponentModel.Category("Veldalin Property")> _
    Public Property EmptyValue() As String
        Get
            Return _empty
        End Get
        Set(ByVal value As String)
            _empty = value.Trim

            'Imposta il valore di default, solo se il testo è vuoto e l'EmptyValue è valorizzato
            If _empty.Length > 0 AndAlso Me.Text.Trim.Length = 0 Then
                Me.Text = _empty
                Formatta()
            End If
        End Set
    End Property

    <System.ComponentModel.Category("Veldalin Property"), _
    System.ComponentModel.DefaultValue(SyveRen.VeldalinTextBox.typeSegno.Negativo)> _
    Public Property Segno() As SyveRen.VeldalinTextBox.typeSegno
        Get
            Return _segno
        End Get
        Set(ByVal value As SyveRen.VeldalinTextBox.typeSegno)
            _segno = value
            ' The setter only raises TipoChanged. The validator keeps its old sign pattern until
            ' RefreshTipo runs again, as it does at the start of each Validated.
            RaiseEvent TipoChanged()
        End Set
    End Property

    <System.ComponentModel.Category("Veldalin Property"), _
    System.ComponentModel.DefaultValue(0)> _
    Public Property CifreDopoVirgola() As Integer
        Get
            Return _cifreDopoVirgola
        End Get
        Set(ByVal value As Integer)
            ' Values outside 0 to 255 throw a plain Exception. As with Segno, a new value reaches
            ' the validator pattern only at the next RefreshTipo.
            If value < 0 OrElse value > 255 Then
                Throw New Exception("Inserire un valore compreso tra 0 e 255")
            Else
                _cifreDopoVirgola = value
            End If
        End Set
    End Property

    <System.ComponentModel.Category("Veldalin Property"), _
    System.ComponentModel.DefaultValue(False)> _
    Public Property HiddenZero() As Boolean
        Get
            Return _HiddenZero
        End Get
        Set(ByVal value As Boolean)
            _HiddenZero = value

            ' A zero is replaced by EmptyValue, not by an empty string, and then reformatted. So
            ' with EmptyValue "0" the zero stays. Validated, by contrast, blanks a zero
            ' completely.
            If (_HiddenZero = True AndAlso IsNumeric(Me.Text.Trim()) AndAlso CDbl(Me.Text.Trim()) = 0) Then
                Me.Text = _empty
                Formatta()
            End If
        End Set
    End Property

    <System.ComponentModel.Category("Veldalin Property"), _
    System.ComponentModel.DefaultValue(True)> _
    Public Property Migliaia() As Boolean
        Get
            Return _Migliaia
        End Get
        Set(ByVal value As Boolean)
            _Migliaia = value
        End Set
    End Property

    <System.ComponentModel.Category("Veldalin Property")> _
    Public Property Validator() As Infragistics.Win.Misc.UltraValidator
        Get
            Return _validator
        End Get
        Set(ByVal value As Infragistics.Win.Misc.UltraValidator)
            ' Once a validator is set it cannot be cleared: assigning Nothing over an existing one
            ' throws. Assigning Nothing first, while none is set, is allowed.
            If Not IsNothing(_validator) AndAlso IsNothing(value) = True Then
                Throw New Exception("La proprietà deve essere valorizzata.")
            End If

            _validator = value
        End Set
    End Property

    Public Property ToolTip() As Infragistics.Win.UltraWinToolTip.UltraToolTipManager
        Get
            Return _tooltip
        End Get
        Set(ByVal value As Infragistics.Win.UltraWinToolTip.UltraToolTipManager)
            _tooltip = value
        End Set
    End Property

    'Proprietà che evidenzia il risultato dell'ultimo passaggio sulla Validate
	Public ReadOnly Property isValid() As Boolean
		Get
			Return _isValid
		End Get
	End Property

    <System.ComponentModel.Category("Veldalin Property"), _
   System.ComponentModel.DefaultValue(False)> _
   Public Property TrafficLight() As Boolean
        Get
            Return _trafficLight
        End Get
        Set(ByVal value As Boolean)
            _trafficLight = value

            ' Switching the meter off removes its button at once. Switching it on adds nothing
            ' until the next TextChanged.
            If _trafficLight = False AndAlso Me.ButtonsRight.Exists("btnPassword") Then
                Me.ButtonsRight.Remove(Me.ButtonsRight("btnPassword"))
            End If
        End Set
    End Property

    <System.ComponentModel.Category("Veldalin Property"), _
    System.ComponentModel.DefaultValue(0)> _
    Public ReadOnly Property LivelloPassword() As Integer
        Get
            Return _livelloPassword
        End Get
    End Property

    ''' <summary>
    ''' In the shown code, only the Segno setter raises this event.
    ''' </summary>
    Public Event TipoChanged()

    Private _tipo As VeldalinTextBox.typeText = typeText.None
    <System.ComponentModel.Category("Veldalin Property"), _
    System.ComponentModel.DefaultValue(SyveRen.VeldalinTextBox.typeText.None)> _
    Public Property Tipo() As SyveRen.VeldalinTextBox.typeText
        Get
            Return _tipo
        End Get
        Set(ByVal value As SyveRen.VeldalinTextBox.typeText)
            _tipo = value

            ' At design time, or while no validator is set, only the field changes. If Tipo is
            ' assigned before Validator, the validator is configured later by OnEndInit.
            If (Me.DesignMode = False AndAlso Not IsNothing(_validator)) Then
                'Imposto il validator su "GruppoSpecifico()"
                RefreshAll()
            End If
        End Set
    End Property

    Private _selezioneOnFocus As Boolean = True
    <System.ComponentModel.Category("Veldalin Property"), _
    System.ComponentModel.DefaultValue(True)> _
    Public Property SelezioneOnFocus() As Boolean
        Get
            Return _selezioneOnFocus
        End Get
        Set(ByVal value As Boolean)
            _selezioneOnFocus = value
        End Set
    End Property

    Private _NotificationTextDefault As String = String.Empty
    ''' <summary>
    ''' RefreshTipo writes this as the notification text each time it runs. Validated prefers it
    ''' over its built-in numeric message whenever it is not empty.
    ''' </summary>
    Public Property NotificationTextDefault() As String
        Get
            Return _NotificationTextDefault
        End Get
        Set(ByVal value As String)
            _NotificationTextDefault = value
        End Set
    End Property

#End Region 'Proprietà 

#Region "Metodi Pubblici"
    Public Sub TogliIconaValidazione()
        Validazioni._Validazioni.TogliIconaValidazione(_validator, Me)
    End Sub
    Public Function CheckIsValid() As Boolean
        ' Runs the whole Validated routine with Nothing arguments. Besides returning the result,
        ' it therefore trims, reformats and may blank the text.
        VeldalinTextBox_Validated(Nothing, Nothing)
        Return _isValid
    End Function
#End Region 'Metodi Pubblici 

#Region "Gestore Eventi"
    Private Sub VeldalinTextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
		If _selezioneOnFocus Then
            Me.SelectAll()
        End If

        If Me.ReadOnly = False Then
            If _tipo = typeText.SoloNumeri Then
                ' Strips the dots this control treats as thousands separators, so the user edits
                ' the raw number. For example, "1.234,50" becomes "1234,50".
                Me.Text = Me.Text.Replace(".", "")
            End If
        End If
    End Sub
    Private Sub VeldalinTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If Me.ReadOnly = False Then
            If _tipo = typeText.Telefono Then
                ' Setting e.Handled to True discards the key. Backspace (8) and the digits 48 to
                ' 57 always pass.
                Select Case Asc(e.KeyChar)
                    Case 8 'Cancella
                        'Nothing
                    Case 43 '+
                        ' A plus sign is refused once the caret is past position 1, so it can only
                        ' be typed at the very start or in the second position.
                        If (Me.SelectionStart > 1) Then
                            e.Handled = True
                        End If
                    Case 48 To 57 '0-9
                        'Nothing
                    Case Else
                        ' Spaces, dashes, dots and parentheses are refused here even though the
                        ' Telefono pattern accepts them. Text set from code or pasted does not
                        ' raise KeyPress, so the validator stays the final check.
                        e.Handled = True
                End Select
            ElseIf _tipo = typeText.SoloNumeri Then
                Select Case Asc(e.KeyChar)
                    Case 8 'Cancella
                        'Nothing
                    Case 44, 46
                        ' Both '.' and ',' are turned into ',', so the decimal mark is always a
                        ' comma. The key is refused if a comma is already present or no decimals
                        ' are allowed. The number of digits typed after the comma is not limited
                        ' here.
                        e.KeyChar = "," 'Virgola, sia punto che virgola sono OK, ma reinserisco il carattere corretto.

                        'Non permette d'immettere due volte la virgola
                        If (Me.Text.IndexOf(",") > -1) Then
                            e.Handled = True
                        ElseIf _cifreDopoVirgola = 0 Then
                            e.Handled = True
                        End If
                    ' A sign is accepted only at caret position 0 or 1, and only when Segno is
                    ' Negativo.
                    Case 43, 45 '-
                        If (Me.SelectionStart > 1) Then
                            e.Handled = True
                        ElseIf _segno = SyveRen.VeldalinTextBox.typeSegno.Positivo Then
                            e.Handled = True
                        End If
                    Case 48 To 57 '0-9
                        'Nothing
                    Case Else
                        e.Handled = True
                End Select
            End If
        End If
    End Sub
    Private Sub VeldalinTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        If _tipo = typeText.Password _
            OrElse _tipo = typeText.PasswordPrivacy _
            OrElse _tipo = typeText.PasswordStrong Then

            If _trafficLight = True Then
                ' One point each for a length of 8 or more, a digit, a lowercase letter, an
                ' uppercase letter and a symbol. For example, "Abcdef1!" scores 5 and "abc" scores
                ' 1.
                _livelloPassword = 0

                If Me.Text.Length >= 8 Then _livelloPassword += 1
                ' Each pattern is a lookahead over the whole text and needs at least one
                ' character, so empty text scores 0.
                Dim cifre As New System.Text.RegularExpressions.Regex("^(?=.*\d).+$") : If cifre.IsMatch(Me.Text) Then _livelloPassword += 1
                Dim minuscole As New System.Text.RegularExpressions.Regex("^(?=.*[a-z]).+$") : If minuscole.IsMatch(Me.Text) Then _livelloPassword += 1
                Dim maiuscole As New System.Text.RegularExpressions.Regex("^(?=.*[A-Z]).+$") : If maiuscole.IsMatch(Me.Text) Then _livelloPassword += 1
                Dim caratteri As New System.Text.RegularExpressions.Regex("^(?=.*[!""#\$€%&'\(\)\*\+,-\.\\\/\:;\<\>\=\?@\[\]\{\}\^\|_`~]).+$") : If caratteri.IsMatch(Me.Text) Then _livelloPassword += 1

                'Imposto l'immagine del TrafficLight
                If Me.ButtonsRight.Exists("btnPassword") = False Then
                    Dim btnPassword As New Infragistics.Win.UltraWinEditors.EditorButton()
                    ' This key is the one the TrafficLight setter looks for when removing the
                    ' button, so both places must use the same string.
                    btnPassword.Key = "btnPassword"
                    btnPassword.Width = 18
                    Me.ButtonsRight.Add(btnPassword)
                End If

                ' The look of each level comes from the style sets named TextBoxPassword_Liv0
                ' through TextBoxPassword_Liv5.
                Me.StyleSetName = "TextBoxPassword_Liv" & _livelloPassword

                'Imposto il tooltip
                If IsNothing(_tooltip) = False Then
                    Dim ToolTipInfo As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = _tooltip.GetUltraToolTip(Me)
                    ToolTipInfo.ToolTipTitle = "Sicurezza password:"

                    ' The cases cover every possible score from 0 to 5; a score of 0 clears the
                    ' tooltip text.
                    Select Case _livelloPassword
                        Case 0
                            ToolTipInfo.ToolTipText = String.Empty
                        Case 1
                            ToolTipInfo.ToolTipText = "Livello Basso"
                        Case 2
                            ToolTipInfo.ToolTipText = "Livello Insufficiente"
                        Case 3
                            ToolTipInfo.ToolTipText = "Livello Sufficiente"
                        Case 4
                            ToolTipInfo.ToolTipText = "Livello Buono"
                        Case 5
                            ToolTipInfo.ToolTipText = "Livello Ottimo"
                    End Select
                End If
            End If
        End If
    End Sub
    Private Sub VeldalinTextBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Validated
        _isValid = False

        'Se risulta vuoto, lo sostituisco con il valore di default
        Me.Text = Me.Text.Trim
        ' The check runs after the trim, so text made only of spaces also counts as blank and
        ' receives the default.
        If Me.Text.Length = 0 AndAlso _empty.Trim.Length > 0 Then
            Me.Text = _empty
        End If

        ' Formatta runs after the default is applied, so the default value is formatted as well.
        Formatta()

        'Controllo il formato della numerica e se è attivo il parametro nascondo lo zero
        If _tipo = typeText.SoloNumeri Then
            If IsNumeric(Me.Text) Then
                ' This runs after Formatta, so a formatted zero such as one with padded decimals
                ' is also cleared.
                If CDbl(Me.Text) = 0 AndAlso _HiddenZero = True Then
                    Me.Text = String.Empty
                End If
            End If
        End If

        'Imposto anche il validatore standard, e resetto i valori di default
        RefreshTipo()

        ' The earlier RefreshTipo call has already replaced any condition forced by a previous
        ' failed pass, so each pass starts from the standard pattern.
        If Not IsNothing(_validator) Then
            'Prima assegno al controllo il suo gruppo di validazione live individuale
            Dim impostazioniValidazione As Infragistics.Win.Misc.ValidationSettings = _validator.GetValidationSettings(Me)

            'Validate() di default imposta il vecchio gruppo, quindi salvo quest'ultimo per ripristinarlo
            Dim vecchioGruppo As String = String.Empty
            If Not IsNothing(impostazioniValidazione.ValidationGroup) Then
                vecchioGruppo = impostazioniValidazione.ValidationGroup.Key
            End If

            ' Points the control at the group keyed "validation" plus its Name, which the Validate
            ' calls below use.
            impostazioniValidazione.ValidationGroup = _validator.ValidationGroups("validation" & Me.Name)

            'Tolgo eventuali condizioni temporanee
            Dim myConditionOrig As Infragistics.Win.ICondition = impostazioniValidazione.Condition

            'Faccio partire la validazione standard
            Dim Ris As Infragistics.Win.Misc.ValidateResult
            Ris = _validator.Validate("validation" & Me.Name, True, False)

            'Quindi, se ha passato la validazione base, specifico controlli
            '
            'Aggiungo eventuali condizioni personalizzate solo se il controllo non contiene già un errore. 
            'Questo perchè, qualora fossero presenti più controlli, l'errore 
            'dovuto alla prima condizione personalizzata giudicata errata causerebbe l'aggiunta  
            '*CERTA* delle condizioni personalizzate successive a PRESCINDERE che siano verificate correttamente. 
            If Ris.IsValid Then
                Dim messaggioErrore As String = String.Empty

                ' Only SoloNumeri adds a check of its own; every other type relies on the pattern
                ' alone.
                Select Case _tipo
                    Case SyveRen.VeldalinTextBox.typeText.None 'Nothing
                    Case SyveRen.VeldalinTextBox.typeText.Password 'Nothing
                    Case SyveRen.VeldalinTextBox.typeText.Email 'Nothing
                    Case SyveRen.VeldalinTextBox.typeText.Telefono 'Nothing
                    Case SyveRen.VeldalinTextBox.typeText.WWW 'Nothing
                    Case SyveRen.VeldalinTextBox.typeText.SoloNumeri
                        'Non è valorizzato il controllo o è un numero                        
                        If Not (Me.Text.Trim.Length = 0 OrElse IsNumeric(Me.Text)) Then
                            ' For example, "12a" gets this message, while an empty box or "1234,5"
                            ' does not.
                            messaggioErrore = "Il valore non è non è nel formato corretto, inserire un numero"
                        End If
                    Case SyveRen.VeldalinTextBox.typeText.PasswordPrivacy 'Nothing
                    Case SyveRen.VeldalinTextBox.typeText.PasswordStrong 'Nothing
                End Select

                'Applico il testo dell'errore
                If messaggioErrore.Length > 0 Then
                    ' messaggioErrore is set only for non-empty, non-numeric text. Such text always
                    ' contains itself, so this condition always fails and forces the error to show.
                    impostazioniValidazione.Condition = New Infragistics.Win.OperatorCondition(Infragistics.Win.ConditionOperator.DoesNotContain, Me.Text)
                    impostazioniValidazione.NotificationSettings.Text = IIf(_NotificationTextDefault.Length > 0, _NotificationTextDefault, messaggioErrore)
                    ' Validates again so that the forced failing condition shows the message.
                    Ris = _validator.Validate("validation" & Me.Name, True, False)
                    _isValid = False
                Else
                    _isValid = True
                    ' On success, the standard pattern and the default notification text are
                    ' written back.
                    RefreshTipo()
                End If
            End If

            'Resetto il vecchio gruppo
            If vecchioGruppo.Length > 0 Then
                ' The saved group is restored. If the control had no group before, it stays in its
                ' own per-control group.
                impostazioniValidazione.ValidationGroup = _validator.ValidationGroups(vecchioGruppo)
            End If

            impostazioniValidazione = Nothing
        End If
    End Sub
#End Region 'Gestore Eventi 

#Region "Validatore Json"
    Protected Overrides Sub OnEndInit()
        MyBase.OnEndInit()

        ' OnEndInit runs after the designer has applied every property, so Validator and Tipo are
        ' both in place when RefreshAll runs.
        If (Me.DesignMode = False) Then
            'Imposto il validator su "GruppoSpecifico()"
            RefreshAll()
        End If
    End Sub

    Public Sub RefreshAll()
        'Imposto il validator
        Validazioni._Validazioni.GruppoSpecifico(_validator, Me)
        ' Order matters: the group is set up first, then the pattern is written into the settings.
        RefreshTipo()
    End Sub

	Public Sub RefreshTipo()
        If Not IsNothing(_validator) Then
            Dim impostazioniValidazione As Infragistics.Win.Misc.ValidationSettings = _validator.GetValidationSettings(Me)
            ' Resets the notification text so that a message left by a failed numeric check does
            ' not persist.
            impostazioniValidazione.NotificationSettings.Text = _NotificationTextDefault

            Select Case _tipo
                Case typeText.None
                    impostazioniValidazione.Condition = Nothing
                Case typeText.Email
                    impostazioniValidazione.Condition = New Infragistics.Win.OperatorCondition(Infragistics.Win.ConditionOperator.Match, "^[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]@[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]\.[a-zA-Z][a-zA-Z\.]*[a-zA-Z]$")
                Case typeText.Telefono
                    ' Accepts three or more characters drawn from digits, spaces, parentheses,
                    ' dash, dot and plus.
                    impostazioniValidazione.Condition = New Infragistics.Win.OperatorCondition(Infragistics.Win.ConditionOperator.Match, "^(?:[\(\)\s\-\.\+0-9]{3,})$")
                Case typeText.WWW
                    ' Every named part of this URL pattern is optional.
                    impostazioniValidazione.Condition = New Infragistics.Win.OperatorCondition(Infragistics.Win.ConditionOperator.Match, "^(?:(?<protocol>http(?:s?)|ftp)(?:\:\/\/))?(?:(?<usrpwd>\w+\:\w+)(?:\@))?(?<domain>[^/\s\:]+)?(?<port>\:\d+)?(?<path>(?:\/.*)*\/?)?(?<filename>.*?\.(?<ext>\w{2,4}))?(?<qrystr>\??(?:\w+\=[^\#]+)(?:\&?\w+\=\w+)*)*(?<bkmrk>\#.*)?$")
                Case typeText.SoloNumeri
                    ' Dots are allowed anywhere as group separators and a comma starts the
                    ' fraction. For example, "-1.234,5" matches only the signed decimal pattern.
                    ' Empty text matches all four patterns.
                    If Me.CifreDopoVirgola = 0 Then
                        If _segno = typeSegno.Negativo Then
                            impostazioniValidazione.Condition = New Infragistics.Win.OperatorCondition(Infragistics.Win.ConditionOperator.Match, "^[-+]?[\d\.]*$")
                        Else
                            'Valori solo >= 0
                            impostazioniValidazione.Condition = New Infragistics.Win.OperatorCondition(Infragistics.Win.ConditionOperator.Match, "^[\d\.]*$")
                        End If
                    Else
                        If _segno = typeSegno.Negativo Then
                            impostazioniValidazione.Condition = New Infragistics.Win.OperatorCondition(Infragistics.Win.ConditionOperator.Match, "^[-+]?[\d\.]*,?\d*$")
                        Else
                            'Valori solo >= 0
                            impostazioniValidazione.Condition = New Infragistics.Win.OperatorCondition(Infragistics.Win.ConditionOperator.Match, "^[\d\.]*,?\d*$")
                        End If
                    End If
                Case typeText.Password, typeText.PasswordStrong, typeText.PasswordPrivacy
                    ' Char.GetNumericValue returns -1 for any character without a numeric value,
                    ' so PasswordChar becomes '*' unless it is currently a numeric character.
                    If Char.GetNumericValue(PasswordChar) = -1 Then PasswordChar = "*"c
                    ' Matches the upper bound of 16 used by the password patterns.
                    MaxLength = 16

                    If (_tipo = typeText.Password) Then
                        impostazioniValidazione.Condition = Nothing
                    ElseIf (_tipo = typeText.PasswordPrivacy) Then
                        ' The pattern is not anchored, so any run of 8 characters passes; the
                        ' upper limit comes only from MaxLength.
                        impostazioniValidazione.Condition = New Infragistics.Win.OperatorCondition(Infragistics.Win.ConditionOperator.Match, ".{8,16}")
                    ElseIf (_tipo = typeText.PasswordStrong) Then
                        '(?=.*[0-9])                All'interno della stringa devono essere presenti CIRIFONNO
                        '(?=.*[a-z])                All'interno della stringa devono essere presenti LETTERE MINUSCOLE
                        '(?=.*[A-Z])                All'interno della stringa devono essere presenti LETTERE MAIUSCOLE
                        '
                        '(?=.*[!""#\$€%&'\(\)\*\+,-\.\\\/\:;\<\>\=\?@\[\]\{\}\^\|_`])        All'interno della stringa devono essere presenti ALMENO UNO DEI SEGUENTI CARATTERI  ""#$€%&'()*+,-./:;<=>?@[]{}^|_`
                        '
                        impostazioniValidazione.Condition = New Infragistics.Win.OperatorCondition(Infragistics.Win.ConditionOperator.Match, "^(?=.*\d)(?=.*[a-z])(?=.*[A-Z])(?=.*[!""#\$€%&'\(\)\*\+,-\.\\\/\:;\<\>\=\?@\[\]\{\}\^\|_`~]).{8,16}$")
                    End If

                    ' Recomputes the strength meter at once for the new password type.
                    VeldalinTextBox_TextChanged(Nothing, Nothing)
            End Select

            impostazioniValidazione = Nothing
        End If
	End Sub
#End Region 'Validatore Json 

#Region "Metodi Privati"
    Private Sub Formatta()
        If _tipo = typeText.SoloNumeri Then
            ' Dots are stripped before the numeric test so that text that was already formatted
            ' can be parsed again.
            Me.Text = Me.Text.Replace(".", "")
            If IsNumeric(Me.Text) Then
                Me.Text = Formatta(CDbl(Me.Text))
            End If
        End If
    End Sub
    Private Function Formatta(ByVal value As Double) As String
        ' With Migliaia on and two decimals, the format is "###,##0.00". The call ".".PadRight(3,
        ' "0") gives ".00". In a culture with '.' for groups and ',' for decimals, 1234.5 becomes
        ' "1.234,50".
        Dim Formato As String = "##0"
        If _Migliaia = True Then Formato = "###," & Formato
        If _cifreDopoVirgola > 0 Then Formato &= ".".PadRight(_cifreDopoVirgola + 1, "0")

        'Ritorno il risultato formattato
        Return Format(value, Formato)
    End Function
#End Region 'Proprietà/Metodi Privati 
End Class
