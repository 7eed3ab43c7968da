' Dialog that builds a person's codice fiscale from name, surname, sex, birth date and birth
' comune, either from scratch or starting from a typePersona passed to the constructor. Each edit
' to an input field calls CreaCodiceFiscale, which clears the code, regenerates it through
' clsCodiceFiscale, and enables Save only when every input passes validation. Save copies the
' controls into _result and marks the form as saved. On closing, unsaved changes compared with the
' starting values prompt the user, and Result exposes the data only if a save happened.
Imports Infragistics.Win

Imports SyveRen.Databases
Imports SyveRen.Validazioni
Imports SyveRen.Stringhe


Public Class frmCreaCodiceFiscale

    ''' <summary>
    ''' Carries the input and output data; _cfOLD holds the starting values and _result the values
    ''' read back from the controls.
    ''' </summary>
    Public Structure typePersona
        Dim nome As String
        Dim cognome As String
        Dim sesso As String
        Dim dataNascita As Date
        Dim comune As String
        Dim codiceFiscale As String
    End Structure
    Private _cfOLD As New typePersona
    Private _result As New typePersona
    Private _statiEsteri As Generico.typeTriState = Generico.typeTriState.Default
    Private _loaded As Boolean = False
    Private _salvato As Boolean = False


    ''' <summary>
    ''' A structure cannot be Nothing, so returning Nothing here gives a default instance whose nome
    ''' is Nothing; callers should check nome, not the instance.
    ''' </summary>
    Public ReadOnly Property Result() As typePersona
        Get
            If IsNothing(_result.nome) = False AndAlso _result.nome.Length > 0 Then
                Return _result
            Else
                Return Nothing
            End If
        End Get
    End Property


    Sub New()
        InitializeComponent()
        txtDataNascita.Value = Nothing
        _result = Nothing
        ' Empty nome makes Load skip prefilling, while sesso "M" is the value compared on close
        ' when the form started blank.
        _cfOLD = Nothing
        _cfOLD.nome = String.Empty
        _cfOLD.cognome = String.Empty
        _cfOLD.sesso = "M"
        _cfOLD.dataNascita = Nothing
        _cfOLD.comune = String.Empty
        _cfOLD.codiceFiscale = String.Empty
    End Sub 'New


    Sub New(ByVal cfPersona As typePersona)
        Me.New()
        ' Me.New runs first so the controls exist and the defaults are set before they are
        ' replaced; a passed person with empty nome behaves like a blank form.
        _cfOLD = cfPersona
    End Sub 'New


    Private Sub frmCreaCodiceFiscale_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' FormClosing may have filled _result through AggiornaCodiceFiscale, so an unsaved close
        ' must clear it here.
        If Not _salvato Then
            _result = Nothing
        End If
    End Sub


    Private Sub frmCreaCodiceFiscale_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Risp As DialogResult

        ' Short-circuit: the comparison against _cfOLD only runs when not yet saved, and the
        ' prompt appears only if some field differs.
        If Not _salvato AndAlso AggiornaCodiceFiscale() Then
            Risp = Generico.MessageBox.Show(String.Concat("Uscendo dalla videata si perderanno le modifiche apportate ai dati.", vbCrLf, "Salvare i dati?"), MessageBoxButtons.YesNoCancel)
            Select Case Risp
                ' No lets the close proceed; FormClosed then discards _result.
                Case Windows.Forms.DialogResult.No

                Case Windows.Forms.DialogResult.Yes
                    ucPulsanti_btnSalva_Click()
                    ' Save leaves _salvato False when validation fails, so the close is cancelled
                    ' and the user can correct the fields.
                    If Not _salvato Then
                        e.Cancel = True
                    End If

                Case Windows.Forms.DialogResult.Cancel
                    e.Cancel = True

            End Select
        End If
    End Sub


    Private Sub frmCreaCodiceFiscale_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Evento per le validazioni da chiamare in tutti i form
        AddHandler ValidatorGenerico.Validating, AddressOf _Validazioni.onValidating
        ' The date validator's comparison value is reset to the current date on every load.
        DirectCast(ValidatorGenerico.GetValidationSettings(txtDataNascita).Condition, Infragistics.Win.OperatorCondition).CompareValue = Today
        _TbComuni.CaricaCBO(cboComune, Generico.typeTriState.Default, _statiEsteri, "", True)
        If Not IsNothing(_cfOLD.nome) AndAlso _cfOLD.nome.Length > 0 Then
            txtNome.Text = _cfOLD.nome
            txtCognome.Text = _cfOLD.cognome
            rbSesso.Value = _cfOLD.sesso
            txtDataNascita.Value = _cfOLD.dataNascita
            cboComune.Value = _cfOLD.comune
            txtCodiceFiscale.Text = _cfOLD.codiceFiscale
            ' Regeneration first clears txtCodiceFiscale, so the passed-in code survives only if
            ' all passed-in inputs are complete and valid.
            CreaCodiceFiscale()
        End If
        ' Until this is set, StatiEsteri only stores the value, because Load itself fills the
        ' combo with the current filter.
        _loaded = True
    End Sub 'frmCreaCodiceFiscale_Load


    Private Sub ucPulsanti_btnChiudi_Click() Handles ucPulsanti.btnChiudi_Click
        _salvato = False
        Me.Close()
    End Sub


    Private Sub ucPulsanti_btnSalva_Click() Handles ucPulsanti.btnSalva_Click
        ' Fields become required only at save time, so per-field validation while typing does not
        ' flag fields that are still empty.
        ValidatorGenerico.GetValidationSettings(txtCognome).IsRequired = True
        ValidatorGenerico.GetValidationSettings(txtNome).IsRequired = True
        ValidatorGenerico.GetValidationSettings(txtDataNascita).IsRequired = True
        ValidatorGenerico.GetValidationSettings(cboComune).IsRequired = True

        If ValidatorGenerico.Validate("ValidationGenerico", True, True).IsValid Then
            ' Its return value is ignored here; it is called only to copy the control values into
            ' _result.
            AggiornaCodiceFiscale()
            _salvato = True
            Me.Close()
        End If
    End Sub


    Public Property StatiEsteri As Generico.typeTriState
        Get
            Return _statiEsteri
        End Get
        Set(ByVal Value As Generico.typeTriState)
            If _statiEsteri <> Value Then
                _statiEsteri = Value
                If _loaded Then
                    Dim CoCatCas As String = String.Empty
                    ' The selected CoCatCas is passed to the reload so the same comune stays
                    ' selected when it is still in the filtered list.
                    If Not IsNothing(cboComune.SelectedRow) Then
                        CoCatCas = CType(cboComune.SelectedRow.Cells("CoCatCas").Value, String)
                    End If
                    _TbComuni.CaricaCBO(cboComune, Generico.typeTriState.Default, _statiEsteri, CoCatCas, True)
                End If
            End If
        End Set
    End Property


    Private Function AggiornaCodiceFiscale() As Boolean
        _result = Nothing
        _result.nome = txtNome.Text
        _result.cognome = txtCognome.Text
        _result.sesso = CType(rbSesso.Value, String)
        _result.dataNascita = CType(txtDataNascita.Value, Date)
        _result.comune = CType(cboComune.Value, String)
        _result.codiceFiscale = txtCodiceFiscale.Text

        If Not IsNothing(_cfOLD) Then
            ' String fields use VB equality, where Nothing equals an empty string, so an empty
            ' combo matches the blank default comune.
            If _cfOLD.nome = _result.nome AndAlso _
                _cfOLD.cognome = _result.cognome AndAlso _
                _cfOLD.sesso = _result.sesso AndAlso _
                _cfOLD.dataNascita.CompareTo(_result.dataNascita) = 0 AndAlso _
                _cfOLD.comune = _result.comune AndAlso _
                _cfOLD.codiceFiscale = _result.codiceFiscale Then _
                Return False
        End If

        Return True
    End Function


    Private Sub CreaCodiceFiscale()
        Dim cf As clsCodiceFiscale

        txtCodiceFiscale.Text = String.Empty
        ucPulsanti.btnSalva_Enabled = False

        ' Conditions are short-circuited; CheckComuneNascita comes last and guarantees SelectedRow
        ' is not Nothing before its CoCatCas cell is read below.
        If _TbComuni.HasComuni AndAlso _
            cboComune.Value <> "" AndAlso _
            txtCognome.Text.Length > 0 AndAlso _
            txtNome.Text.Length > 0 AndAlso _
            Assegna(txtDataNascita.Value, "").Length > 0 AndAlso _
            ValidateControl(ValidatorGenerico, txtCognome) AndAlso _
            ValidateControl(ValidatorGenerico, txtNome) AndAlso _
            ValidateControl(ValidatorGenerico, txtDataNascita) AndAlso _
            CheckComuneNascita() Then

            cf = New clsCodiceFiscale(txtCognome.Text, txtNome.Text, CType(rbSesso.Value, String), txtDataNascita.Text, CType(cboComune.SelectedRow.Cells("CoCatCas").Value, String), True)
            txtCodiceFiscale.Text = cf.CodiceFiscale
            ucPulsanti.btnSalva_Enabled = True
        End If
    End Sub


    Private Function CheckComuneNascita() As Boolean
        Dim Esito As Boolean = False

        ' With no selected row, Esito stays False, so a comune typed but not picked from the list
        ' never produces a code.
        If IsNothing(cboComune.SelectedRow) Then
        Else
            Esito = ValidateControl(ValidatorGenerico, cboComune)
        End If

        Return Esito
    End Function


    Private Sub txtCognome_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCognome.Validated
        ' Trimming before regenerating keeps stray spaces out of the values passed to
        ' clsCodiceFiscale.
        txtCognome.Text = txtCognome.Text.Trim
        CreaCodiceFiscale()
    End Sub


    Private Sub txtNome_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNome.Validated
        txtNome.Text = txtNome.Text.Trim
        CreaCodiceFiscale()
    End Sub


    ''' <summary>
    ''' Also fires when Load sets rbSesso, before the other fields are filled; the checks in
    ''' CreaCodiceFiscale then just leave the code empty.
    ''' </summary>
    Private Sub rbSesso_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbSesso.ValueChanged
        CreaCodiceFiscale()
    End Sub


    Private Sub txtDataNascita_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDataNascita.Validated
        CreaCodiceFiscale()
    End Sub


    Private Sub cboComune_RowSelected(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowSelectedEventArgs) Handles cboComune.RowSelected
        CreaCodiceFiscale()
    End Sub


End Class
