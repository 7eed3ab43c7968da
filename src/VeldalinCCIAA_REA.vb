' A user control that pairs a chamber-of-commerce combo with a REA text box and keeps their
' validation rules in step. Load builds the typeCCIAA helper from StringaConnessione and fills the
' combo; properties and Reset reload it through the same helper. Check turns on the required rules
' and the NotEquals "-" condition before running the "ValidationCCIAA" group, and CheckFalse turns
' them off again. The "-" value means no chamber and "--" means a chamber outside the list, which
' shows an alert background and btnCCIAA.
Imports System.ComponentModel
Imports Infragistics.Win

Public Class VeldalinCCIAA_REA

    Private _CCIAA As typeCCIAA
    Private _stringaConnessione As String = String.Empty
    Private _ReadOnly As Boolean = False

    Private _isRequired As Boolean = False

    Sub New()
        InitializeComponent()

    End Sub

    Private Sub VeldalinCCIAA_REA_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '----------------------------------------------------------------------------------------------------------------
        AddHandler ValidatorGenerico.Validating, AddressOf Validazioni._Validazioni.onValidating
        '----------------------------------------------------------------------------------------------------------------
        _CCIAA = New typeCCIAA(_stringaConnessione)
        _CCIAA.CaricaCBO(Me.cboCCIAA, "", _isRequired)
        '----------------------------------------------------------------------------------------------------------------
    End Sub

    Private Sub VeldalinCCIAA_REA_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Tag holds the combo width; 101 in the designer matches its designed width. While the
        ' button is shown the combo is already 25 narrower (ValidatorGenerico_Validating), so the
        ' Tag keeps that.
        Me.ValidatorGenerico.GetValidationSettings(Me.cboCCIAA).Tag = Me.cboCCIAA.Width
    End Sub

    Private Sub cboCCIAA_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCCIAA.ValueChanged
        Validazioni._Validazioni.ValidateControl(Me.ValidatorGenerico, Me.cboCCIAA)
    End Sub

    Private Sub txtREA_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtREA.Validated
        If Me.txtREA.isValid = True Then Check(False)
    End Sub

#Region "Inserimento CCIAA"

    ''' <summary>
    ''' Tag follows btnCCIAA: it changes by 25 only when the button's visibility flips, so repeated
    ''' validations don't shrink it again. For example, Tag 101 becomes 76 on the first "--", stays
    ''' 76 on a second "--", and goes back to 101 when another value is chosen.
    ''' </summary>
    Private Sub ValidatorGenerico_Validating(ByVal sender As Object, ByVal e As Infragistics.Win.Misc.ValidatingEventArgs) Handles ValidatorGenerico.Validating
        If TypeOf e.Control Is Infragistics.Win.UltraWinGrid.UltraCombo AndAlso e.Control.Name = Me.cboCCIAA.Name Then
            If Me.cboCCIAA.Value = "--" Then
                Me.cboCCIAA.Appearance.ImageBackground = Global.SyveRen.My.Resources.Resources.backcolor_alert
                Me.cboCCIAA.Appearance.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched
                If Not Me.btnCCIAA.Visible Then
                    With e.ValidationSettings
                        .Tag -= 25
                    End With
                End If
                Me.btnCCIAA.Visible = True
            Else
                Me.cboCCIAA.Appearance.ImageBackground = Nothing
                If Me.btnCCIAA.Visible Then
                    With e.ValidationSettings
                        .Tag += 25
                    End With
                End If
                Me.btnCCIAA.Visible = False
            End If
        End If
    End Sub

#End Region

#Region "Methods"

    Public Function HasValues() As Boolean
        Dim ret_val As Boolean = False
        ' "-" is the empty row, so either a chosen chamber or any REA text counts as data.
        If Stringhe._Stringhe.Assegna(Me.cboCCIAA.Value, "") <> "-" Then ret_val = True
        If Me.txtREA.Text.Length > 0 Then ret_val = True
        Return ret_val
    End Function

    ''' <summary>
    ''' Forces validation. With Required off, combo "RM" and REA empty, both fields become required
    ''' and the result is False.
    ''' </summary>
    Public Function Check() As Boolean
        Return Check(True)
    End Function

    ''' <summary>
    ''' With force False and Required off, this only clears the rules when both fields are empty
    ''' (returning True), and otherwise returns False without validating. With Required on, it
    ''' always validates.
    ''' </summary>
    Private Function Check(ByVal force As Boolean) As Boolean

        Dim haValori As Boolean = HasValues()
        If haValori AndAlso force Then

        Else
            If _isRequired = False Then
                If Not haValori Then CheckFalse() : Return True
                Return False
            End If
        End If

        With ValidatorGenerico.GetValidationSettings(Me.cboCCIAA)
            .Condition = New OperatorCondition(Infragistics.Win.ConditionOperator.NotEquals, "-")
            .IsRequired = True
        End With

        With ValidatorGenerico.GetValidationSettings(Me.txtREA)
            .IsRequired = True
        End With

        ' The rules set above stay on the settings after this call, until CheckFalse clears them.
        Return ValidatorGenerico.Validate("ValidationCCIAA", True, False).IsValid

    End Function

    ''' <summary>
    ''' _CCIAA is created in Load, so this and DataTable can only be used after the control has
    ''' loaded.
    ''' </summary>
    Public Sub Reset()
        _CCIAA.CaricaCBO(Me.cboCCIAA, "", _isRequired)
        Me.txtREA.Text = String.Empty
        CheckFalse()
    End Sub

    Private Sub CheckFalse()
        With ValidatorGenerico.GetValidationSettings(Me.cboCCIAA)
            .Condition = Nothing
            .IsRequired = False
        End With
        With ValidatorGenerico.GetValidationSettings(Me.txtREA)
            .IsRequired = False
        End With
        ' Validating with every rule cleared removes any error state left from an earlier Check.
        ValidatorGenerico.Validate("ValidationCCIAA", False, False)
    End Sub

