Imports Infragistics.Win.Misc
Imports Infragistics.Win
Namespace Validazioni
Public Module _Validazioni


#Region "Validazioni"


#Region "Enum"
    'Tipo di validazione
    Public Enum typeValidazioni
        [Default]
        Segnalazione
        Errore
        Corretto
    End Enum
#End Region

#Region "Eventi"

    ''' <summary>
    ''' A numeric Tag holds the control's full width. An invalid control is narrowed so the error
    ''' icon fits inside that width. With Tag 200 and a 16 px icon the width becomes 200 - 16 - 3 =
    ''' 181. A valid result puts it back to 200.
    ''' </summary>
    Public Sub onValidating(ByVal sender As Object, ByVal e As Infragistics.Win.Misc.ValidatingEventArgs)
        If Not IsNothing(e.ValidationSettings.Tag) And IsNumeric(e.ValidationSettings.Tag) Then
            If e.IsValid Then
                e.Control.Width = e.ValidationSettings.Tag
            Else
                e.Control.Width = e.ValidationSettings.Tag - e.ValidationSettings.UltraValidator.ErrorImageSize.Width - 3
            End If
        End If
        ' Reset drops any style left by an earlier failure, so a control that becomes valid does
        ' not keep the error style.
        If e.IsValid Then 'setto la giusta icona stato nel validatore a seconda del risultato del controllo
            e.ValidationSettings.ErrorAppearance.Reset()
        Else
            e.ValidationSettings.ErrorAppearance.StyleResourceName = "TextBoxStyle_Errore"
        End If
    End Sub
#End Region

#Region "Funzioni"

    ''' <summary>
    ''' Funzione che imposta come NON valido (ProceedSave=False) un controllo con 'Name'='NomeControllo' inserendo come
    ''' messaggio di errore 'NotificationText'.
    ''' NB: la validazione NON viene fatta al momento della chiamata del metodo, ma sfrutta il Tag settato al controllo.
    ''' Se il controllo in oggetto ha come CausesValidation='True', allora viene validato NON APPENA il focus lascia il
    ''' controllo. 
    ''' Inoltre l'icona stato nel ToolTip della Validazione cambia in base al valore assegnato al tipo:
    ''' tipo=Default, Avvertimento, Errore e Corretto.
    ''' In caso di controllo TextBox, l' immagine di background cambia non appena posto il controllo 'Corretto' (se la validazione
    ''' era stata impostata come falsa su quel controllo)
    ''' </summary>
    Public Sub ValidateFalse(ByVal validator As Infragistics.Win.Misc.UltraValidator, ByVal obj As Object, _
                             ByVal NotificationText As String, _
                             Optional ByVal tipo As typeValidazioni = typeValidazioni.Default, _
                             Optional ByVal mantieniCondition As Boolean = False)
        ' Creates the per-control group that is looked up by key below, so that lookup always has
        ' a group to return.
        GruppoSpecifico(validator, obj)

        ' Group, condition and text are changed only for the Validate call below and then put
        ' back, so they must be read first.
        Dim impostazioni As Infragistics.Win.Misc.ValidationSettings = validator.GetValidationSettings(obj)
        Dim oldgroup As String = String.Empty
        Dim oldCondition As ICondition = impostazioni.Condition
        Dim oldText As String = impostazioni.NotificationSettings.Text
        If Not IsNothing(impostazioni.ValidationGroup) Then
            oldgroup = impostazioni.ValidationGroup.Key
        End If
        ' In its own group, this control is validated alone rather than with every control of its
        ' usual group.
        impostazioni.ValidationGroup = validator.ValidationGroups("validation" & obj.Name)
        impostazioni.Condition = New OperatorCondition(ConditionOperator.NotEquals, obj.Text)
        impostazioni.NotificationSettings.Text = NotificationText
        validator.Validate("validation" & obj.Name, True, False)
        ' The background image is set after validation. Default and Errore keep whatever
        ' appearance the settings already had.
        Select Case tipo
            Case typeValidazioni.Default, typeValidazioni.Errore
            Case typeValidazioni.Segnalazione
                impostazioni.ErrorAppearance.ImageBackground = My.Resources.backcolor_alert
            Case typeValidazioni.Corretto
                impostazioni.ErrorAppearance.ImageBackground = My.Resources.backcolor_correct
        End Select
        ' Without mantieniCondition, or with no earlier condition, the NotEquals condition on the
        ' captured text stays on the control for later validations.
        If mantieniCondition AndAlso Not IsNothing(oldCondition) Then
            impostazioni.Condition = oldCondition
        End If
        impostazioni.NotificationSettings.Text = oldText
        ' The group is saved by key. An empty key means the control had no group, so it is left
        ' without one.
        If oldgroup.Length > 0 Then
            impostazioni.ValidationGroup = validator.ValidationGroups.Item(oldgroup)
        Else 'non aveva un gruppo inizialmente (obbligatorio prima di questa fase)
            impostazioni.ValidationGroup = Nothing
        End If
        impostazioni = Nothing
    End Sub

    ''' <summary>
    ''' Funzione che ritorna il valore true/falso a seconda che il controllo associato a 'Validator' e con 'Name'='NomeControllo' abbia superato la validazione o meno.
    ''' NB: è fondamentale che il controllo validato abbia l'attributo 'CausesValidation=True',in qual caso viene eseguito il controllo
    ''' è consigliato impostare anche almeno 1 Leaf (Condition)
    ''' </summary>
    Public Function ValidateControl(ByVal validator As Infragistics.Win.Misc.UltraValidator, ByVal obj As Object) As Boolean
        Dim ret As Boolean = False
        GruppoSpecifico(validator, obj)
        Dim impostazioni As Infragistics.Win.Misc.ValidationSettings = validator.GetValidationSettings(obj)
        Dim oldgroup As String = String.Empty
        If Not IsNothing(impostazioni.ValidationGroup) Then
            oldgroup = impostazioni.ValidationGroup.Key
        End If
        ' This uses the same per-control group swap as ValidateControl's caller above, so the
        ' result reflects this control only.
        impostazioni.ValidationGroup = validator.ValidationGroups("validation" & obj.Name)
        ret = validator.Validate("validation" & obj.Name, True, False).IsValid
        If oldgroup.Length > 0 Then
            impostazioni.ValidationGroup = validator.ValidationGroups.Item(oldgroup)
        Else 'non aveva un gruppo inizialmente (obbligatorio prima di questa fase)
            impostazioni.ValidationGroup = Nothing
        End If
        impostazioni = Nothing
        Return ret
    End Function

    ''' <summary>
    ''' DEPRECATO, spostato alla funzione specifica del controllo chiamante (UltraCurrencyEditor)
    ''' </summary>
    Public Sub DisableValidate(ByVal validator As Infragistics.Win.Misc.UltraValidator, ByVal obj As Object)
        ' Tag holds the original width. It is restored before the settings are removed so the
        ' control does not stay narrowed.
        Dim larghezzaOriginale As Object = validator.GetValidationSettings(obj).Tag 'width Originale
        If Not IsNothing(larghezzaOriginale) AndAlso IsNumeric(larghezzaOriginale) Then
            obj.Width = CInt(larghezzaOriginale)
        End If
        validator.SetValidationSettings(obj, Nothing)
    End Sub

    ''' <summary>
    ''' DEPRECATO, spostato alla funzione specifica del controllo chiamante (UltraCurrencyEditor)
    ''' </summary>
    Public Sub EnableValidate(ByVal validator As Infragistics.Win.Misc.UltraValidator, ByVal obj As Object, Optional ByVal cond As ICondition = Nothing)
        ' obj.Tag carries a saved copy of the settings. Without that copy nothing is re-enabled.
        If Not IsNothing(obj.Tag) AndAlso TypeOf obj.tag Is Infragistics.Win.Misc.ValidationSettings Then
            validator.SetValidationSettings(obj, obj.Tag)
            Dim impostazioni As Infragistics.Win.Misc.ValidationSettings = validator.GetValidationSettings(obj)
            If Not IsNothing(impostazioni.Tag) AndAlso IsNumeric(impostazioni.Tag) Then
                obj.Width = CInt(impostazioni.Tag)
            End If
            If Not IsNothing(cond) Then
                impostazioni.Condition = cond
            End If
            ' A fresh clone goes back into Tag, so the next enable reuses these settings,
            ' including any condition just given.
            obj.Tag = Infragistics.Shared.DisposableObject.CloneSerializableObject(validator.GetValidationSettings(obj), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' DEPRECATO, spostato alla funzione specifica del controllo chiamante (UltraCurrencyEditor)
    ''' Ferma la validazione togliendo l'icona visibile nella validazione
    ''' NB: Non toglie lo stato di required
    ''' </summary>
    Public Sub TogliIconaValidazione(ByVal validator As Infragistics.Win.Misc.UltraValidator, ByVal obj As Object)
        If Not IsNothing(validator) Then
            GruppoSpecifico(validator, obj)
            Dim impostazioni As Infragistics.Win.Misc.ValidationSettings = validator.GetValidationSettings(obj)
            Dim oldgroup As String = String.Empty
            If Not IsNothing(impostazioni.ValidationGroup) Then
                oldgroup = impostazioni.ValidationGroup.Key
            End If
            impostazioni.ValidationGroup = validator.ValidationGroups("validation" & obj.Name)
            ' Validating an empty, not-required value clears the icon. The real text and required
            ' flag are restored straight after.
            Dim isRequired As Boolean = impostazioni.IsRequired
            Dim text As String = obj.Text
            obj.Text = String.Empty
            impostazioni.IsRequired = False
            validator.Validate("validation" & obj.Name, False, False)
            If isRequired Then
                impostazioni.IsRequired = isRequired
            End If
            obj.Text = text
            If oldgroup.Length > 0 Then
                impostazioni.ValidationGroup = validator.ValidationGroups.Item(oldgroup)
            Else 'non aveva un gruppo inizialmente (obbligatorio prima di questa fase)
                impostazioni.ValidationGroup = Nothing
            End If
            impostazioni = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The key is "validation" plus the control name, so controls sharing a Name share one group.
    ''' With no validator nothing is created.
    ''' </summary>
    Public Sub GruppoSpecifico(ByVal validator As Infragistics.Win.Misc.UltraValidator, ByVal obj As Object)
        'controllo che ci sia la chiave specifica del controllo, altrimento la creo al volo
        If Not IsNothing(validator) AndAlso Not (validator.ValidationGroups.Exists("validation" & obj.Name)) Then
            validator.ValidationGroups.Add(New Infragistics.Win.Misc.ValidationGroup("validation" & obj.Name))
        End If
    End Sub

    ''' <summary>
    ''' Collects every failure into one message. With no errors it returns True and shows nothing.
    ''' </summary>
    Public Function isValid(ByVal validation As Infragistics.Win.Misc.Validation) As Boolean
        Dim result As String = String.Empty
        For ic = 0 To validation.Errors.Count - 1
            If result.Length > 0 Then
                result &= vbNewLine
            End If
            With validation.Errors(ic)
                'Aggiungo il messaggio che c'è nel controllo opportuno
                'Oppure la notifica di Infragistics, a seconda del caso
                If validation.Errors(ic).ValidationSettings.NotificationSettings.Text.Length > 0 Then
                    result &= .ValidationSettings.NotificationSettings.Text
                Else
                    ' Used only when the settings carry no notification text of their own.
                    Select Case .Status
                        Case Infragistics.Win.Misc.ValidationStatus.Ok
                        Case Infragistics.Win.Misc.ValidationStatus.RequiredFieldVoid
                            result &= "Il valore non può essere vuoto"
                        Case Else
                            result &= "Il valore '{0}' non è valido".Replace("{0}", CType(.Value, String))
                    End Select
                End If
            End With
        Next
        If result.Length > 0 Then
            SyveRen.Generico.MessageBox.Show("Salvataggio non riuscito per i seguenti errori:" & vbNewLine + result, VeldalinMessageBox.MessageBoxIcon.Exclamation)
            Return False
        End If
        Return True
    End Function

#End Region

#End Region

End Module
End Namespace
