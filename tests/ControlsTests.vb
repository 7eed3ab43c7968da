Imports System.Reflection
Imports Infragistics.Win.Misc

''' <summary>
''' Input controls and forms, each on a form shown under Xvfb and driven
''' as a person would: focus, keys through the control's own message handling, leave, click.
''' </summary>
<Collection("Finestre")>
Public Class ControlsTests

#Region "Helpers"
    ''' <summary>
    ''' Cached reflection handle to the protected Control.WndProc. WndProc is overridable, so
    ''' invoking it on a control runs that control's own override. Messages therefore pass through
    ''' the same handling as real input, synchronously, without going through the message queue.
    ''' </summary>
    Private Shared ReadOnly WndProcInfo As MethodInfo = GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance)

    ''' <summary>Shows the controls on a form, with a plain text box to move the focus to.</summary>
    Private Shared Function Mostra(ParamArray ctls() As Control) As Form
        ' Runs before any control is shown. The number formats asserted later, such as "1.234,50",
        ' are produced under whatever culture this call sets.
        Applicazioni.SetCultureInfo_ITA()
        Dim f As New Form With {.ShowInTaskbar = False, .Size = New Size(600, 300)}
        ' Controls are stacked top to bottom from y = 40, each 6 px below the previous one. For
        ' example, two 20 px controls land at 40 and 66, which leaves the strip above them free
        ' for the helper text box at y = 4.
        Dim y As Integer = 40
        For Each c In ctls
            c.Top = y : y += c.Height + 6
            f.Controls.Add(c)
        Next
        ' Esci finds this text box by the name "altro" among the form's direct children. It is the
        ' place focus moves to, so the control under test loses focus and validates.
        f.Controls.Add(New TextBox With {.Name = "altro", .Top = 4})
        ' Showing the form and pumping once creates the handles and raises Load. Didascalie relies
        ' on this: it checks that its Load handler has already run when Mostra returns. The caller
        ' owns the returned form and disposes it with Using.
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Sends the key messages a keyboard would: WM_KEYDOWN, WM_CHAR, WM_KEYUP.</summary>
    Private Shared Sub Digita(ByVal c As Control, ByVal testo As String)
        ' Each character goes in as one WM_CHAR message (&H102), with its character code as
        ' wParam. This exercises the control's key-press filtering. No key-down or key-up is sent
        ' for typed text.
        For Each ch As Char In testo
            Messaggio(c, &H102, AscW(ch))
        Next
        Application.DoEvents()
    End Sub
    Private Shared Sub Tasto(ByVal c As Control, ByVal k As Keys)
        ' Sends WM_KEYDOWN, then WM_KEYUP, with the Keys value as wParam. Backspace also produces
        ' a WM_CHAR with character 8 in between, since text boxes perform the deletion for
        ' Backspace from that character message.
        Messaggio(c, &H100, k)
        If k = Keys.Back Then Messaggio(c, &H102, 8)
        Messaggio(c, &H101, k)
        Application.DoEvents()
    End Sub
    Private Shared Sub Messaggio(ByVal c As Control, ByVal msg As Integer, ByVal w As Integer)
        ' Reading c.Handle creates the window if it does not exist yet. An lParam of 1 means a
        ' repeat count of one.
        Dim args() As Object = {Message.Create(c.Handle, msg, New IntPtr(w), New IntPtr(1))}
        WndProcInfo.Invoke(c, args)
    End Sub
    Private Shared Sub Clicca(ByVal c As Control)
        ' Raises the protected OnClick directly. The Click event fires without a mouse or a
        ' visible button.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub
    Private Shared Function Trova(Of T As Control)(ByVal c As Control, ByVal nome As String) As T
        ' Searches the whole subtree and takes the first match. A missing name fails with an index
        ' error, and a control of the wrong type fails in CType.
        Return CType(c.Controls.Find(nome, True)(0), T)
    End Function

    ''' <summary>Gives the control the focus, as a click or Tab would.</summary>
    Private Shared Sub Entra(ByVal c As Control)
        ' Setting ActiveControl moves the focus and raises Enter and GotFocus. DoEvents then lets
        ' any posted follow-up messages run before typing starts.
        c.FindForm.ActiveControl = c
        Application.DoEvents()
    End Sub
    ''' <summary>Moves the focus to the form's other text box, so Validating and Validated run.</summary>
    Private Shared Sub Esci(ByVal c As Control)
        Dim f = c.FindForm
        ' Moving the focus away raises Leave, Validating and Validated on the control that had it.
        ' Those events are where the typed controls reformat and validate their text.
        f.ActiveControl = f.Controls("altro")
        Application.DoEvents()
    End Sub

    ''' <summary>Runs azione while a dialog is up, then presses the dialog's button named bottone.</summary>
    Private Shared Function ConDialogo(Of T)(ByVal bottone As String, ByVal azione As Func(Of T), Optional ByRef testo As String = Nothing) As T
        Dim letto As String = Nothing
        ' This is a Windows Forms timer, so its Tick runs on the UI thread. It keeps ticking
        ' inside the message loop of the modal dialog that azione blocks on. That is how the
        ' dialog gets answered while azione has not returned yet.
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                ' The most recently opened modal form is the dialog. When none is
                                ' open yet, the tick does nothing and the timer tries again 50 ms
                                ' later.
                                Dim dlg = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Modal)
                                If dlg Is Nothing Then Return
                                ' The timer stops before acting, so a dialog is read and answered
                                ' once. A second dialog would be left waiting.
                                tm.Stop()
                                ' Records the dialog caption, followed by the text of every
                                ' control named "Text", all joined by "|". For example, a single
                                ' message label gives "Anagrafica|Salvare le modifiche?...".
                                letto = dlg.Text & "|" & String.Join("|", dlg.Controls.Find("Text", True).Select(Function(x) x.Text))
                                ' Pressing the named button closes the dialog. The modal loop then
                                ' ends and azione returns its value.
                                CType(dlg.Controls.Find(bottone, True)(0), Button).PerformClick()
                            End Sub
        tm.Start()
        Dim r = azione()
        tm.Dispose()
        ' letto stays Nothing when no modal dialog appeared while azione ran.
        testo = letto
        Return r
    End Function
#End Region

    <Fact>
    Public Sub TextBoxTipizzato()
        Dim v As New UltraValidator
        Dim num As New VeldalinTextBox With {.Name = "importo", .Validator = v, .CifreDopoVirgola = 2}
        num.Tipo = VeldalinTextBox.typeText.SoloNumeri
        Dim pwd As New VeldalinTextBox With {.Name = "pwd", .Validator = v, .TrafficLight = True}
        pwd.Tipo = VeldalinTextBox.typeText.PasswordStrong
        Dim mail As New VeldalinTextBox With {.Name = "mail", .Validator = v}
        mail.Tipo = VeldalinTextBox.typeText.Email
        Dim web As New VeldalinTextBox With {.Name = "web", .Validator = v}
        web.Tipo = VeldalinTextBox.typeText.WWW
        Using f = Mostra(num, pwd, mail, web)
            ' The letter is dropped and the typed dot serves as the decimal separator. On leave,
            ' 1234.5 is shown with thousands grouping and the two decimals set by
            ' CifreDopoVirgola: 1.234,50.
            Entra(num) : Digita(num, "12x34.5") : Esci(num)
            Assert.Equal("1.234,50", num.Text)
            Assert.True(num.isValid, "num" & v.GetNotificationText(num))
            ' The comma is accepted as the decimal separator as well. The expected 1.234.567,50
            ' shows that the new digits replace the previous value instead of being appended to
            ' it.
            Entra(num) : Digita(num, "1234567,5") : Esci(num)
            Assert.Equal("1.234.567,50", num.Text)
            Assert.True(num.isValid, "num" & v.GetNotificationText(num))
            Entra(web) : Digita(web, "ciao mondo") : Esci(web)
            Assert.False(web.isValid)
            ' Each address is typed into the same box, so every pass replaces the rejected or
            ' earlier text before being validated on leave.
            For Each indirizzo In {"http://www.esempio.it/listino.htm", "https://www.comune.esempio.it/uffici", "http://www.esempio.it/a/b?x=1"}
                Entra(web) : Digita(web, indirizzo) : Esci(web)
                Assert.True(web.isValid, indirizzo)
            Next
            Entra(pwd) : Digita(pwd, "Abcdefg1!") : Esci(pwd)
            ' A nine-character password that mixes upper case, lower case, a digit and a symbol is
            ' expected to reach level 5.
            Assert.Equal(5, pwd.LivelloPassword)
            Assert.True(pwd.isValid, pwd.Text & v.GetNotificationText(pwd))
            Entra(mail) : Digita(mail, "mario.rossi@") : Esci(mail)
            Assert.False(mail.isValid)
            ' An invalid entry leaves a non-empty notification on the validator. The valid address
            ' typed next clears it back to an empty string.
            Assert.NotEqual("", v.GetNotificationText(mail))
            Entra(mail) : Digita(mail, "mario.rossi@esempio.it") : Esci(mail)
            Assert.True(mail.isValid, "mail" & mail.Text & v.GetNotificationText(mail))
            Assert.Equal("", v.GetNotificationText(mail))
        End Using
    End Sub

    <Fact>
    Public Sub MaskedEditCodiceFiscale()
        Dim v As New UltraValidator
        Dim cf As New VeldalinMaskedEdit With {.Name = "cf", .Validator = v}
        cf.Tipo = VeldalinMaskedEdit.typeText.CodiceFiscale
        Dim ora As New VeldalinMaskedEdit With {.Name = "ora", .Validator = v}
        ora.Tipo = VeldalinMaskedEdit.typeText.Ora
        Dim giorno As New VeldalinMaskedEdit With {.Name = "giorno", .Validator = v}
        giorno.Tipo = VeldalinMaskedEdit.typeText.Data
        Using f = Mostra(cf, ora, giorno)
            Entra(cf) : Digita(cf, "rssmra80a01h501u") : Esci(cf)
            ' Lower-case input is stored upper-case in Value.
            Assert.Equal("RSSMRA80A01H501U", cf.Value)
            Assert.True(cf.isValid, "cf")
            ' End, then Backspace, then X replaces the final character, which is the codice
            ' fiscale's check character. With the rest unchanged, the code no longer matches its
            ' check and becomes invalid.
            Entra(cf) : Tasto(cf, Keys.End) : Tasto(cf, Keys.Back) : Digita(cf, "X") : Esci(cf)
            Assert.False(cf.isValid)
            Assert.NotEqual("", v.GetNotificationText(cf))
            ' Before any input, the time mask shows its placeholders and separator, "__:__".
            Assert.Equal("__:__", ora.AccessibilityObject.Value)
            ' Four digits fill the hour and minute slots in order, with the colon skipped
            ' automatically. Value is read as a TimeSpan of 9 h 50 min.
            Entra(ora) : Digita(ora, "0950") : Esci(ora)
            Assert.Equal(New TimeSpan(9, 50, 0), ora.Value)
            Assert.True(ora.isValid, ora.Text & "|" & ora.AccessibilityObject.Value & "|" & v.GetNotificationText(ora))
            ' Delete past the end does nothing; Backspace in the hour leaves the minutes alone.
            Entra(ora) : ora.SelectionStart = 5 : Tasto(ora, Keys.Delete)
            Assert.Equal("09:50", ora.AccessibilityObject.Value)
            ora.SelectionStart = 1 : Tasto(ora, Keys.Back)
            Assert.Equal("0_:50", ora.AccessibilityObject.Value)
            ' A well-shaped date that does not exist is invalid, not an error.
            giorno.Text = "31/04/2024"
            ' April has 30 days, so the date is rejected. Value still returns the typed text as a
            ' string instead of throwing.
            Assert.False(giorno.isValid)
            Assert.Equal("31/04/2024", giorno.Value)
        End Using
    End Sub

    <Fact>
    Public Sub ValidazioniDelControllo()
        ' Installs the customized Infragistics strings, which makes the required-field message
        ' appear as "Il valore non può essere vuoto".
        InfragisticsCustomize.CustomizeStrings()
        Dim v As New UltraValidator
        Dim nome As New Infragistics.Win.UltraWinEditors.UltraTextEditor With {.Name = "nome"}
        ' The editor is required, so while empty it fails ValidateControl, and it fails there
        ' before any user interaction.
        v.GetValidationSettings(nome).IsRequired = True
        Using f = Mostra(nome)
            Assert.False(Validazioni.ValidateControl(v, nome))
            Assert.Equal("Il valore non può essere vuoto", v.GetNotificationText(nome))
            Entra(nome) : Digita(nome, "Mario") : Esci(nome)
            Assert.True(Validazioni.ValidateControl(v, nome))
            ' ValidateFalse marks the field invalid with a custom message even though its value
            ' now passes. ValidateControl then reports it as invalid.
            Validazioni.ValidateFalse(v, nome, "Nome già usato")
            Assert.Equal("Nome già usato", v.GetNotificationText(nome))
            Assert.False(Validazioni.ValidateControl(v, nome))
            ' Removing the validation icon clears the notification text but leaves the entered
            ' value untouched.
            Validazioni.TogliIconaValidazione(v, nome)
            Assert.Equal("", v.GetNotificationText(nome))
            Assert.Equal("Mario", nome.Text)
            nome.Text = ""
            Dim letto As String = Nothing
            ' Validate runs over every control the validator knows. isValid shows an error summary
            ' dialog, which ConDialogo dismisses with OK, and then returns False. The captured
            ' text carries the summary header followed by each message.
            Assert.False(ConDialogo("OK", Function() Validazioni.isValid(v.Validate().Validation), letto))
            Assert.Contains("Salvataggio non riuscito per i seguenti errori:" & vbCrLf & "Il valore non può essere vuoto", letto)
        End Using
    End Sub

    <Fact>
    Public Sub Didascalie()
        Dim lbl As New VeldalinLabel With {.Text = "Cognome"}
        Dim caricata As Boolean = False
        AddHandler lbl.Load, Sub() caricata = True
        Dim obb As New ucObbligatorio
        Dim tit As New VeldalinTitle With {.Text = "Anagrafica"}
        Using f = Mostra(lbl, obb, tit)
            Assert.True(caricata)
            ' The required marker starts hidden and becomes visible only when Obbligatorio is set.
            Assert.False(Trova(Of Control)(lbl, "lblObbligatorio").Visible)
            lbl.Obbligatorio = True
            Assert.True(Trova(Of Control)(lbl, "lblObbligatorio").Visible)
            Assert.Equal("Cognome", Trova(Of Control)(lbl, "lblTesto").Text)
            Assert.True(Trova(Of Control)(obb, "lblPallino").Visible)
            Assert.Equal("Anagrafica", Trova(Of Control)(tit, "lblDescrizione").Text)
        End Using
    End Sub

    <Fact>
    Public Sub AvvisoDiStato()
        Dim a As New VeldalinAlert With {.Text = "Dati salvati"}
        Dim clic As Integer = 0
        AddHandler a.Click, Sub() clic += 1
        Using f = Mostra(a)
            a.Status = VeldalinAlert.typeStatus.Corretto
            Dim lbl = Trova(Of UltraLabel)(a, "lblDescrizione")
            ' Setting a status applies a matching style resource name to the inner label and puts
            ' a background image on the group box. Setting Normale removes the image.
            Assert.Equal("Status_Corretto", lbl.Appearance.StyleResourceName)
            Assert.NotNull(Trova(Of UltraGroupBox)(a, "gbVeldalinAlert").ContentAreaAppearance.ImageBackground)
            a.Status = VeldalinAlert.typeStatus.Normale
            Assert.Null(Trova(Of UltraGroupBox)(a, "gbVeldalinAlert").ContentAreaAppearance.ImageBackground)
            ' A click on the inner label must surface as one Click on the alert itself.
            Clicca(lbl)
            Assert.Equal(1, clic)
        End Using
    End Sub

    <Fact>
    Public Sub MessaggioRestituisceIlPulsante()
        Dim letto As String = Nothing
        ' The No button is pressed, so Show returns DialogResult.No. The captured caption and
        ' message show the "&" kept literally, with no mnemonic processing.
        Dim r = ConDialogo("No", Function() Generico.MessageBox.Show("Salvare le modifiche?" & vbCrLf & "Rossi & figli", "Anagrafica", MessageBoxButtons.YesNo), letto)
        Assert.Equal(DialogResult.No, r)
        Assert.Equal("Anagrafica|Salvare le modifiche?" & vbCrLf & "Rossi & figli", letto)
        ' The handler cancels the show. Show then returns DialogResult.None without opening a
        ' dialog, and ConDialogo is not used here because nothing needs answering.
        Dim annulla As VeldalinMessageBox.BeforeMessageBoxShowEventHandler = Sub(e) e.Cancel = True
        AddHandler Generico.MessageBox.BeforeMessageBoxShow, annulla
        Assert.Equal(DialogResult.None, Generico.MessageBox.Show("Mai", MessageBoxButtons.OKCancel))
        ' Generico.MessageBox is shared, so the handler is removed to keep it from cancelling
        ' message boxes in other tests.
        RemoveHandler Generico.MessageBox.BeforeMessageBoxShow, annulla
    End Sub

    <Fact>
    Public Sub BarraCartelle()
        ' A uniquely named temporary folder stands in for the desktop. Setting XDG_DESKTOP_DIR
        ' affects the whole process, and the " Desktop" location is expected to resolve to this
        ' folder.
        Dim dir = Path.Combine(Path.GetTempPath(), "desk" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Path.Combine(dir, "Documenti"))
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", dir)
        Dim nb As New VeldalinNavigationBar With {.Width = 400}
        ' The empty BeginInit/EndInit pair completes initialization, which creates the action
        ' buttons such as btnAggiorna before the bar is shown.
        nb.BeginInit() : nb.EndInit()
        Using f = Mostra(nb)
            Assert.True(nb.ActionButtons.Exists("btnAggiorna"))
            nb.NavigateTo(" Desktop", True)
            ' Value is the folder path with a trailing backslash. The listed locations are that
            ' folder's subfolders.
            Assert.Equal(dir & "\", nb.Value)
            Assert.Equal({"Documenti"}, nb.SelectedLocation.Locations.Select(Function(l) l.Text))
            Directory.CreateDirectory(Path.Combine(dir, "Fatture"))
            ' A folder created after navigation appears only once the refresh button re-reads the
            ' directory.
            Trova(Of Button)(nb, "btnAggiorna").PerformClick()
            Assert.Equal(dir & "\", nb.Value)
            Assert.Equal({"Documenti", "Fatture"}, nb.SelectedLocation.Locations.Select(Function(l) l.Text).OrderBy(Function(x) x))
            Directory.CreateDirectory(Path.Combine(dir, "Documenti", "2026", "Gennaio"))
            ' Navigating to a nested path opens a dialog here, which is answered with OK.
            ' NavigateTo still returns a non-null result, and the bar ends on the 2026 folder,
            ' listing its child.
            Assert.NotNull(ConDialogo("OK", Function() nb.NavigateTo(" Desktop\Documenti\2026", True)))
            Assert.Equal({"Gennaio"}, nb.SelectedLocation.Locations.Select(Function(l) l.Text))
            Assert.Equal(dir & "\Documenti\2026\", nb.Value)
        End Using
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub WizardPassi()
        Dim w As New VeldalinWizard
        w.Add("dati", "Dati", "Dati anagrafici", "Inserire i dati")
        w.Add("conto", "Conto", "Conto corrente", "Inserire l'IBAN")
        w.Add("fine", "Fine", "Riepilogo", "Controllare e confermare")
        Dim mosse As New List(Of String)
        ' Each change is recorded as the selected key followed by the move name. For example,
        ' "conto" and "After" give "contoAfter".
        AddHandler w.SelectedChange, Sub(s, e) mosse.Add(e.Selezionato & e.Move.ToString)
        Using f = Mostra(w)
            w.Seleziona(VeldalinWizard.typeMove.After)
            w.Seleziona(VeldalinWizard.typeMove.After)
            Assert.Equal("conto", w.Selezionato)
            Assert.Equal(1, w.SelezionatoIndex)
            w.Seleziona(VeldalinWizard.typeMove.Before)
            Assert.Equal({"datiNone", "contoAfter", "datiBefore"}, mosse)
            ' The selected step fills the wizard, and the other steps dock to the right.
            Assert.Equal(DockStyle.Fill, w("dati").Dock)
            Assert.Equal(DockStyle.Right, w("conto").Dock)
            ' A title set while the wizard is hidden is measured once it shows.
            CType(w, Control).Visible = False
            w("conto").Titolo = "Conto corrente bancario"
            CType(w, Control).Visible = True
            Dim mostrata = w("conto").Width
            ' Setting the same title again while visible re-measures it. An equal width shows that
            ' the measurement made on showing already matched it.
            w("conto").Titolo = "Conto corrente bancario"
            Assert.Equal(w("conto").Width, mostrata)
        End Using
    End Sub

    <Fact>
    Public Sub Briciole()
        Dim b As New ucBriciole With {.Width = 500}
        Dim cliccate As New List(Of String)
        ' Each click is recorded by the crumb's name. Crumbs are named crumb1, crumb2, crumb3 in
        ' the order they were added.
        AddHandler b.CrumbClicked, Sub(s, e) cliccate.Add(e.Crumb_Name)
        Using f = Mostra(b)
            b.AddCrumb("Clienti", True)
            b.AddCrumb("Rossi Mario")
            b.AddCrumb("Fatture", True)
            Assert.Equal(3, b.Count)
            Dim c1 = Trova(Of ucBricioleItem)(b, "crumb1"), c2 = Trova(Of ucBricioleItem)(b, "crumb2"), c3 = Trova(Of ucBricioleItem)(b, "crumb3")
            ' Adjacent crumbs touch with no gap between them.
            Assert.Equal(c1.Right, c2.Left)
            Clicca(Trova(Of Control)(c1, "lblText"))
            Clicca(Trova(Of Control)(c2, "lblText"))
            ' Only crumb1 is recorded. crumb2, added without the True argument, raises nothing
            ' when its text is clicked.
            Assert.Equal({"crumb1"}, cliccate)
            b.Remove("crumb2")
            ' After the removal, crumb3 moves left to where crumb2 was. Crumb(1) is zero-based, so
            ' it now returns Fatture.
            Assert.Equal(c1.Right, c3.Left)
            Assert.Equal("Fatture", b.Crumb(1).Text)
            ' A crumb renamed while its bar is hidden still takes the width of its text.
            b.Visible = False
            c3.Text = "Fatture dell'anno in corso"
            Assert.True(c3.Width > 100, c3.Width.ToString)
        End Using
    End Sub

    <Fact>
    Public Sub Pulsantiera()
        Dim p As New ucPulsantiera With {.Width = 580}
        Dim premuti As New List(Of String)
        AddHandler p.Clicked, Sub(s, e) premuti.Add(e.Button_Name)
        ' Added buttons report through Clicked with their name, while the save button has its own
        ' btnSalva_Click event.
        AddHandler p.btnSalva_Click, Sub() premuti.Add("Salva")
        Using f = Mostra(p)
            p.AddButton("btnStampa", "Stampa")
            p.AddButton("btnNuovo", "Nuovo", Infragistics.Win.HAlign.Right)
            ' A button refused for its blank text leaves no key behind.
            Assert.ThrowsAny(Of Exception)(Sub() p.AddButton("btnVuoto", " "))
            Assert.False(p.ButtonExists("btnVuoto"))
            Dim stampa = Trova(Of Button)(p, "btnStampa"), nuovo = Trova(Of Button)(p, "btnNuovo"), salva = Trova(Of Button)(p, "btnSalva")
            Assert.True(p.ButtonExists("btnStampa"))
            ' Left-aligned buttons start 8 px from the left edge and 5 px from the top. A
            ' right-aligned button ends 8 px before the save button.
            Assert.Equal(New Point(8, 5), stampa.Location)
            Assert.Equal(salva.Left - 8, nuovo.Right)
            stampa.PerformClick() : salva.PerformClick()
            Assert.Equal({"btnStampa", "Salva"}, premuti)
            p.btnSalva_Text = "Ok"
            ' Short text keeps the save button at its 82×22 size. Longer text widens it, and
            ' ResetSalva restores both the size and the text "Salva".
            Assert.Equal(New Size(82, 22), salva.Size)
            p.btnSalva_Text = "Salva e chiudi la scheda"
            Assert.True(salva.Width > 82)
            p.ResetSalva()
            Assert.Equal(New Size(82, 22), salva.Size)
            Assert.Equal("Salva", salva.Text)
            ' An appearance that sets the style but no font name measures with the control's font.
            With CType(salva, Infragistics.Win.Misc.UltraButton)
                ' With the style set cleared and only boldness set on the appearance, the width
                ' still grows for long text. This shows the control's own font is used for
                ' measuring.
                .StyleSetName = ""
                .Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            End With
            p.btnSalva_Text = "Salva e chiudi la scheda"
            Assert.True(salva.Width > 82)
            p.Descrizione = "Pronto"
            Assert.True(p.DescrizioneIsVisible)
            ' The description label starts 8 px after the last left-aligned button.
            Assert.Equal(stampa.Right + 8, Trova(Of Control)(p, "lblDescrizione").Left)
            Dim larghezza = Trova(Of Control)(p, "lblDescrizione").Width, barra = Trova(Of ProgressBar)(p, "pbProgress")
            p.Progress_Visible = True
            Assert.True(barra.Visible)
            ' Showing the progress bar gives it a fifth of the label's earlier width. For example,
            ' a 300 px label gives a 60 px bar.
            Assert.Equal(CInt(larghezza * 0.2), barra.Width)
            p.Progress_Increment()
            Assert.Equal(1, barra.Value)
        End Using
    End Sub

    <Fact>
    Public Sub PersonalizzazioniInfragistics()
        InfragisticsCustomize.CustomizeStrings()
        Assert.Equal("{0} giorno", Infragistics.Win.UltraWinSchedule.Resources.Customizer.GetCustomizedString("LOC_Day"))
        Dim cb As New Infragistics.Win.UltraWinEditors.UltraComboEditor
        cb.Items.Add(1, "Uno") : cb.Items.Add(2, "Due")
        Dim lettere As New Infragistics.Win.UltraWinEditors.UltraComboEditor
        lettere.Items.Add("A", "Alfa") : lettere.Items.Add("B", "Beta")
        Dim v As New UltraValidator
        Dim anni As New Infragistics.Win.UltraWinEditors.UltraTextEditor With {.Text = "dieci"}
        v.GetValidationSettings(anni).DataType = GetType(Integer)
        Using f = Mostra(cb, lettere, anni)
            Assert.False(v.Validate().IsValid)
            ' The data-type failure is reported with the customized Italian conversion message
            ' naming the text and Int32.
            Assert.Equal("Il valore 'dieci' non può essere convertito in 'Int32'.", v.GetNotificationText(anni))
            ' The Double 2.0 matches the item whose value is the Integer 2, so lookup compares
            ' numerically across types.
            Assert.True(InfragisticsCustomize.SelezionaCombo(cb, 2.0))
            Assert.Equal("Due", cb.Text)
            ' An unknown value returns False and leaves the current selection on 2.
            Assert.False(InfragisticsCustomize.SelezionaCombo(cb, 5.0))
            Assert.Equal(2, cb.Value)
            ' -1 returns False but clears the selection, so SelectedIndex becomes -1.
            Assert.False(InfragisticsCustomize.SelezionaCombo(cb, -1.0))
            Assert.Equal(-1, cb.SelectedIndex)
            Assert.True(InfragisticsCustomize.SelezionaCombo(lettere, "B"))
            Assert.Equal("Beta", lettere.Text)
            Using griglia As New Infragistics.Win.UltraWinGrid.UltraCombo
                Dim dt As New DataTable
                dt.Columns.Add("Codice") : dt.Rows.Add("A") : dt.Rows.Add("B")
                griglia.DataSource = dt : griglia.DataBind() : griglia.ValueMember = "Codice"
                ' The UltraCombo overload looks the value up in the named column and selects that
                ' row.
                Assert.True(InfragisticsCustomize.SelezionaCombo(griglia, "Codice", "B"))
                Assert.Equal("B", griglia.Value)
            End Using
        End Using
    End Sub

    ' Rules the controls rest on.

    <Fact>
    Public Sub TastiRifiutati()
        Dim pos As New VeldalinTextBox With {.Name = "qta", .Segno = VeldalinTextBox.typeSegno.Positivo}
        pos.Tipo = VeldalinTextBox.typeText.SoloNumeri
        Dim intero As New VeldalinTextBox With {.Name = "anni"}
        intero.Tipo = VeldalinTextBox.typeText.SoloNumeri
        Dim tel As New VeldalinTextBox With {.Name = "tel"}
        tel.Tipo = VeldalinTextBox.typeText.Telefono
        Using f = Mostra(pos, intero, tel)
            ' Typing needs no focus here. Positivo drops the minus sign, and a numbers-only box
            ' without decimals drops the comma: "-12,5" becomes "125".
            Digita(pos, "-12,5")
            Assert.Equal("125", pos.Text)
            Digita(intero, "3,5")
            Assert.Equal("35", intero.Text)
            ' The phone type drops the space, the letter and the second plus sign, and keeps only
            ' the leading "+".
            Digita(tel, "+39 06a+1")
            Assert.Equal("+39061", tel.Text)
        End Using
    End Sub

    <Fact>
    Public Sub CodiceFiscaleOPartitaIVA()
        Applicazioni.SetCultureInfo_ITA()
        Dim v As New UltraValidator
        Dim m As New VeldalinMaskedEdit With {.Name = "cfpi", .Validator = v}
        m.Tipo = VeldalinMaskedEdit.typeText.CodiceFiscalePartitaIVA
        Dim letture As New List(Of VeldalinMaskedEdit.typeText)
        AddHandler m.TipoChanged, Sub(s, e) letture.Add(e.Secondario)
        Dim ateco As New VeldalinMaskedEdit With {.Name = "ateco", .Validator = v}
        ateco.Tipo = VeldalinMaskedEdit.typeText.ATECO
        Using f = Mostra(m, ateco)
            ' An 11-digit entry makes the combined field switch to partita IVA. TipoChanged
            ' reports this exactly once, with that secondary type.
            Entra(m) : Digita(m, "00743110158") : Esci(m)
            ' This number fails the partita IVA check, and the validator carries the matching
            ' message.
            Assert.Equal(VeldalinMaskedEdit.typeText.PartitaIVA, letture.Single())
            Assert.False(m.isValid)
            Assert.Equal("Partita IVA non corretta", v.GetNotificationText(m))
            ' An empty ATECO field shows only its two dot separators.
            Assert.Equal("..", ateco.Text)
            Entra(ateco) : Digita(ateco, "620100") : Esci(ateco)
            Dim a = CType(ateco.Value, VeldalinMaskedEdit.typeAteco)
            ' Six digits split into three pairs. "620100" gives Sezione 62, Divisione 01 and
            ' Categoria 00.
            Assert.Equal("62-01-00", a.Sezione & "-" & a.Divisione & "-" & a.Categoria)
            Assert.True(ateco.isValid)
        End Using
    End Sub

    <Fact>
    Public Sub WizardSaltaEGira()
        Dim w As New VeldalinWizard
        For Each k In {"a", "b", "c"}
            w.Add(k, k, k, k)
        Next
        Using f = Mostra(w)
            ' Without Repeat, moving back from the first step stays on "a". With Repeat it wraps
            ' to the last step, "c".
            w.Seleziona(VeldalinWizard.typeMove.Before)
            w.Seleziona(VeldalinWizard.typeMove.Before)
            Assert.Equal("a", w.Selezionato)
            w.Repeat = True
            w.Seleziona(VeldalinWizard.typeMove.Before)
            Assert.Equal("c", w.Selezionato)
            w.Repeat = False
            ' With Repeat off, moving forward from the last step stays on "c".
            w.Seleziona(VeldalinWizard.typeMove.After)
            Assert.Equal("c", w.Selezionato)
            w.Repeat = True
            w.Enabled("a") = False
            ' With Repeat on, moving forward from "c" wraps past the disabled "a" and lands on
            ' "b".
            w.Seleziona(VeldalinWizard.typeMove.After)
            Assert.Equal("b", w.Selezionato)
        End Using
    End Sub
End Class
