' An address-entry control: a Toponimo type combo, street and number boxes, a Comune combo that
' fills the province and CAP, and a Frazione box. Load attaches the shared Validazioni handler and
' calls Refresh, which fills both combos and stores the first Toponimo row count in _ToponimiBase,
' later compared to tell whether the full list is showing. Selecting a Comune row drives
' txtProvincia, whether CAP is editable, and the CAP regex built by SetValidateCAP. Check marks
' the fields required in ValidatorGenerico and runs the ValidationIndirizzo group, while
' CheckFalse relaxes them; Required, Reset and Check(False) choose between the two. Widths kept in
' each validation setting's Tag are refreshed on Resize and shifted by 25 pixels in
' ValidatorGenerico_Validating while btnComune shows.
#Region " Imports "

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports SyveRen.Validazioni._Validazioni
Imports SyveRen.Stringhe._Stringhe
Imports SyveRen.Numeri._Numeri
Imports Infragistics.Win.Misc

#End Region
''' <summary>
''' Address values live only in the child controls, and the private fields hold configuration and
''' list state, so the value properties read the combos' selected rows and return Nothing until a
''' row is selected.
''' </summary>
Public Class VeldalinLocation

#Region " Variabili "
    ''' <summary>
    ''' Tooltip texts set on btnComune by ValidatorGenerico_Validating: the first when the selected
    ''' row's Includi cell is False, the second when it is True.
    ''' </summary>
    Const MSG_ERR_COMUNEERRATO As String = "Comune non presente in elenco"
    Const MSG_ERR_COMUNEESTINTO As String = "Comune estinto"

#End Region

#Region " Structure "
    ''' <summary>
    ''' Minimum and maximum size pair: _locationSize bounds the whole control for FrazioneVisibile,
    ''' and _NumeroSize gives the two widths RedimNumeroCivico switches txtNumero between.
    ''' </summary>
    Public Structure typeDim
        Dim max As System.Drawing.Size
        Dim min As System.Drawing.Size
    End Structure
#End Region

#Region " Proprieta' private "

    ''' <summary>
    ''' Filter flags passed to TbComuni.CaricaCBO on every reload of cboComune; changing them
    ''' through the properties takes effect only at the next Refresh, Reset or Required reload.
    ''' </summary>
    Private _comuniEstinti As Generico.typeTriState
    Private _statiEsteri As Generico.typeTriState
    Private _ReadOnly As Boolean
    ''' <summary>
    ''' Passed to every CaricaCBO call, decides whether the first combo row reads SELEZIONA, and
    ''' makes Check(False) apply the required rules even when all fields are empty.
    ''' </summary>
    Private _isRequired As Boolean
    Private _FrazioneVisibile As Boolean
    Private _locationSize As typeDim
    Private _NumeroSize As typeDim
    ''' <summary>
    ''' Toponimo list source; Refresh and ToponimiReload replace it with a new instance, Reset
    ''' reuses it, and the Toponimo setter does nothing while it is Nothing.
    ''' </summary>
    Private _Toponimi As typeTipoToponimo
    ''' <summary>
    ''' Row count of cboToponimo right after the last Refresh or Reset load, plus one; for example
    ''' 10 base rows give 11, and any later load with more than 11 rows counts as the full list.
    ''' </summary>
    Private _ToponimiBase As Integer
    ''' <summary>
    ''' _ToponimiTutti allows the full list to be loaded on demand by choosing ALTRO_ID; only
    ''' together with _ToponimiTuttiSempre is the full list loaded up front by Refresh, Reset and
    ''' Required.
    ''' </summary>
    Private _ToponimiTutti As Boolean
    Private _ToponimiTuttiSempre As Boolean

#End Region

