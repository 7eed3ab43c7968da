Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors

' The address control, the chamber + REA control and the codice fiscale dialog on shown forms,
' over the data set the SQL Server fixture inserts.
<Collection("SqlServer")>
Public Class DatabaseControlsTests
    Public Sub New(ByVal sql As SqlServerStandIn)
    End Sub

    Private Shared Function Trova(Of T As Control)(ByVal padre As Control, ByVal nome As String) As T
        Return CType(padre.Controls.Find(nome, True)(0), T)
    End Function

    ''' <summary>Picks the row holding the value in the combo's list, as a click in the list would.</summary>
    Private Shared Sub Scegli(ByVal cbo As UltraCombo, ByVal valore As String)
        cbo.Focus()
        cbo.SelectedIndex = cbo.Items.IndexOf(cbo.Rows.First(Function(r) Convert.ToString(r.DataRow(cbo.ValueMember)) = valore))
    End Sub

    ''' <summary>Types into a field, then leaves it for the next one.</summary>
    Private Shared Sub Digita(ByVal campo As Control, ByVal testo As String, ByVal prossimo As Control)
        campo.Focus()
        campo.Text = testo
        prossimo.Focus()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub Location_LaSceltaDelComuneRiempieProvinciaECAP()
        Using frm As New Form, loc As New SyveRen.VeldalinLocation
            frm.Controls.Add(loc)
            frm.Show()
            Dim cbo = Trova(Of UltraCombo)(loc, "cboComune")
            Scegli(cbo, "H501")
            Assert.Equal("RM", loc.Provincia)
            Assert.Equal("00118", loc.CAP)
            Assert.Equal("H501", loc.Comune)
            Assert.True(Trova(Of SyveRen.VeldalinMaskedEdit)(loc, "txtCAP").ReadOnly)

            ' L'AQUILA has more than one CAP: the listed one is proposed and may be changed.
            Scegli(cbo, "A345")
            Assert.Equal("AQ", loc.Provincia)
            Assert.Equal("67100", loc.CAP)
            Assert.False(Trova(Of SyveRen.VeldalinMaskedEdit)(loc, "txtCAP").ReadOnly)
            Assert.False(loc.Check())
            loc.Toponimo = "PIAZZA"
            loc.Indirizzo = "Duomo"
            loc.NumeroCivico = "1"
            Assert.True(loc.Check())
            Assert.Equal("PIAZZA", loc.ToponimoDescrizione)
            Dim largo = cbo.Width
            loc.Comune = "ZZZZ"
            Assert.Equal(largo - 25, cbo.Width)
            loc.Width += 50
            loc.Comune = "H501"
            Assert.Equal(largo + 50, cbo.Width)
        End Using
    End Sub

    <Fact>
    Public Sub CCIAA_REA_CheckVuoleEntrambiICampi()
        Using frm As New Form, ctl As New SyveRen.VeldalinCCIAA_REA
            frm.Controls.Add(ctl)
            frm.Show()
            Assert.True(ctl.Check())
            Scegli(Trova(Of UltraCombo)(ctl, "cboCCIAA"), "MI")
            Assert.Equal("MI", ctl.CCIAA)
            Assert.False(ctl.Check())
            ctl.REA = "1234567"
            Assert.True(ctl.Check())
            ctl.CCIAA = "l'aquila"
            Assert.Equal("AQ", ctl.CCIAA)
            ' A code not in the list narrows the combo for the alert button; after a resize a listed
            ' code gives the combo its whole new width back.
            Dim cbo = Trova(Of UltraCombo)(ctl, "cboCCIAA"), largo = cbo.Width
            ctl.CCIAA = "XX"
            Assert.Equal(largo - 25, cbo.Width)
            ctl.Width += 50
            ctl.CCIAA = "MI"
            Assert.Equal(largo + 50, cbo.Width)
        End Using
    End Sub

    <Fact>
    Public Sub CreaCodiceFiscale_CalcolaIlCodiceERestituisceResult()
        Dim frm As New SyveRen.frmCreaCodiceFiscale
        frm.Show()
        Dim cognome = Trova(Of UltraTextEditor)(frm, "txtCognome"), nome = Trova(Of UltraTextEditor)(frm, "txtNome")
        Dim data = Trova(Of UltraDateTimeEditor)(frm, "txtDataNascita"), comune = Trova(Of UltraCombo)(frm, "cboComune")
        Digita(cognome, "Rossi ", nome)
        Digita(nome, "Maria", data)
        CType(Trova(Of UltraOptionSet)(frm, "rbSesso").Controls(1), RadioButton).PerformClick()
        data.Value = New Date(1980, 1, 1)
        comune.Focus()
        Application.DoEvents()
        Scegli(comune, "H501")
        Assert.Equal("RSSMRA80A41H501Y", Trova(Of UltraTextEditor)(frm, "txtCodiceFiscale").Text)

        Trova(Of Button)(frm, "btnSalva").PerformClick()
        Assert.True(frm.IsDisposed)
        Dim p As SyveRen.frmCreaCodiceFiscale.typePersona = frm.Result
        Assert.Equal("ROSSI MARIA F H501 RSSMRA80A41H501Y", String.Join(" ", p.cognome.ToUpper, p.nome.ToUpper, p.sesso, p.comune, p.codiceFiscale))
        Assert.Equal(New Date(1980, 1, 1), p.dataNascita)
    End Sub
End Class
