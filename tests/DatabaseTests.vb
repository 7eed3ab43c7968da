Imports SyveRen.Databases
Imports SyveRen.Databases.TbComuni

<Collection("SqlServer")>
Public Class DatabaseTests
    Private ReadOnly _sql As SqlServerStandIn
    Private Shared _comuni As Boolean

    Public Sub New(ByVal sql As SqlServerStandIn)
        _sql = sql
        ' The library reads TbComuni once per process, so its rows go in before any test reads it.
        If Not _comuni Then
            sql.Execute("INSERT INTO TbComuni (CoCatCas, CoDescri, CoProvin, CoCAP, CoCAPGenerico, CoCan, CoCRE, CoCodIstat, DataInizioVal) " &
                        "VALUES (@p0, @p1, @p2, @p3, 0, 0, @p4, @p5, @p6)", "H501", "ROMA", "RM", "00118", 8, "058091", New Date(1871, 1, 1))
            _comuni = True
        End If
    End Sub

    <Fact>
    Public Sub Dlookup_ValueOrNothing()
        Assert.Equal("ROMA", _Databases.Dlookup("CoDescri", "TbComuni", "CoCatCas = 'H501'"))
        Assert.Null(_Databases.Dlookup("CoDescri", "TbComuni", "CoCatCas = 'X999'"))
    End Sub

    <Fact>
    Public Sub CheckTableUpdate_TrueOnlyAfterWrite()
        Threading.Thread.Sleep(50)
        Dim since As Date = Date.Now
        Assert.False(_Databases.CheckTableUpdate(since, _sql.ConnectionString, SqlServerStandIn.DatabaseName, "TbCCIAA"))
        Threading.Thread.Sleep(50)
        _sql.Execute("INSERT INTO TbCCIAA (CodCCIAA, Descrizione) VALUES ('ZZ', 'PROVA')")
        _sql.Execute("DELETE FROM TbCCIAA WHERE CodCCIAA = 'ZZ'")
        Assert.True(_Databases.CheckTableUpdate(since, _sql.ConnectionString, SqlServerStandIn.DatabaseName, "TbComuni", "TbCCIAA"))
    End Sub

    <Fact>
    Public Sub Comuni_SelezionaAndCheckValido()
        Dim c As _TbComuni.typeComune = _TbComuni.Seleziona("h501")
        Assert.Equal("ROMA", c.Descrizione)
        Assert.Equal("RM", c.Provincia)
        Assert.Equal(_TbComuni.typeRegioni.Lazio, c.Regione)
        Assert.True(_TbComuni.CheckValido("H501", New Date(2020, 1, 1)))
        Assert.False(_TbComuni.CheckValido("H501", New Date(1850, 1, 1)))
    End Sub

    <Fact>
    Public Sub TipoToponimo_Seleziona()
        _sql.Execute("DELETE FROM TbTipoToponimo")
        _sql.Execute("INSERT INTO TbTipoToponimo (IdTipoToponimo, Descrizione, Attivo, IdTipoToponimoBase, Ordine) VALUES (1, 'VIA', 1, NULL, 1), (12, 'VIA PRIVATA', 1, 1, 1)")
        Dim t As New SyveRen.typeTipoToponimo
        Assert.Equal(2, t.DataTable.Rows.Count)
        Assert.Equal(12, t.Seleziona("PRIVATA").IdTipoToponimo)
        Assert.Equal("VIA", t.Seleziona(12, True).Descrizione)
    End Sub

    <Fact>
    Public Sub CCIAA_Seleziona()
        _sql.Execute("DELETE FROM TbCCIAA")
        _sql.Execute("INSERT INTO TbCCIAA (CodCCIAA, Descrizione) VALUES ('RM', 'ROMA'), ('MI', 'MILANO')")
        Dim c As New SyveRen.typeCCIAA
        Assert.Equal("ROMA", c.Seleziona("rm").Descrizione)
        Assert.Equal("MI", c.Seleziona("MILAN").codCCIAA)
    End Sub
End Class