#Region " Eventi Controls "

    ''' <summary>
    ''' Validation and the ToponimoChange event run on every selection, also when no row is
    ''' selected, in which case the empty first branch skips the list check.
    ''' </summary>
    Private Sub cboToponimo_RowSelected(ByVal sender As Object, ByVal e As RowSelectedEventArgs) Handles cboToponimo.RowSelected

        ' The full list is loaded only when value ALTRO_ID is chosen, the basic list is still loaded
        ' and ToponimiTutti is set.
        If IsNothing(cboToponimo.SelectedRow) Then
        ElseIf Assegna(cboToponimo.Value, "") = typeTipoToponimo.ALTRO_ID AndAlso cboToponimo.Rows.Count <= Me._ToponimiBase AndAlso Me._ToponimiTutti Then

            'carico tutti i toponimi
            Me._Toponimi.CaricaCBO(cboToponimo, True, Me._isRequired)

            ' After the rows are swapped for the full list the dropdown is closed, and listeners
            ' learn through ToponimiTuttiShowned that the full list is now in place.
            cboToponimo.PerformAction(UltraComboAction.CloseDropdown)

            RaiseEvent ToponimiTuttiShowned(cboToponimo, New EventArgs)

        End If
        'eseguo validazione
        ValidateControl(Me.ValidatorGenerico, cboToponimo)

        ' The original RowSelected arguments are forwarded unchanged.
        RaiseEvent ToponimoChange(cboToponimo, e)

    End Sub
    ''' <summary>
    ''' Derives txtProvincia and the CAP box from the selected Comune row and revalidates them;
    ''' Reset and the ReadOnly setter call it with Nothing arguments, which it never reads, to
    ''' recompute the CAP state from the current selection.
    ''' </summary>
    Private Sub cboComune_RowSelected(ByVal sender As Object, ByVal e As RowSelectedEventArgs) Handles cboComune.RowSelected

        ' No row or an empty value clears the province and locks CAP as read-only with a blank
        ' prompt.
        If IsNothing(cboComune.SelectedRow) OrElse Assegna(cboComune.Value, "") = "" Then
            'svuoto le info
            Me.txtProvincia.Text = String.Empty
            Me.txtCAP.Text = String.Empty
            Me.txtCAP.ReadOnly = True
            Me.txtCAP.PromptChar = " "
            Me.txtCAP.StyleSetName = "TextBoxStyle_Readonly"

        Else

            With cboComune.SelectedRow
                Me.txtProvincia.Text = .Cells("coProvin").Value

                ' When coCAPGenerico is False the row's coCAP is imposed and the box locked;
                ' otherwise the box is unlocked so a CAP can be typed.
                If Not .Cells("coCAPGenerico").Value Then
                    Me.txtCAP.ReadOnly = True
                    Me.txtCAP.PromptChar = " "
                    Me.txtCAP.StyleSetName = "TextBoxStyle_Readonly"
                    Me.txtCAP.Text = .Cells("coCAP").Value
                Else
                    Me.txtCAP.ReadOnly = False
                    Me.txtCAP.StyleSetName = String.Empty
                    Me.txtCAP.PromptChar = "_"
                    ' A nonzero length counts as True here; a typed CAP is kept only if its first
                    ' two characters match coCAP, so with coCAP 12100 the text 12999 stays while
                    ' 45000 is replaced by 12100, and an empty box is simply filled with coCAP.
                    If Me.txtCAP.Text.Length Then
                        If .Cells("coCAP").Value = String.Empty OrElse Not Me.txtCAP.Text.StartsWith(.Cells("coCAP").Value.ToString.Substring(0, 2)) Then
                            Me.txtCAP.Text = .Cells("coCAP").Value
                        End If
                    Else
                        Me.txtCAP.Text = .Cells("coCAP").Value
                    End If
                End If

                'lancio controlli cap
                SetValidateCAP()
                ' SetValidateCAP has just rebuilt the regex from the new row, so the CAP is
                ' checked against the new prefix.
                ValidateControl(Me.ValidatorGenerico, Me.txtCAP)

            End With

        End If

        ' The Comune combo is validated on every path, including the cleared one.
        ValidateControl(Me.ValidatorGenerico, Me.cboComune)

    End Sub
    ''' <summary>
    ''' Trimming before validation keeps surrounding spaces from failing the five-digit CAP regex.
    ''' </summary>
    Private Sub txtCAP_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtCAP.Validated
        Me.txtCAP.Text = Me.txtCAP.Text.Trim
        ValidateControl(Me.ValidatorGenerico, Me.txtCAP)
    End Sub
    ''' <summary>
    ''' Trimmed so that text made only of spaces counts as empty for HasValues and for the required
    ''' check.
    ''' </summary>
    Private Sub txtIndirizzo_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtIndirizzo.Validated
        Me.txtIndirizzo.Text = Me.txtIndirizzo.Text.Trim
        ValidateControl(Me.ValidatorGenerico, Me.txtIndirizzo)
    End Sub
    ''' <summary>
    ''' RedimNumeroCivico trims the text and adjusts the width before the number is validated.
    ''' </summary>
    Private Sub txtNumero_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtNumero.Validated
        RedimNumeroCivico()
        ValidateControl(Me.ValidatorGenerico, Me.txtNumero)
    End Sub
    ''' <summary>
    ''' Frazione is only trimmed; none of the validation rules set here covers it.
    ''' </summary>
    Private Sub txtFrazione_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtFrazione.Validated
        Me.txtFrazione.Text = Me.txtFrazione.Text.Trim
    End Sub

#End Region

