Imports Microsoft.WindowsAPICodePack.Taskbar
Imports SyveRen.InfragisticsCustomize
Imports Infragistics.Win.UltraWinToolbars

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The base form, its registry and taskbar, the wait overlay on it, and the ribbon filters.
Public Class FormTests

    ''' <summary>
    ''' Calls a non-public instance method by name with an exact argument type, here to raise
    ''' protected handlers such as OnKeyUp. An unknown name makes GetMethod return Nothing, and the
    ''' call then fails.
    ''' </summary>
    Private Shared Sub Premi(ByVal c As Control, ByVal metodo As String, ByVal e As EventArgs)
        c.GetType().GetMethod(metodo, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(c, {e})
    End Sub

    <Fact>
    Public Sub MyFormSiBloccaDietroLaCatturaESiSbloccaConCtrlF5()
        Using frm As New SyveRen.myForm With {.Size = New Size(300, 200)}
            Dim cambi As Integer = 0
            AddHandler frm.StatoChanged, Sub() cambi += 1
            frm.Controls.Add(New Panel With {.BackColor = Color.Red, .Bounds = New Rectangle(20, 20, 60, 40)})
            ' Show and DoEvents let the red panel paint before myDisattiva captures the form into
            ' pcbDisattiva.
            frm.Show()
            Application.DoEvents()
            frm.myDisattiva()
            Dim cattura = CType(frm.Controls("pcbDisattiva"), PictureBox)
            Assert.Equal(SyveRen.myForm.typestato.disattivo, frm.Stato)
            Assert.True(cattura.Visible)
            Assert.Equal(frm.Width, cattura.Image.Width)
            ' Point (40, 30) lies inside the panel's bounds of 20..80 by 20..60, so the capture
            ' must be red there.
            Assert.Equal(Color.Red.ToArgb, CType(cattura.Image, Bitmap).GetPixel(40, 30).ToArgb)
            Premi(frm, "OnKeyUp", New KeyEventArgs(Keys.Control Or Keys.F5))
            Assert.Equal(SyveRen.myForm.typestato.attivo, frm.Stato)
            Assert.False(cattura.Visible)
            ' Ctrl+F5 released on the form reactivates it and hides the capture. StatoChanged
            ' fires once per change, so twice in all.
            Assert.Equal(2, cambi)
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub RegistroEPulsantiDellaTaskbar()
        Dim principale As New SyveRen.myForm
        principale.Show()
        Dim figlia As New SyveRen.myForm
        Try
            ' The first form shown is MainForm, and a second form that is constructed but not
            ' shown leaves it unchanged.
            Assert.Same(principale, SyveRen.myForms.MainForm)
            Dim pulsanti = TaskbarManager.Instance.ThumbnailToolBars.Buttons(principale.Handle)
            ' The main form carries seven thumbnail buttons. typeButton.terzo sits at index 2 and
            ' reaches the handler as e.Button.
            Assert.Equal(7, pulsanti.Length)
            principale.Taskbar.Button_Visible(SyveRen.myForm.myFormTaskbar.typeButton.terzo) = True
            principale.Taskbar.Button_Tooltip(SyveRen.myForm.myFormTaskbar.typeButton.terzo) = "Cerca"
            Dim cliccato As Object = Nothing
            AddHandler principale.TaskbarButton_Click, Sub(s, e) cliccato = e.Button
            pulsanti(2).PerformClick()
            Assert.Equal(SyveRen.myForm.myFormTaskbar.typeButton.terzo, cliccato)

            ' A second form takes the taskbar over while it is open, then gives it back.
            figlia.Show()
            ' While figlia is open, principale's terzo is hidden and figlia's settings drive the
            ' same buttons.
            Assert.False(pulsanti(2).Visible)
            figlia.Taskbar.Button_Visible(SyveRen.myForm.myFormTaskbar.typeButton.primo) = True
            Assert.True(pulsanti(0).Visible)
            ' A form covered by a third one keeps what it is told meanwhile, and takes it back.
            Dim nipote As New SyveRen.myForm
            nipote.Show()
            figlia.Taskbar.Button_Visible(SyveRen.myForm.myFormTaskbar.typeButton.quarto) = True
            nipote.Close()
            Assert.True(pulsanti(3).Visible)
            figlia.Taskbar.Button_Visible(SyveRen.myForm.myFormTaskbar.typeButton.quarto) = False
            Assert.False(pulsanti(3).Visible)
            ' Closing figlia restores principale's buttons and tooltip and hides figlia's primo.
            figlia.Close()
            Assert.True(pulsanti(2).Visible)
            Assert.False(pulsanti(0).Visible)
            Assert.Equal("Cerca", pulsanti(2).Tooltip)
            principale.Taskbar.provaJumpList()

            principale.Taskbar.Progress_Visible = True
            principale.Taskbar.Progress_Value = 40
            ' Progress and the overlay text are read back from the process-wide
            ' TaskbarManager.Instance.
            Assert.Equal(40, TaskbarManager.Instance.ProgressValue)
            principale.Taskbar.SetOverlayIcon(SystemIcons.Warning, "Attenzione")
            Assert.Equal("Attenzione", TaskbarManager.Instance.OverlayText)
        Finally
            principale.Close()
        End Try
        ' Once the main form is closed, isAvailable is False.
        Assert.False(SyveRen.myForms.isAvailable)
    End Sub

    <Fact>
    Public Sub VeldalinProgressBloccaLaMyFormMentreEVisibile()
        Using frm As New SyveRen.myForm With {.Size = New Size(300, 200)}
            frm.Show()
            Dim p = frm.Progress
            ' Showing the progress deactivates the form and starts its indicator, and hiding it
            ' reactivates the form.
            p.Visible = True
            Assert.Equal(SyveRen.myForm.typestato.disattivo, frm.Stato)
            Assert.Equal(SyveRen.VeldalinProgress.typeStatusActivityIndicator.Started, p.StatusActivityIndicator)
            p.Visible = False
            Assert.Equal(SyveRen.myForm.typestato.attivo, frm.Stato)
            ' The percent setters reject both 0 and 101.
            Assert.ThrowsAny(Of Exception)(Sub() p.WidthPercent = 0)
            Assert.ThrowsAny(Of Exception)(Sub() p.HeightPercent = 101)
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub IFiltriDelRibbonMettonoLogoTitoliEUtente()
        Using frm As New Form With {.Width = 600}
            Dim utb As New UltraToolbarsManager With {.DockWithinContainer = frm}
            Dim alto As New UltraToolbarsDockArea With {.ToolbarsManager = utb, .DockedPosition = DockedPosition.Top, .Height = 54}
            frm.Controls.Add(alto)
            Dim logo As New Bitmap(32, 32)
            Dim titolo As New UltraToolBarManagerMDI.DeliverAppearance With {.Text = "Gestionale"}
            titolo.FontData.Name = "Tahoma" : titolo.FontData.SizeInPoints = 10
            ' The filter adds elements keyed logo, titolo1 and utente, and it leaves no
            ' application menu button or text sections.
            Dim filtro As New UltraToolBarManagerMDI(logo, titolo, Nothing, "mario")
            utb.CreationFilter = filtro
            utb.Ribbon.Caption = "Anagrafica"
            frm.Show()
            Dim figli = utb.UIElement.ChildElements.Cast(Of Object).ToList
            Assert.Same(logo, figli.OfType(Of UltraToolBarManagerMDI.DeliverImageUIElement).Single(Function(x) x.Key = "logo").Image)
            Assert.Equal("Gestionale", figli.OfType(Of UltraToolBarManagerMDI.DeliverTextUIElement).Single(Function(x) x.Key = "titolo1").Text)
            Assert.Equal("mario", figli.OfType(Of UltraToolBarManagerMDI.DeliverTextUIElement).Single(Function(x) x.Key = "utente").Text)
            Assert.Empty(figli.OfType(Of ApplicationMenuButtonUIElement))
            Assert.Empty(figli.OfType(Of Infragistics.Win.FormattedLinkLabel.TextSectionUIElement))
            ' The UserName setter, indexed by manager, shows its new value at once in the utente
            ' element.
            filtro.UserName(utb) = "luigi"
            Assert.Equal("luigi", utb.UIElement.ChildElements.OfType(Of UltraToolBarManagerMDI.DeliverTextUIElement).Single(Function(x) x.Key = "utente").Text)
            ' Without a logo the titles start at the form's margin.
            filtro.Logo(utb) = Nothing
            Assert.Empty(utb.UIElement.ChildElements.OfType(Of UltraToolBarManagerMDI.DeliverImageUIElement))
            ' Without a logo the image element is gone and titolo1 starts at X = 12.
            Assert.Equal(12, utb.UIElement.ChildElements.OfType(Of UltraToolBarManagerMDI.DeliverTextUIElement).Single(Function(x) x.Key = "titolo1").Rect.X)

            ' From an icon the logo is its 32x32 entry, even one after a 256-pixel entry.
            utb.CreationFilter = New UltraToolBarManagerMDI(New Icon(New MemoryStream(IconXmlTests.IcoBytes(256, 32))), titolo, Nothing)
            utb.EndUpdate()
            Assert.Equal(New Size(32, 32), utb.UIElement.ChildElements.OfType(Of UltraToolBarManagerMDI.DeliverImageUIElement).Single.Image.Size)

            ' The form variant takes only a logo and yields one image element.
            utb.CreationFilter = New UltraToolBarManagerForm(logo)
            utb.EndUpdate()
            Assert.Single(utb.UIElement.ChildElements.OfType(Of UltraToolBarManagerForm.DeliverImageUIElement))
        End Using
    End Sub
End Class
