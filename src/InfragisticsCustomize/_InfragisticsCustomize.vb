' Replaces built-in texts of the Infragistics WinForms controls with Italian ones and provides
' helpers that pick a combo entry by value. CustomizeStrings keeps no state of its own. It reuses
' one ResourceCustomizer variable and points it in turn at the customizers of the schedule, misc,
' grid and base Win assemblies, so each key goes to the customizer assigned most recently above
' it. The three SelezionaCombo overloads walk a combo's items or rows in order and select the
' first one whose value matches. They return True only when a match was selected.
Imports SyveRen.Stringhe

Namespace InfragisticsCustomize

    Public Module _InfragisticsCustomize

        ''' <summary>
        ''' Each call only records key/text pairs on the customizers, and a key must be spelled
        ''' exactly as the library's resource name for its text to be replaced. Calling the method
        ''' again sets the same pairs again.
        ''' </summary>
        Public Sub CustomizeStrings()
            ' One variable is reused for all four customizers, so each reassignment below decides
            ' which assembly the keys that follow it belong to.
            Dim rc As Infragistics.Shared.ResourceCustomizer

            ' appuntamenti 
            rc = Infragistics.Win.UltraWinSchedule.Resources.Customizer
            ' The appointment and event prompts get the same text, so both click-to-add areas read
            ' alike.
            rc.SetCustomizedString("ClickToAddAppointment_Text", "Cliccare per inserire un impegno")
            rc.SetCustomizedString("ClickToAddEvent_Text", "Cliccare per inserire un impegno")
            rc.SetCustomizedString("MoreActivityIndicator_ToolTip_Text", "Clicca per visualizzare più appuntamenti")
            rc.SetCustomizedString("DefaultAppointmentSubject", "Nuovo impegno")
            rc.SetCustomizedString("LDR_DateButton_DefCaption_Today", "Oggi")
            ' The {0} placeholder is kept so the value supplied when the text is formatted still
            ' has a place. For example, 10 gives "Per scorrere di 10".
            rc.SetCustomizedString("YearScrollButtonUIElement_ToolTipText", "Per scorrere di {0}")
            rc.SetCustomizedString("UnassignedOwner_DefaultName", "Sconosciuto")

            ' Singular and plural forms come in pairs. With {0} = 3 the plural key yields "3
            ' giorni", and with 1 the singular key yields "1 giorno".
            rc.SetCustomizedString("LOC_Day", "{0} giorno")
            rc.SetCustomizedString("LOC_Days", "{0} giorni")
            rc.SetCustomizedString("LOC_DaysOfWeekCombo_Day", "giorno")
            rc.SetCustomizedString("LOC_DaysOfWeekCombo_Weekday", "giorno feriale")
            rc.SetCustomizedString("LOC_DaysOfWeekCombo_WeekendDay", "giorno festivo")
            rc.SetCustomizedString("LOC_First", "primo")
            rc.SetCustomizedString("LOC_Fourth", "quarto")
            rc.SetCustomizedString("LOC_Hour", "{0} ora")
            rc.SetCustomizedString("LOC_Hours", "{0} ore")
            rc.SetCustomizedString("LOC_Last", "ultimo")
            rc.SetCustomizedString("LOC_Minute", "{0} minuto")
            rc.SetCustomizedString("LOC_Minutes", "{0} minuti")
            rc.SetCustomizedString("LOC_Month", "{0} mese")
            rc.SetCustomizedString("LOC_Months", "{0} mesi")
            rc.SetCustomizedString("LOC_Second", "secondo")
            rc.SetCustomizedString("LOC_Third", "terzo")
            rc.SetCustomizedString("LOC_Week", "{0} settimana")
            rc.SetCustomizedString("LOC_Weeks", "{0} settimane")
            rc.SetCustomizedString("LOC_Year", "{0} anno")
            rc.SetCustomizedString("LOC_Years", "{0} anni")
            ' Unlike the keys around it, this one has no placeholder, so the zero is written into
            ' the text itself.
            rc.SetCustomizedString("LOC_ZeroMinutes", "0 minuti")
            rc.SetCustomizedString("AppointmentDialogMessageTitle", "Impegno")
            rc.SetCustomizedString("AppointmentDialogReminderTimeInvalid", "Valore per il promemoria non corretto.")
            rc.SetCustomizedString("AppointmentDialogEndTimeBeforeStartTimeError", "L'ora di fine dell'impegno deve essere maggiore o uguale all'ora di inizio.")
            rc.SetCustomizedString("AppointmentDialogInvalidTimeError", "Specificare un'ora valida.")

            rc.SetCustomizedString("AppointmentDialogWarningAdjacentAppointment", "Adiacente ad un altro impegno sul Calendario.")
            rc.SetCustomizedString("AppointmentDialogWarningAllOccurencesInPast", "Tutti questi impegni ricorrenti sono passati.")
            rc.SetCustomizedString("AppointmentDialogWarningConflict", "In conflitto con un altro impegno sul Calendario.")
            ' The multiple, single and unknown variants differ only in how the count is stated.
            ' {0} receives the number in the first, the second fixes it at 1, and the third gives
            ' no count.
            rc.SetCustomizedString("AppointmentDialogWarningConflictingRecurrence_Multiple", "{0} impegni ricorrenti sono in conflitto con un altro impegno sul Calendario.")
            rc.SetCustomizedString("AppointmentDialogWarningConflictingRecurrence_Single", "1 impegno ricorrente è in conflitto con un altro impegno sul Calendario.")
            rc.SetCustomizedString("AppointmentDialogWarningConflictingRecurrence_Unknown", "Alcuni impegni ricorrenti sono in conflitto con un altro impegno sul Calendario.")
            rc.SetCustomizedString("AppointmentDialogWarningPastAppointment", "Impegno passato")
            rc.SetCustomizedString("AppointmentDialogSaveChangesPrompt", "Applicare i cambiamenti?")
            rc.SetCustomizedString("LDR_AppointmentDialog_Appointment", "Impegno")

            ' {0} receives the number of selected appointments. For example, 4 gives "Attualmente
            ' ci sono 4 impegni selezionati" followed by the confirmation question.
            rc.SetCustomizedString("DeleteSelectedDay", "Attualmente ci sono {0} impegni selezionati. Sei sicuro di voler cancellare gli impegni selezionati? Scegli Sì per cancellare gli impegni oppure No per annullare.")

            rc.SetCustomizedString("MaxSelectedDaysExceededError", "Sono stati selezionati troppi giorni")

            ' Controlli comuni
            rc = Infragistics.Win.Misc.Resources.Customizer
            rc.SetCustomizedString("NotificationSettings_DefaultCaption", "Avviso:")
            ' The validation header and the NotificationSettings texts below carry the same
            ' wording as the constants in VeldalinMessaggi, but as separate literals, so editing
            ' one does not change the other.
            rc.SetCustomizedString("Validate_ErrorNotificationMessageHeader", "Salvataggio non riuscito per i seguenti errori:")

            'This string is used in Alerts with various caption
            rc.SetCustomizedString("DesktopAlertLinkUIElement_Caption_ToolTipText_Office2007", "Aprire questo elemento")

            'This string is used in Alerts with various caption
            rc.SetCustomizedString("DesktopAlertLinkUIElement_Text_ToolTipText_Office2007", "Aprire questo elemento")
            'Windows7, AlertItem layout
            rc.SetCustomizedString("DesktopAlertLinkUIElement_Footer_ToolTipText_WindowsLiveMessenger", "Aprire questo elemento")

            'Close button in all Layouts
            rc.SetCustomizedString("DesktopAlertCloseButtonUIElement_ToolTipText", "Chiudere")

            'settings for language in Infragistics controls
            'Modifica stringa per impostazioni lingua controlli Infragistics
            rc.SetCustomizedString("NotificationSettings_DefaultText", "Il valore '{0}' non è valido")

            'This string is used when a value is not found for a Date value
            'Stringa usata quando un valore non è trovato per una data
            rc.SetCustomizedString("NotificationSettings_DefaultText_RequiredValueMissing", "Il valore non può essere vuoto")

            'This string is used when a value is not found while attempting a type conversion to a data type
            '.NET Framework class library type name (e.g. Int32, Datetime, Double).
            'Stringa usata quando tenta una conversione di tipo non trovando il valore nel tipo richiesto
            '.NETclasse libreria nome/tipo del framewor (ad esempio Int32, Datetime, Double).
            rc.SetCustomizedString("NotificationSettings_DefaultText_ConversionFailure", "Il valore '{0}' non può essere convertito in '{1}'.")

            ' griglie 
            rc = Infragistics.Win.UltraWinGrid.Resources.Customizer
            ' vbCrLf splits the prompt into two lines. {0} takes the row count, so 5 gives "Sono
            ' state selezionate 5 righe per essere cancellate." with the Sì/No line under it.
            rc.SetCustomizedString("DeleteMultipleRowsPrompt", "Sono state selezionate {0} righe per essere cancellate." + vbCrLf + "Scegliere Sì per cancellare le righe o No per annullare.")
            rc.SetCustomizedString("DeleteRowsMessageTitle", "Cancellare righe")
            rc.SetCustomizedString("DeleteSingleRowMessageTitle", "Cancellare riga")
            ' The single-row prompt has no placeholder, because the count 1 is written into the
            ' text.
            rc.SetCustomizedString("DeleteSingleRowPrompt", "E' stata selezionata 1 riga per essere cancellata." + vbCrLf + "Scegliere Sì per cancellare la riga o No per annullare.")

            ' From here to the end of the method every key goes to the base Win customizer,
            ' including the formatted-editor and context-menu texts.
            rc = Infragistics.Win.Resources.Customizer
            ' Keys 0 to 39 give forty colour names, one per index. Each index must stay paired
            ' with its colour name, or a swatch would show the wrong name.
            rc.SetCustomizedString("CustomColorEditToolTip0", "Nero")
            rc.SetCustomizedString("CustomColorEditToolTip1", "Marrone")
            rc.SetCustomizedString("CustomColorEditToolTip2", "Verde oliva")
            rc.SetCustomizedString("CustomColorEditToolTip3", "Verde scuro")
            rc.SetCustomizedString("CustomColorEditToolTip4", "Verde acqua scuro")
            rc.SetCustomizedString("CustomColorEditToolTip5", "Blu scuro")
            rc.SetCustomizedString("CustomColorEditToolTip6", "Indaco")
            rc.SetCustomizedString("CustomColorEditToolTip7", "Grigio 80%")
            rc.SetCustomizedString("CustomColorEditToolTip8", "Rosso scuro")
            rc.SetCustomizedString("CustomColorEditToolTip9", "Arancio")
            rc.SetCustomizedString("CustomColorEditToolTip10", "Giallo scuro")
            rc.SetCustomizedString("CustomColorEditToolTip11", "Verde")
            rc.SetCustomizedString("CustomColorEditToolTip12", "Verde acqua")
            rc.SetCustomizedString("CustomColorEditToolTip13", "Blu")
            rc.SetCustomizedString("CustomColorEditToolTip14", "Blu-grigio")
            rc.SetCustomizedString("CustomColorEditToolTip15", "Grigio 50%")
            rc.SetCustomizedString("CustomColorEditToolTip16", "Rosso")
            rc.SetCustomizedString("CustomColorEditToolTip17", "Arancio chiaro")
            rc.SetCustomizedString("CustomColorEditToolTip18", "Verde limone")
            rc.SetCustomizedString("CustomColorEditToolTip19", "Verde mare")
            rc.SetCustomizedString("CustomColorEditToolTip20", "Acqua")
            rc.SetCustomizedString("CustomColorEditToolTip21", "Blu chiaro")
            rc.SetCustomizedString("CustomColorEditToolTip22", "Violetto")
            rc.SetCustomizedString("CustomColorEditToolTip23", "Grigio 40%")
            rc.SetCustomizedString("CustomColorEditToolTip24", "Rosa")
            rc.SetCustomizedString("CustomColorEditToolTip25", "Oro")
            rc.SetCustomizedString("CustomColorEditToolTip26", "Giallo")
            rc.SetCustomizedString("CustomColorEditToolTip27", "Verde brillante")
            rc.SetCustomizedString("CustomColorEditToolTip28", "Turchese")
            rc.SetCustomizedString("CustomColorEditToolTip29", "Blu cielo")
            rc.SetCustomizedString("CustomColorEditToolTip30", "Prugna")
            rc.SetCustomizedString("CustomColorEditToolTip31", "Grigio 25%")
            rc.SetCustomizedString("CustomColorEditToolTip32", "Malva")
            rc.SetCustomizedString("CustomColorEditToolTip33", "Albicocca")
            rc.SetCustomizedString("CustomColorEditToolTip34", "Giallo chiaro")
            rc.SetCustomizedString("CustomColorEditToolTip35", "Verde chiaro")
            rc.SetCustomizedString("CustomColorEditToolTip36", "Turchese chiaro")
            rc.SetCustomizedString("CustomColorEditToolTip37", "Ghiaccio")
            rc.SetCustomizedString("CustomColorEditToolTip38", "Lavanda")
            rc.SetCustomizedString("CustomColorEditToolTip39", "Bianco")

            ' The automatic and more-colours texts are set under two sets of keys, once for the
            ' tooltips here and once for the box captions below.
            rc.SetCustomizedString("CustomColorToolTipAutomaticColor", "Colore automatico")
            rc.SetCustomizedString("CustomColorToolTipMoreColors", "Più colori")

            rc.SetCustomizedString("LDR_CustomColorBoxUIElement_Automatic", "Automatico")
            rc.SetCustomizedString("LDR_CustomColorBoxUIElement_MoreColors", "Più colori")
            rc.SetCustomizedString("LDR_CustomColorBoxUIElement_Transparent", "Trasparente")


            ' Finestra editing
            rc.SetCustomizedString("FormattedTextEditor_EditContextMenu_Bold", "Grassetto")
            rc.SetCustomizedString("FormattedTextEditor_EditContextMenu_ChangeFont", "Tipo di carattere")
            rc.SetCustomizedString("FormattedTextEditor_EditContextMenu_Copy", "Copia")
            rc.SetCustomizedString("FormattedTextEditor_EditContextMenu_CreateLink", "Crea collegamento html")
            rc.SetCustomizedString("FormattedTextEditor_EditContextMenu_Cut", "Taglia")
            rc.SetCustomizedString("FormattedTextEditor_EditContextMenu_Delete", "Elimina")
            rc.SetCustomizedString("FormattedTextEditor_EditContextMenu_ImageSettings", "Impostazioni immagine")
            rc.SetCustomizedString("FormattedTextEditor_EditContextMenu_InsertImage", "Inserisci immagine")
            rc.SetCustomizedString("FormattedTextEditor_EditContextMenu_InsertLink", "Inserisci collegamento hmtl")
            rc.SetCustomizedString("FormattedTextEditor_EditContextMenu_Italics", "Corsivo")
            rc.SetCustomizedString("FormattedTextEditor_EditContextMenu_LineAlignment", "Allineamento linea")
            rc.SetCustomizedString("FormattedTextEditor_EditContextMenu_LineAlignment_Center", "Centra")
            rc.SetCustomizedString("FormattedTextEditor_EditContextMenu_LineAlignment_Justify", "Giustifica")
            rc.SetCustomizedString("FormattedTextEditor_EditContextMenu_LineAlignment_Left", "Allinea a sinistra")
            rc.SetCustomizedString("FormattedTextEditor_EditContextMenu_LineAlignment_Right", "Allinea a destra")
            rc.SetCustomizedString("FormattedTextEditor_EditContextMenu_LinkSettings", "Impostazioni collegamento html")
            rc.SetCustomizedString("FormattedTextEditor_EditContextMenu_ParagraphSettings", "Paragrafo")
            rc.SetCustomizedString("FormattedTextEditor_EditContextMenu_Paste", "Incolla")
            rc.SetCustomizedString("FormattedTextEditor_EditContextMenu_Redo", "Ripristina azione")
            rc.SetCustomizedString("FormattedTextEditor_EditContextMenu_SelectAll", "Seleziona tutto")
            rc.SetCustomizedString("FormattedTextEditor_EditContextMenu_Underline", "Sottolineato")
            rc.SetCustomizedString("FormattedTextEditor_EditContextMenu_Undo", "Annulla azione")


            'ToolBar
            ' Custom Text Tools >
            rc.SetCustomizedString("EditContextMenuCopy", "Copia")
            ' Same copy, cut, paste and select-all wording as the formatted editor's menu, so both
            ' menus read alike.
            rc.SetCustomizedString("EditContextMenuCut", "Taglia")
            rc.SetCustomizedString("EditContextMenuPaste", "Incolla")
            rc.SetCustomizedString("EditContextMenuSelectAll", "Seleziona tutto")

        End Sub

        ''' <summary>
        ''' Selects the first item whose DataValue equals the number and reports whether one was
        ''' found.
        ''' </summary>
        Public Function SelezionaCombo(xCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor, xValore As Double) As Boolean
            ' A negative value means no selection: the index is cleared and False is returned.
            ' Zero is not negative and is searched like any other value.
            If xValore < 0 Then
                xCombo.SelectedIndex = -1
            Else
                Dim xItem As Infragistics.Win.ValueListItem
                Dim xItEnum As Infragistics.Win.ValueListItemEnumerator
                xItEnum = xCombo.Items.GetEnumerator
                While xItEnum.MoveNext
                    xItem = xItEnum.Current
                    ' DataValue is an Object, so the equality below is resolved at run time. The
                    ' IsNumeric guard lets only values that read as numbers reach it, so text
                    ' items are skipped rather than compared. Trace: with items "abc", 2 and "3"
                    ' and xValore 3, the first is skipped, 2 differs, and "3" is selected.
                    If IsNumeric(xItem.DataValue) Then
                        If xItem.DataValue = xValore Then
                            xCombo.SelectedItem = xItem
                            Return True
                        End If
                    End If
                End While
            End If
            ' Reached after a clear or when no item matched. In the second case the combo keeps
            ' whatever selection it had before.
            Return False
        End Function

        ''' <summary>
        ''' Matches on DataValue like the numeric overload, but without an IsNumeric filter, so
        ''' every item takes part in the comparison.
        ''' </summary>
        Public Function SelezionaCombo(xCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor, xValore As String) As Boolean

            ' Only Nothing clears the selection. An empty string is still searched for and can
            ' select an item whose value equals it.
            If IsNothing(xValore) Then
                xCombo.SelectedIndex = -1
            Else
                Dim xItem As Infragistics.Win.ValueListItem
                Dim xItEnum As Infragistics.Win.ValueListItemEnumerator
                xItEnum = xCombo.Items.GetEnumerator
                While xItEnum.MoveNext
                    xItem = xItEnum.Current
                    ' The first item whose value equals the text wins. Later duplicates are never
                    ' reached because the method returns at once.
                    If xItem.DataValue = xValore Then
                        xCombo.SelectedItem = xItem
                        Return True
                    End If
                End While
            End If
            ' No match leaves the current selection untouched and reports False.
            Return False

        End Function

        ''' <summary>
        ''' Searches the combo's grid rows rather than a value list, comparing the cell in
        ''' ColumnName, so that column must exist in the rows.
        ''' </summary>
        Public Function SelezionaCombo(xCombo As Infragistics.Win.UltraWinGrid.UltraCombo, ColumnName As String, xValore As String) As Boolean
            ' The selection is cleared before the search, so unlike the editor overloads, a
            ' Nothing value or a failed search leaves no row selected.
            xCombo.SelectedRow = Nothing


            ' The empty branch means Nothing skips the search and falls through to False, with the
            ' selection already cleared.
            If IsNothing(xValore) Then
            Else
                Dim xRow As Infragistics.Win.UltraWinGrid.UltraGridRow

                Dim xRowEnum As Infragistics.Win.UltraWinGrid.RowEnumerator
                xRowEnum = xCombo.Rows.GetEnumerator
                While xRowEnum.MoveNext
                    xRow = xRowEnum.Current
                    ' The cell value goes through Assegna with "" before the text comparison. Only
                    ' the first matching row is marked selected and becomes the combo's row.
                    If Assegna(xRow.Cells(ColumnName).Value, "") = xValore Then
                        xRow.Selected = True
                        xCombo.SelectedRow = xRow
                        ' Returning here stops the walk, so rows after the first match are neither
                        ' checked nor marked.
                        Return True
                    End If
                End While
            End If

            Return False
        End Function

    End Module

End Namespace