#Region " Metodi Pubblici "

    ''' <summary>
    ''' True as soon as any field holds a value: a Comune, a Toponimo other than SELEZIONA_ID, or
    ''' text in the street, number, CAP or Frazione boxes; txtProvincia is not examined.
    ''' </summary>
    Function HasValues() As Boolean

        HasValues = False

        'COMUNE
        If Assegna(Me.cboComune.Value, "") <> "" Then HasValues = True

        'Toponimo
        If Nz(Me.cboToponimo.Value, "") <> typeTipoToponimo.SELEZIONA_ID Then HasValues = True

        'indirizzo
        If Me.txtIndirizzo.Text.Length > 0 Then HasValues = True

        'numero
        If Me.txtNumero.Text.Length > 0 Then HasValues = True

        'cap
        If Me.txtCAP.Text.Length > 0 Then HasValues = True

        'frazione
        If Me.txtFrazione.Text.Length > 0 Then HasValues = True

    End Function
    ''' <summary>
    ''' Forces the required rules whenever any field has a value and returns the validity of the
    ''' ValidationIndirizzo group.
    ''' </summary>
    Function Check() As Boolean
        Return Check(True)
    End Function
    ''' <summary>
    ''' With force False the rules are applied only when Required is set; with no values and
    ''' Required off they are relaxed through CheckFalse and the result is True, while values
    ''' present with force False and Required off take neither branch and return False without
    ''' touching the settings.
    ''' </summary>
    Private Function Check(ByVal force As Boolean) As Boolean
        Dim haValori As Boolean = Me.HasValues()

        If (haValori AndAlso force) OrElse Me._isRequired Then
            With Me.ValidatorGenerico.GetValidationSettings(Me.cboComune)
                .Condition = New OperatorCondition(ConditionOperator.NotEquals, "")
                .IsRequired = True
            End With

            With Me.ValidatorGenerico.GetValidationSettings(Me.cboToponimo)
                .Condition = New OperatorCondition(ConditionOperator.NotEquals, typeTipoToponimo.SELEZIONA_ID)
                .IsRequired = True
            End With

            With Me.ValidatorGenerico.GetValidationSettings(Me.txtIndirizzo)
                .IsRequired = True
            End With

            With Me.ValidatorGenerico.GetValidationSettings(Me.txtNumero)
                .IsRequired = True
            End With

            ' The CAP regex is rebuilt first so it matches the currently selected Comune.
            Me.SetValidateCAP()

            With Me.ValidatorGenerico.GetValidationSettings(Me.txtCAP)
                ' A locked CAP cannot be edited, so it is not demanded.
                If txtCAP.ReadOnly Then
                    .IsRequired = False
                Else
                    .IsRequired = True
                End If
            End With

            ' Only this branch runs the group validation whose outcome is returned.
            Return Me.ValidatorGenerico.Validate("ValidationIndirizzo", True, False).IsValid
        ElseIf Not haValori Then
            Call Me.CheckFalse()
            Return True
        End If

        Return False
    End Function
    ''' <summary>
    ''' Reverses what Check sets: clears the Comune and Toponimo conditions and every required flag,
    ''' then runs the group again under the relaxed settings and ignores the result; the CAP regex
    ''' condition from SetValidateCAP stays in place.
    ''' </summary>
    Private Sub CheckFalse()
        With Me.ValidatorGenerico.GetValidationSettings(Me.cboComune)
            .Condition = Nothing
            .IsRequired = False
        End With

        With Me.ValidatorGenerico.GetValidationSettings(Me.cboToponimo)
            .Condition = Nothing
            .IsRequired = False
        End With

        With Me.ValidatorGenerico.GetValidationSettings(Me.txtIndirizzo)
            .IsRequired = False
        End With

        With Me.ValidatorGenerico.GetValidationSettings(Me.txtNumero)
            .IsRequired = False
        End With

        With Me.ValidatorGenerico.GetValidationSettings(Me.txtCAP)
            .IsRequired = False
        End With

        Me.ValidatorGenerico.Validate("ValidationIndirizzo", False, False)
    End Sub
    ''' <summary>
    ''' Builds the CAP match rule: when the selected Comune row's coCAP has exactly five characters
    ''' its first three become a fixed prefix followed by two digits, so 12345 gives
    ''' ^123([0-9]{2})$; otherwise any five digits pass with ^\d{5}$.
    ''' </summary>
    Private Sub SetValidateCAP()

        With Me.ValidatorGenerico.GetValidationSettings(Me.txtCAP)
            Dim reg As String = String.Empty

            'se ho selezionato il comune prendo il cap standard dei comuni
            If Not IsNothing(Me.cboComune.SelectedRow) AndAlso Assegna(Me.cboComune.SelectedRow.Cells("coCAP").Value, "").Length = 5 Then
                reg = Assegna(Me.cboComune.SelectedRow.Cells("coCAP").Value, "").Substring(0, 3)
            End If

            If reg.Length > 0 Then
                reg = "^" & reg & "([0-9]{2})$"
            Else
                reg = "^\d{5}$"
            End If

            .Condition = New OperatorCondition(ConditionOperator.Matches, reg)
        End With
    End Sub
    ''' <summary>
    ''' Loads either the full or the base Toponimo list; only the full list raises
    ''' ToponimiTuttiShowned, and _ToponimiBase is not updated here.
    ''' </summary>
    Public Sub ToponimiShow(Optional ByVal all As Boolean = True)
        Me._Toponimi.CaricaCBO(Me.cboToponimo, all, Me._isRequired)
        If all Then
            RaiseEvent ToponimiTuttiShowned(Me.cboToponimo, New EventArgs)
        End If
    End Sub
    ''' <summary>
    ''' Only replaces the list source; the combo keeps its rows until the next Refresh, Reset,
    ''' ToponimiShow or Required reload.
    ''' </summary>
    Public Sub ToponimiReload()
        Me._Toponimi = New typeTipoToponimo
    End Sub
    ''' <summary>
    ''' Reloads both combos with a fresh Toponimo source and measures _ToponimiBase from the rows
    ''' just loaded before the base Refresh; Load calls it, so the combos are filled when the
    ''' control first loads.
    ''' </summary>
    Overloads Sub Refresh()
        'ricarico il cbo e il control
        Databases.TbComuni.CaricaCBO(cboComune, Me._comuniEstinti, Me._statiEsteri, "", Me._isRequired)
        Me._Toponimi = New typeTipoToponimo
        Me._Toponimi.CaricaCBO(Me.cboToponimo, Me._ToponimiTutti AndAlso Me._ToponimiTuttiSempre, Me._isRequired)
        Me._ToponimiBase = Me.cboToponimo.Rows.Count + 1
        MyBase.Refresh()
    End Sub
    ''' <summary>
    ''' Clears every field and returns validation to the relaxed state through CheckFalse whatever
    ''' Required says; unlike Refresh it keeps the current Toponimo source.
    ''' </summary>
    Overloads Sub Reset()
        'ricarico il cbo e il control
        Me._Toponimi.CaricaCBO(Me.cboToponimo, Me._ToponimiTutti AndAlso Me._ToponimiTuttiSempre, Me._isRequired)
        Me._ToponimiBase = Me.cboToponimo.Rows.Count + 1
        Databases.TbComuni.CaricaCBO(cboComune, Me._comuniEstinti, Me._statiEsteri, "", Me._isRequired)
        Me.txtIndirizzo.Text = String.Empty
        Me.txtNumero.Text = String.Empty
        Me.RedimNumeroCivico()
        ' Called after the reload so the province and CAP box follow whatever the reloaded Comune
        ' combo now selects.
        Me.cboComune_RowSelected(Nothing, Nothing)
        Me.txtFrazione.Text = String.Empty
        Me.CheckFalse()
    End Sub
    ''' <summary>
    ''' Switches txtNumero between the two widths in _NumeroSize: empty text shrinks it and shows
    ''' btnNumero, any text widens it and hides the button; testing the button's visibility makes
    ''' each switch happen once, and the validator Tag follows the new width.
    ''' </summary>
    Private Sub RedimNumeroCivico()

        Me.txtNumero.Text = Me.txtNumero.Text.Trim

        If Me.txtNumero.Text.Length = 0 AndAlso Not Me.btnNumero.Visible Then
            Me.txtNumero.Width = Me._NumeroSize.min.Width
            Me.ValidatorGenerico.GetValidationSettings(Me.txtNumero).Tag = Me.txtNumero.Width
            Me.btnNumero.Visible = True
        ElseIf Me.txtNumero.Text.Length > 0 AndAlso Me.btnNumero.Visible Then
            Me.txtNumero.Width = Me._NumeroSize.max.Width
            Me.ValidatorGenerico.GetValidationSettings(Me.txtNumero).Tag = Me.txtNumero.Width
            Me.btnNumero.Visible = False
        End If
    End Sub