#End Region

#Region "Properties"

    <Category("Veldalin Property")> Public Property StringaConnessione() As String
        Get
            Return _stringaConnessione
        End Get
        Set(ByVal value As String)
            _stringaConnessione = value
        End Set
    End Property

    Public ReadOnly Property DataTable() As System.Data.DataTable
        Get
            Return _CCIAA.DataTable
        End Get
    End Property

    Public Property CCIAA() As String
        Get
            If IsNothing(Me.cboCCIAA.Value) Then
                Return String.Empty
            Else
                ' "-" is the empty entry; "--" is free text, so the typed Text is returned in
                ' place of the value.
                If Me.cboCCIAA.Value = "-" Then
                    Return String.Empty
                ElseIf Me.cboCCIAA.Value = "--" Then
                    Return Me.cboCCIAA.Text
                Else
                    Return Me.cboCCIAA.Value
                End If
            End If

        End Get
        Set(ByVal value As String)
            value = Stringhe._Stringhe.Assegna(value, "").Trim.ToUpper
            ' Before Load there is no helper and no list to select from, so the value is ignored.
            If IsNothing(_CCIAA) Then

            Else

                If value.Length = 0 OrElse value = "-" Then
                    Me.cboCCIAA.Value = "-"
                Else

                    ' If the lookup finds a code, the combo is reloaded with that code selected;
                    ' otherwise it is reloaded with the normalised input.
                    Dim camera As typeCCIAA.RisultatoCCIAA = _CCIAA.Seleziona(value)
                    If Stringhe._Stringhe.Assegna(camera.codCCIAA, "").Length <> 0 Then
                        _CCIAA.CaricaCBO(Me.cboCCIAA, camera.codCCIAA, _isRequired)
                    Else
                        _CCIAA.CaricaCBO(Me.cboCCIAA, value, _isRequired)
                    End If

                End If

            End If
        End Set
    End Property

    Public Property REA() As String
        Get
            Return Me.txtREA.Text
        End Get
        Set(ByVal value As String)
            value = Stringhe._Stringhe.Assegna(value, "").Trim.ToUpper
            Me.txtREA.Text = value
        End Set
    End Property

    <DefaultValue(False)> <Category("Veldalin Property")> Public Property [ReadOnly]() As Boolean
        Get
            Return _ReadOnly
        End Get
        Set(ByVal value As Boolean)
            _ReadOnly = value
            If value Then
                Me.cboCCIAA.Enabled = False
                Me.txtREA.ReadOnly = True
                Me.txtREA.StyleSetName = "TextBoxStyle_Readonly"
            Else
                Me.cboCCIAA.Enabled = True
                Me.txtREA.ReadOnly = False
                Me.txtREA.StyleSetName = String.Empty
            End If
        End Set
    End Property

    <DefaultValue(False)> <Category("Veldalin Property")> Public Property Required() As Boolean
        Get
            Return _isRequired
        End Get
        Set(ByVal Value As Boolean)
            _isRequired = Value
            ' After Load, the combo is reloaded so its empty row follows the new setting, and the
            ' current value is put back.
            If Not IsNothing(_CCIAA) Then
                Dim valoreCCIAA As String = Me.cboCCIAA.Value
                _CCIAA.CaricaCBO(Me.cboCCIAA, "", _isRequired)
                Me.cboCCIAA.Value = valoreCCIAA
            Else
                ' Before Load only the first row's label is changed, "SELEZIONA" when required and
                ' empty otherwise.
                Me.cboCCIAA.Rows(0).Cells("Descrizione").Value = IIf(_isRequired, "SELEZIONA", String.Empty)
            End If

            If _isRequired Then
                Me.lblCCIAA.Obbligatorio = True
                Me.lblREA.Obbligatorio = True
            Else
                Me.lblCCIAA.Obbligatorio = False
                Me.lblREA.Obbligatorio = False
                ' Turning Required off clears the rules when both fields are empty, so no stale
                ' required errors remain.
                Check(False)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The designer hides these sizes and shows them as read-only; values pass straight to the base
    ''' control.
    ''' </summary>
    <System.ComponentModel.ReadOnly(True)> <Browsable(False)> _
    Public Overrides Property MinimumSize() As Size
        Get
            Return MyBase.MinimumSize
        End Get
        Set(ByVal value As Size)
            MyBase.MinimumSize = value
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True)> <Browsable(False)> _
    Public Overrides Property MaximumSize() As Size
        Get
            Return MyBase.MaximumSize
        End Get
        Set(ByVal value As Size)
            MyBase.MaximumSize = value
        End Set
    End Property

#End Region

End Class
