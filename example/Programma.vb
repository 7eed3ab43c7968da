' Esempio: un programma che usa la libreria come farebbe un gestionale.
Module Programma
    Sub Main()
        ' EnableVisualStyles has to run before the first control is created. The culture and the
        ' connection string are set before Application.Run builds the form, so they are in place
        ' before any of its code runs.
        Application.EnableVisualStyles()
        SyveRen.Applicazioni.SetCultureInfo_ITA()
        ' AppSettings gives Nothing when the key is absent from the configuration file, and that
        ' Nothing is what gets stored.
        SyveRen.Databases.StringaConnessione_Comuni = Configuration.ConfigurationManager.AppSettings("StringaConnessione_Comuni")
        Application.Run(New frmEsempio)
    End Sub
End Module

Public Class frmEsempio
    Inherits SyveRen.myForm

    Private ReadOnly validatore As New Infragistics.Win.Misc.UltraValidator
    Private ReadOnly txtCodiceFiscale As New SyveRen.VeldalinMaskedEdit With {.Name = "txtCodiceFiscale", .Location = New Point(140, 12), .Width = 200}
    Private ReadOnly indirizzo As New SyveRen.VeldalinLocation With {.Name = "indirizzo", .Location = New Point(12, 48)}
    Private ReadOnly pulsanti As New SyveRen.ucPulsantiera With {.Name = "pulsanti", .Dock = DockStyle.Bottom}
    Private WithEvents btnCrea As New Button With {.Name = "btnCrea", .Text = "Calcola...", .Location = New Point(350, 10), .Width = 90}

    Public Sub New()
        Text = "SyveRen - esempio"
        Size = New Size(640, 360)
        txtCodiceFiscale.Validator = validatore
        txtCodiceFiscale.Tipo = SyveRen.VeldalinMaskedEdit.typeText.CodiceFiscale
        Controls.Add(New Label With {.Text = "Codice fiscale:", .Location = New Point(12, 15), .AutoSize = True})
        Controls.AddRange({txtCodiceFiscale, btnCrea, indirizzo, pulsanti})
        ' VB's relaxed delegate conversion lets the parameterless Close handle this event, with
        ' the event's arguments dropped.
        AddHandler pulsanti.btnChiudi_Click, AddressOf Close
    End Sub

    Private Sub btnCrea_Click(sender As Object, e As EventArgs) Handles btnCrea.Click
        ' A form shown with ShowDialog is not disposed when it closes, which is why the dialog is
        ' wrapped in Using.
        Using dlg As New SyveRen.frmCreaCodiceFiscale
            dlg.ShowDialog(Me)
            If Not String.IsNullOrEmpty(dlg.Result.codiceFiscale) Then txtCodiceFiscale.Text = dlg.Result.codiceFiscale
        End Using
    End Sub
End Class