#End Region

#Region " ERRORPROVIDER "

    ''' <summary>
    ''' Attaches Validazioni._Validazioni.onValidating next to this class's own Validating handler,
    ''' then fills the combos through Refresh.
    ''' </summary>
    Private Sub VeldalinLocation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'imposto l'evento per la validazione condizionale
        AddHandler Me.ValidatorGenerico.Validating, AddressOf Validazioni._Validazioni.onValidating
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Each Tag is reset to the control's current width. While the municipality's button shows,
    ''' that combo is already 25 pixels narrower (ValidatorGenerico_Validating), so its Tag keeps it.
    ''' </summary>
    Private Sub VeldalinLocation_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        'aggiorno validatore ottimizzazione
        Me.ValidatorGenerico.GetValidationSettings(Me.cboToponimo).Tag = Me.cboToponimo.Width
        Me.ValidatorGenerico.GetValidationSettings(Me.txtIndirizzo).Tag = Me.txtIndirizzo.Width
        Me.ValidatorGenerico.GetValidationSettings(Me.txtNumero).Tag = Me.txtNumero.Width
        Me.ValidatorGenerico.GetValidationSettings(Me.cboComune).Tag = Me.cboComune.Width
        Me.ValidatorGenerico.GetValidationSettings(Me.txtCAP).Tag = Me.txtCAP.Width
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Exposes the current list source, which Refresh and ToponimiReload replace, so a reference
    ''' taken earlier may no longer be the one in use.
    ''' </summary>
    <System.ComponentModel.Category("Veldalin Property")> _
    Public ReadOnly Property TipoToponimi() As typeTipoToponimo
        Get
            Return Me._Toponimi
        End Get
    End Property
    ''' <summary>
    ''' True only for a real list entry: neither the SELEZIONA_ID placeholder nor EXTERNALVALUE_ID,
    ''' whose tooltip marks a type not in the list.
    ''' </summary>
    Public ReadOnly Property ToponimoInList() As Boolean
        Get
            If Not IsNothing(Me.cboToponimo) _
            AndAlso Me.cboToponimo.Value <> typeTipoToponimo.SELEZIONA_ID _
            AndAlso Me.cboToponimo.Value <> typeTipoToponimo.EXTERNALVALUE_ID Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    <System.ComponentModel.Category("Veldalin Property")> <System.ComponentModel.DefaultValue(-1)> _
    Public Property Toponimo() As String
        Get
            ' Returns Nothing for no selection or the placeholder, the Descrizione text for
            ' EXTERNALVALUE_ID, and otherwise the IdTipoToponimo cell, so the result may be an id
            ' or a description.
            If IsNothing(Me.cboToponimo.SelectedRow) OrElse Me.cboToponimo.Value = typeTipoToponimo.SELEZIONA_ID Then

                Return Nothing

            ElseIf Me.cboToponimo.Value = typeTipoToponimo.EXTERNALVALUE_ID Then

                Return Me.cboToponimo.SelectedRow.Cells("Descrizione").Value

            Else

                Return Me.cboToponimo.SelectedRow.Cells("IdTipoToponimo").Value

            End If
        End Get
        Set(ByVal value As String)
            Dim myToponimi As typeTipoToponimo.b

            ' Nothing becomes an empty string, then the text is trimmed and upper-cased, so " abc
            ' " is looked up as ABC.
            value = Assegna(value, "").Trim.ToUpper

            If IsNothing(Me._Toponimi) Then Exit Property

            ' Empty text, 0 or the SELEZIONA_ID text all reset the combo to the placeholder.
            If value.Length = 0 OrElse value = "0" OrElse value = CStr(typeTipoToponimo.SELEZIONA_ID) Then
                Me.cboToponimo.Value = typeTipoToponimo.SELEZIONA_ID
                Exit Property
            End If

            myToponimi = New typeTipoToponimo.b
            ' Numeric text is looked up as an id and anything else as a description; for example
            ' "12" calls Seleziona(12, False).
            If IsNumeric(value) Then
                myToponimi = _Toponimi.Seleziona(CInt(value), False)
            Else
                myToponimi = _Toponimi.Seleziona(value, False)
            End If
            ' A zero IdTipoToponimo in the result means no match, so the raw text is handed to
            ' CaricaCBO instead of an id.
            If Not myToponimi.IdTipoToponimo = 0 Then
                Me._Toponimi.CaricaCBO(Me.cboToponimo, myToponimi.IdTipoToponimo, Me._isRequired)
            Else
                Me._Toponimi.CaricaCBO(Me.cboToponimo, value, Me._isRequired)
            End If

        End Set
    End Property
    ''' <summary>
    ''' Unlike Toponimo, returns the Descrizione cell for list entries as well as for external text.
    ''' </summary>
    <System.ComponentModel.Category("Veldalin Property")> _
    Public ReadOnly Property ToponimoDescrizione() As String
        Get
            If IsNothing(Me.cboToponimo.SelectedRow) OrElse Me.cboToponimo.Value = typeTipoToponimo.SELEZIONA_ID Then Return Nothing
            Return Me.cboToponimo.SelectedRow.Cells("Descrizione").Value
        End Get
    End Property
    <System.ComponentModel.Category("Veldalin Property")> <System.ComponentModel.DefaultValue(True)> _
    Public Property ToponimiTutti() As Boolean
        Get
            Return Me._ToponimiTutti
        End Get
        Set(ByVal value As Boolean)
            Me._ToponimiTutti = value
        End Set
    End Property
    <System.ComponentModel.Category("Veldalin Property")> <System.ComponentModel.DefaultValue(False)> _
    Public Property ToponimiTuttiSempre() As Boolean
        Get
            Return Me._ToponimiTuttiSempre
        End Get
        Set(ByVal value As Boolean)
            Me._ToponimiTuttiSempre = value
        End Set
    End Property
    Public ReadOnly Property isToponimiTuttiShowned() As Boolean
        Get
            ' Uses the threshold described at _ToponimiBase.
            Return Me.cboToponimo.Rows.Count > Me._ToponimiBase
        End Get
    End Property
    <System.ComponentModel.Category("Veldalin Property")> _
    Public Property Indirizzo() As String
        Get
            Return Me.txtIndirizzo.Text
        End Get
        Set(ByVal Value As String)
            Me.txtIndirizzo.Text = Value
        End Set
    End Property
    <System.ComponentModel.Category("Veldalin Property")> _
    Public Property NumeroCivico() As String
        Get
            Return Me.txtNumero.Text
        End Get
        Set(ByVal Value As String)
            Me.txtNumero.Text = Value
            ' Re-running RedimNumeroCivico keeps the width and btnNumero in step with the new
            ' text.
            Me.RedimNumeroCivico()
        End Set
    End Property
    <System.ComponentModel.Category("Veldalin Property")> _
    Public Property CAP() As String
        Get
            Return Me.txtCAP.Text
        End Get
        Set(ByVal Value As String)
            ' Written directly, without validation or reconciliation with the Comune row.
            Me.txtCAP.Text = Value
        End Set
    End Property
    ''' <summary>
    ''' The value -- is handled like an entry outside the list: the Comune getter returns its
    ''' description instead of a code, and the Validating handler shows the alert for it.
    ''' </summary>
    Public ReadOnly Property ComuneInList() As Boolean
        Get
            If Not IsNothing(Me.cboComune) _
            AndAlso Me.cboComune.Value <> "" _
            AndAlso Me.cboComune.Value <> "--" Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    <System.ComponentModel.Category("Veldalin Property")> _
    Public Property Comune() As String
        Get
            ' Returns Nothing, the coDescri text for the -- entry, or the CoCatCas cell for a
            ' regular row.
            If IsNothing(Me.cboComune.SelectedRow) OrElse Me.cboComune.Value = "" Then
                Return Nothing
            ElseIf Me.cboComune.Value = "--" Then
                Return Me.cboComune.SelectedRow.Cells("coDescri").Value
            Else
                Return Me.cboComune.SelectedRow.Cells("CoCatCas").Value
            End If
        End Get
        Set(ByVal Value As String)
            ' Does nothing until the Comune table has been loaded.
            If IsNothing(Databases._Databases.DataTable_Comuni) Then Exit Property
            If Assegna(Value, "").Length = 0 OrElse Value = String.Empty Then
                Me.cboComune.Value = ""
                Me.txtProvincia.Text = String.Empty
            Else
                ' Seleziona receives the combo and the value and returns the matching record; a
                ' Nothing Descrizione means no match and clears the province, while CAP is left
                ' untouched.
                Dim c As Databases.TbComuni.typeComune = Databases.TbComuni.Seleziona(Me.cboComune, Value, True)
                If Not IsNothing(c.Descrizione) Then
                    Me.txtProvincia.Text = c.Provincia
                Else
                    Me.txtProvincia.Text = String.Empty
                End If
            End If
        End Set
    End Property
    <System.ComponentModel.Category("Veldalin Property")> <System.ComponentModel.DefaultValue(-1)> _
    Public Property ComuniEstinti() As Generico.typeTriState
        Get
            Return Me._comuniEstinti
        End Get
        Set(ByVal value As Generico.typeTriState)
            ' Stored only when different; the Comune list is filtered with it at the next reload,
            ' not immediately.
            If Me._comuniEstinti <> value Then Me._comuniEstinti = value
        End Set
    End Property
    <System.ComponentModel.Category("Veldalin Property")> <System.ComponentModel.DefaultValue(-1)> _
    Public Property StatiEsteri() As Generico.typeTriState
        Get
            Return Me._statiEsteri
        End Get
        Set(ByVal value As Generico.typeTriState)
            If Me._statiEsteri <> value Then Me._statiEsteri = value
        End Set
    End Property
    <System.ComponentModel.Category("Veldalin Property")> _
    Public ReadOnly Property ComuneDescrizione() As String
        Get
            If Not IsNothing(Me.cboComune.SelectedRow) AndAlso Me.cboComune.Value <> "" Then
                ' Also returns coDescri for the -- entry.
                Return Me.cboComune.SelectedRow.Cells("coDescri").Value
            Else
                Return Nothing
            End If
        End Get
    End Property
    <System.ComponentModel.Category("Veldalin Property")> _
    Public Property Provincia() As String
        Get
            Return Me.txtProvincia.Text
        End Get
        Set(ByVal Value As String)
            Me.txtProvincia.Text = Value
        End Set
    End Property
    <System.ComponentModel.Category("Veldalin Property")> _
    Public Property Frazione() As String
        Get
            Return Me.txtFrazione.Text
        End Get
        Set(ByVal Value As String)
            Me.txtFrazione.Text = Value
        End Set
    End Property
    <System.ComponentModel.Category("Veldalin Property")> <System.ComponentModel.DefaultValue(False)> _
    Public Shadows Property [ReadOnly]() As Boolean
        Get
            Return Me._ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            ' Locks or unlocks each editing field and its style; txtProvincia is not touched in
            ' either branch.
            Me._ReadOnly = Value
            'flaggo tutti i campi readonly
            If Value Then
                Me.cboToponimo.Enabled = False
                Me.txtIndirizzo.ReadOnly = True
                Me.txtIndirizzo.StyleSetName = "TextBoxStyle_Readonly"
                Me.txtNumero.ReadOnly = True
                Me.txtNumero.StyleSetName = "TextBoxStyle_Readonly"
                Me.cboComune.Enabled = False
                Me.txtCAP.ReadOnly = True
                Me.txtCAP.PromptChar = " "
                Me.txtCAP.StyleSetName = "TextBoxStyle_Readonly"
                Me.txtFrazione.ReadOnly = True
                Me.txtFrazione.StyleSetName = "TextBoxStyle_Readonly"
            Else
                Me.cboToponimo.Enabled = True
                Me.txtIndirizzo.ReadOnly = False
                Me.txtIndirizzo.StyleSetName = String.Empty
                Me.txtNumero.ReadOnly = False
                Me.txtNumero.StyleSetName = String.Empty
                Me.cboComune.Enabled = True
                ' CAP is not simply unlocked: cboComune_RowSelected decides from the selected row
                ' whether it may be edited.
                Me.cboComune_RowSelected(Nothing, Nothing)
                Me.txtFrazione.ReadOnly = False
                Me.txtFrazione.StyleSetName = String.Empty
            End If
        End Set
    End Property
    <System.ComponentModel.Category("Veldalin Property")> <System.ComponentModel.DefaultValue(False)> _
    Public Shadows Property Required() As Boolean
        Get
            Return Me._isRequired
        End Get
        Set(ByVal Value As Boolean)

            ' Re-renders both combos so the first-row caption follows the new value while keeping
            ' the current selections, then flags the four labels.
            Me._isRequired = Value
            If Not Me.DesignMode Then

                ' A Comune combo still empty while the table exists is loaded now; Comune and CAP
                ' are saved and written back because cboComune_RowSelected rewrites txtCAP
                ' whenever a row is selected.
                If Not IsNothing(Databases._Databases.DataTable_Comuni) AndAlso Me.cboComune.Rows.Count = 0 Then
                    Dim Comune As String = Me.cboComune.Value
                    Dim capAttuale As String = Me.txtCAP.Text
                    Databases.TbComuni.CaricaCBO(Me.cboComune, Me._comuniEstinti, Me._statiEsteri, "", Me._isRequired)
                    Me.Comune = Comune
                    Me.CAP = capAttuale
                Else
                    ' With rows already present only the placeholder caption in row 0 is changed.
                    If Me.cboComune.Rows.Count > 0 Then Me.cboComune.Rows(0).Cells("Descrizione").Value = IIf(Me._isRequired, "SELEZIONA", String.Empty)
                End If

                If Not IsNothing(Me._Toponimi) Then
                    ' Toponimo gives the id, or the text of a type entered outside the list (-2).
                    Dim Codice As String = Me.Toponimo
                    ' If the full list is already showing it is reloaded in full, otherwise the
                    ' Refresh rule applies; with _ToponimiBase 11 and 50 rows the full list is
                    ' kept.
                    Me._Toponimi.CaricaCBO(Me.cboToponimo, IIf(Me.cboToponimo.Rows.Count <= Me._ToponimiBase, Me._ToponimiTutti AndAlso Me._ToponimiTuttiSempre, True), Me._isRequired)
                    Me.Toponimo = Codice
                Else
                    If Me.cboToponimo.Rows.Count > 0 Then Me.cboToponimo.Rows(0).Cells("Descrizione").Value = IIf(Me._isRequired, "SELEZIONA", String.Empty)
                End If

            End If

            Me.lblIndirizzo.Obbligatorio = Me._isRequired
            Me.lblNumeroCivico.Obbligatorio = Me._isRequired
            Me.lblComune.Obbligatorio = Me._isRequired
            Me.lblCAP.Obbligatorio = Me._isRequired
            ' Turning Required off relaxes the rules only when all fields are empty, as
            ' Check(False) decides.
            If Not Me._isRequired Then Me.Check(False)
        End Set
    End Property
    <System.ComponentModel.Category("Veldalin Property")> <System.ComponentModel.DefaultValue(False)> _
    Public Property FrazioneVisibile() As Boolean
        Get
            Return Me._FrazioneVisibile
        End Get
        Set(ByVal value As Boolean)
            ' Pins the height to _locationSize.max when visible and to min when hidden by giving
            ' the minimum and maximum sizes the same height, so only the width can vary between
            ' the min and max widths.
            Me._FrazioneVisibile = value
            If Me._FrazioneVisibile Then
                ' The maximum is raised before the minimum grows, and in the other branch the
                ' minimum is lowered before the maximum shrinks, so the minimum never exceeds the
                ' maximum between the two assignments.
                MyBase.MaximumSize = New Drawing.Size(Me._locationSize.max.Width, Me._locationSize.max.Height)
                MyBase.MinimumSize = New Drawing.Size(Me._locationSize.min.Width, Me._locationSize.max.Height)
                Me.Height = Me._locationSize.max.Height
            Else
                MyBase.MinimumSize = New Drawing.Size(Me._locationSize.min.Width, Me._locationSize.min.Height)
                MyBase.MaximumSize = New Drawing.Size(Me._locationSize.max.Width, Me._locationSize.min.Height)
                Me.Height = Me._locationSize.min.Height
            End If
        End Set
    End Property

    ''' <summary>
    ''' The three MaxLength properties pass straight through to the inner boxes.
    ''' </summary>
    Public Property MaxLength_Indirizzo() As Integer
        Get
            Return Me.txtIndirizzo.MaxLength
        End Get
        Set(ByVal value As Integer)
            Me.txtIndirizzo.MaxLength = value
        End Set
    End Property
    Public Property MaxLength_NumeroCivico() As Integer
        Get
            Return Me.txtNumero.MaxLength
        End Get
        Set(ByVal value As Integer)
            Me.txtNumero.MaxLength = value
        End Set
    End Property
    Public Property MaxLength_Frazione() As Integer
        Get
            Return Me.txtFrazione.MaxLength
        End Get
        Set(ByVal value As Integer)
            Me.txtFrazione.MaxLength = value
        End Set
    End Property

#Region " Obsolete "

    ''' <summary>
    ''' These overrides only forward to the base and hide both sizes from the property grid;
    ''' FrazioneVisibile sets the limits through MyBase.
    ''' </summary>
    <System.ComponentModel.ReadOnly(True)> _
    <System.ComponentModel.Browsable(False)> _
    Public Overrides Property MinimumSize() As System.Drawing.Size
        Get
            Return MyBase.MinimumSize
        End Get
        Set(ByVal value As System.Drawing.Size)
            MyBase.MinimumSize = value
        End Set
    End Property
    <System.ComponentModel.ReadOnly(True)> _
    <System.ComponentModel.Browsable(False)> _
    Public Overrides Property MaximumSize() As System.Drawing.Size
        Get
            Return MyBase.MaximumSize
        End Get
        Set(ByVal value As System.Drawing.Size)
            MyBase.MaximumSize = value
        End Set
    End Property

#End Region

#End Region

#Region " Events "
    ''' <summary>
    ''' Raised after every cboToponimo row selection with the original arguments.
    ''' </summary>
    Public Event ToponimoChange As RowSelectedEventHandler
    ''' <summary>
    ''' Raised whenever the full Toponimo list has been loaded, by ToponimiShow(True) or by choosing
    ''' ALTRO_ID.
    ''' </summary>
    Public Event ToponimiTuttiShowned As EventHandler

    ''' <summary>
    ''' Runs for each control ValidatorGenerico validates but acts only on the two combos, drawing
    ''' the alert background and setting tooltip text.
    ''' </summary>
    Private Sub ValidatorGenerico_Validating(sender As Object, e As Infragistics.Win.Misc.ValidatingEventArgs) Handles ValidatorGenerico.Validating
        'SE CONTROL EQUALS COMUNE CONTROLLO ESTINTO
        If TypeOf e.Control Is UltraCombo Then
            If e.Control.Name = cboComune.Name Then
                ' The alert appears for the -- value or for a selected row whose Includi cell is
                ' True.
                Dim mostraAvviso = If(cboComune.Value = "--" OrElse (Not IsNothing(cboComune.SelectedRow) AndAlso cboComune.SelectedRow.Cells("Includi").Value), True, False)

                If mostraAvviso Then
                    'aggiungo pulsante e info
                    Me.cboComune.Appearance.ImageBackground = My.Resources.backcolor_alert
                    Me.cboComune.Appearance.ImageBackgroundStyle = ImageBackgroundStyle.Tiled
                    If Me.btnComune.Visible = False Then 'ridimensionamento validatore
                        ' While btnComune is visible the Tag is kept 25 less than the combo width,
                        ' for example 210 becomes 185. The visibility test makes the subtraction
                        ' and the restore below each happen only once per change.
                        e.ValidationSettings.Tag = e.ValidationSettings.Tag - 25
                    End If
                    Me.btnComune.Visible = True
                    ' Includi False gives MSG_ERR_COMUNEERRATO and Includi True gives
                    ' MSG_ERR_COMUNEESTINTO.
                    If Not Me.cboComune.SelectedRow.Cells("Includi").Value Then
                        Me.UltraToolTipManager1.GetUltraToolTip(Me.btnComune).ToolTipText = MSG_ERR_COMUNEERRATO
                    Else
                        Me.UltraToolTipManager1.GetUltraToolTip(Me.btnComune).ToolTipText = MSG_ERR_COMUNEESTINTO
                    End If
                Else
                    'rimuovo pulsante e info
                    Me.cboComune.Appearance.ImageBackground = Nothing
                    If Me.btnComune.Visible = True Then 'ridimensionamento validatore
                        ' The 25 pixels are given back only while the button was showing, matching
                        ' the single subtraction above.
                        e.ValidationSettings.Tag = e.ValidationSettings.Tag + 25
                    End If
                    Me.btnComune.Visible = False
                End If

            ElseIf e.Control.Name = cboToponimo.Name Then
                'SE CONTROL EQUALS TOPONIMO ALTRO CONTROLLO
                If Me.cboToponimo.Value = typeTipoToponimo.EXTERNALVALUE_ID Then
                    'aggiungo pulsante e info
                    Me.cboToponimo.Appearance.ImageBackground = My.Resources.backcolor_alert
                    Me.cboToponimo.Appearance.ImageBackgroundStyle = ImageBackgroundStyle.Tiled
                    ' Only btnToponimo's tooltip text changes here; its visibility is not touched
                    ' in either branch.
                    Me.UltraToolTipManager1.GetUltraToolTip(Me.btnToponimo).ToolTipText = "Toponimo non presente in elenco"
                Else
                    'rimuovo pulsante e info
                    Me.cboToponimo.Appearance.ImageBackground = Nothing
                    Me.UltraToolTipManager1.GetUltraToolTip(Me.btnToponimo).ToolTipText = "Indicare la tipologia (via, piazza, corso, ecc.)"
                End If
            End If
        End If
    End Sub
#End Region

End Class
