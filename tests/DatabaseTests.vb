Imports Infragistics.Win.UltraWinGrid
Imports SyveRen.Databases
Imports SyveRen.Databases.TbComuni
Imports SyveRen.Databases.TbComuni.StatiEsteri
Imports SyveRen.VeldalinCondition

' The database members against the SQL Server stand-in, on the data set the fixture inserts.
<Collection("SqlServer")>
Public Class DatabaseTests
    ''' <summary>
    ''' Every test in the SqlServer collection shares this fixture. A test that writes rows must
    ''' remove them again, as the CheckTableUpdate test does, or later counts such as the three
    ''' CCIAA rows would change.
    ''' </summary>
    Private ReadOnly _sql As SqlServerStandIn

    Public Sub New(ByVal sql As SqlServerStandIn)
        _sql = sql
    End Sub

    ''' <summary>The combo's visible rows, by their value, in list order.</summary>
    Friend Shared Function Valori(ByVal cbo As UltraCombo) As String
        ' Each row's ValueMember cell goes through Convert.ToString, so a DBNull blank row becomes
        ' an empty entry. That is why several expected strings start with a comma.
        Return String.Join(",", cbo.Rows.Cast(Of UltraGridRow).Select(Function(r) Convert.ToString(r.DataRow(cbo.ValueMember))))
    End Function

    <Fact>
    Public Sub Dlookup_ValueOrNothing()
        ' Dlookup reads through the DLookup connection string that the fixture sets. An unmatched
        ' condition gives Nothing, not an empty string.
        Assert.Equal("ROMA", _Databases.Dlookup("CoDescri", "TbComuni", "CoCatCas = 'H501'"))
        Assert.Null(_Databases.Dlookup("CoDescri", "TbComuni", "CoCatCas = 'X999'"))
    End Sub

    <Fact>
    Public Sub CheckTableUpdate_TrueOnlyAfterWrite()
        ' The first pause keeps the fixture's own inserts strictly before since, so TbCCIAA on its
        ' own must read as unchanged.
        Threading.Thread.Sleep(50)
        Dim since As Date = Date.Now
        Assert.False(_Databases.CheckTableUpdate(since, _sql.ConnectionString, SqlServerStandIn.DatabaseName, "TbCCIAA"))
        ' The second pause puts the write after since. Inserting and then deleting the same row
        ' leaves the data as other tests expect, yet it still counts as an update.
        Threading.Thread.Sleep(50)
        _sql.Execute("INSERT INTO TbCCIAA (CodCCIAA, Descrizione) VALUES ('ZZ', 'PROVA')")
        _sql.Execute("DELETE FROM TbCCIAA WHERE CodCCIAA = 'ZZ'")
        ' Only TbCCIAA changed, yet the two-table check is true, so one updated table in the list
        ' is enough.
        Assert.True(_Databases.CheckTableUpdate(since, _sql.ConnectionString, SqlServerStandIn.DatabaseName, "TbComuni", "TbCCIAA"))
    End Sub

    <Fact>
    Public Sub Comuni_CaricaCBOESeleziona()
        Using cbo As New UltraCombo
            ' With Default on both filters, extinct and foreign rows are kept. After a blank row
            ' the list runs by description from COSTA D'AVORIO to ROMA, and the text adds the code
            ' in brackets.
            _TbComuni.CaricaCBO(cbo, Generico.typeTriState.Default, Generico.typeTriState.Default, "roma")
            Assert.Equal("H501", cbo.Value)
            Assert.Equal("ROMA (H501)", cbo.Text)
            Assert.Equal(",Z313,D620,Z112,Z118,A345,H501", Valori(cbo))

            ' Only living Italian municipalities; L'AQUILA by name, then by ISTAT code, by suffix and by code.
            _TbComuni.CaricaCBO(cbo, Generico.typeTriState.False, Generico.typeTriState.False, "l'aquila")
            ' Lowercase input with an apostrophe still finds L'AQUILA. D620 and every Z code have
            ' left the list.
            Assert.Equal("A345", cbo.Value)
            Assert.Equal(",A345,H501", Valori(cbo))
            ' 058091 is ROMA's CoCodIstat in the fixture, and selecting by it also moves the value
            ' to H501.
            Assert.Equal("ROMA", _TbComuni.Seleziona(cbo, "058091").Descrizione)
            Assert.Equal("H501", cbo.Value)
            Assert.Equal("A345", _TbComuni.Seleziona(cbo, "AQUILA").CodCat)
            Assert.Equal(_TbComuni.typeRegioni.Abruzzo, _TbComuni.Seleziona(cbo, "a345").Regione)

            ' A municipality the filter hides is let in when asked; unknown text becomes the '--' row.
            Assert.Equal("FIUME", _TbComuni.Seleziona(cbo, "D620", True).Descrizione)
            Assert.Equal("D620", cbo.Value)
            ' Free text keeps its original case here, unlike the country and CCIAA lists, which
            ' upper-case it.
            _TbComuni.Seleziona(cbo, "Paperopoli", True)
            Assert.Equal("--", cbo.Value)
            Assert.Equal("Paperopoli", cbo.Text)

            ' By date: FIUME (1924-1947) is listed in 1930 only; foreign countries are left out.
            _TbComuni.CaricaCBO(cbo, New Date(1930, 6, 1), Generico.typeTriState.False, "D620", False)
            ' FIUME's fixture validity runs from 1924-01-01 to 1947-09-15, so in 1930 D620 is both
            ' listed and selected.
            Assert.Equal(",D620,A345,H501", Valori(cbo))
            Assert.Equal("D620", cbo.Value)
            ' One day past FIUME's DataFineVal drops D620. With no value requested, nothing is
            ' selected and the text falls back to SELEZIONA.
            _TbComuni.CaricaCBO(cbo, New Date(1947, 9, 16), Generico.typeTriState.False)
            Assert.Equal(",A345,H501", Valori(cbo))
            Assert.Equal("SELEZIONA", cbo.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Comuni_ValiditaProvinceETabella()
        ' The end date is inclusive: 1947-09-15 is still valid, but the next day and the day
        ' before the 1924-01-01 start are not.
        Assert.True(_TbComuni.CheckValido("D620", New Date(1947, 9, 15)))
        Assert.False(_TbComuni.CheckValido("D620", New Date(1947, 9, 16)))
        Assert.False(_TbComuni.CheckValido("D620", New Date(1923, 12, 31)))
        Assert.False(_TbComuni.CheckValido("X000", Date.Today))
        Assert.True(_TbComuni.HasComuni)
        ' DataTable holds all six fixture rows, including extinct and foreign ones, whatever
        ' filters the combos apply.
        Assert.Equal(6, _TbComuni.DataTable.Rows.Count)

        Using cbo As New UltraCombo
            ' Provinces are sorted after a -- row, and the countries' empty CoProvin adds no
            ' entry.
            _TbComuni.CaricaCBOProv(cbo, "RM")
            Assert.Equal("--,AQ,FU,RM", Valori(cbo))
            Assert.Equal("RM", cbo.Value)
            ' This tri-state False drops FU, so the requested FU cannot be selected and the value
            ' falls back to --.
            _TbComuni.CaricaCBOProv(cbo, "FU", Generico.typeTriState.False)
            Assert.Equal("--,AQ,RM", Valori(cbo))
            Assert.Equal("--", cbo.Value)
            ' A 1930 date instead brings FU back, since FIUME was valid then.
            _TbComuni.CaricaCBOProv(cbo, New Date(1930, 1, 1), "FU")
            Assert.Equal("--,AQ,FU,RM", Valori(cbo))
            Assert.Equal("FU", cbo.Value)

            ' Only row counts are checked for the region lists: 21 here, and 23 for the 730
            ' variant, where nothing is selected and the text reads SELEZIONA.
            _TbComuni.CaricaCBORegioni(cbo, False, _TbComuni.typeRegioni.Valle_d_Aosta)
            Assert.Equal(21, cbo.Rows.Count)
            Assert.Equal("Valle d'Aosta", cbo.Text)
            _TbComuni.CaricaCBORegioni_730(cbo, True)
            Assert.Equal(23, cbo.Rows.Count)
            Assert.Equal("SELEZIONA", cbo.Text)
            cbo.Value = _TbComuni.typeRegioni_730.Bolzano
            Assert.Equal("Bolzano", cbo.Text)
        End Using
    End Sub

    <Fact>
    Public Sub StatiEsteri_CaricaCBOESeleziona()
        Using cbo As New UltraCombo
            ' JUGOSLAVIA is kept out, the rest are ordered by description after a blank row, and
            ' the name is found despite lowercase.
            _StatiEsteri.CaricaCBO(cbo, Generico.typeTriState.False, "costa d'avorio")
            Assert.Equal("Z313", cbo.Value)
            Assert.Equal(",Z313,Z112", Valori(cbo))
            Assert.Equal("GERMANIA", _StatiEsteri.Seleziona(cbo, "germ").Descrizione)
            Assert.Equal("Z112", cbo.Value)

            ' A country the filter left out is brought into the list when asked.
            Assert.True(_StatiEsteri.Seleziona(cbo, "JUGOSLAVIA", True).isEstinto)
            Assert.Equal("Z118", cbo.Value)
            Assert.Equal(",Z313,Z112,Z118", Valori(cbo))

            ' By date: in 1950 COSTA D'AVORIO is not yet listed; unknown text shows as the '--' row.
            _StatiEsteri.CaricaCBO(cbo, New Date(1950, 1, 1), "Atlantide")
            ' COSTA D'AVORIO starts on 1960-08-07, so it is absent, while JUGOSLAVIA (1918 to
            ' 1992) stays. The unknown text gets a -- row after the blank one and is upper-cased.
            Assert.Equal(",--,Z112,Z118", Valori(cbo))
            Assert.Equal("ATLANTIDE", cbo.Text)
            _StatiEsteri.Seleziona(cbo, "Z112")
            ' Selecting a real country removes the -- row again.
            Assert.Equal(",Z112,Z118", Valori(cbo))
            ' Without a combo, a municipality's name gives a record whose CodCat is Nothing.
            Assert.Null(_StatiEsteri.Seleziona("ROMA").CodCat)
        End Using
    End Sub

    <Fact>
    Public Sub TipoToponimo_CaricaCBOESeleziona()
        Dim t As New SyveRen.typeTipoToponimo
        Assert.Equal(3, t.DataTable.Rows.Count)
        Assert.Equal(12, t.Seleziona("PRIVATA").IdTipoToponimo)
        ' With True the call answers with the base type: row 12's IdTipoToponimoBase is 1, which
        ' is VIA.
        Assert.Equal("VIA", t.Seleziona(12, True).Descrizione)
        Using cbo As New UltraCombo
            t.CaricaCBO(cbo)
            ' The -1 placeholder comes first, then PIAZZA (2) and VIA (1) by description. Row 12
            ' is absent until asked for, and then it is appended.
            Assert.Equal("-1,2,1", Valori(cbo))
            Assert.Equal("SELEZIONA", cbo.Text)
            t.CaricaCBO(cbo, 12)
            Assert.Equal("-1,2,1,12", Valori(cbo))
            Assert.Equal("VIA PRIVATA", cbo.Text)
            Assert.Equal("PIAZZA", t.Seleziona(cbo, 2).Descrizione)
            Assert.Equal("PIAZZA", cbo.Text)
            ' Text that matches no description selects the EXTERNALVALUE_ID row and keeps the text
            ' exactly as typed.
            t.CaricaCBO(cbo, "Vicolo Stretto")
            Assert.Equal(SyveRen.typeTipoToponimo.EXTERNALVALUE_ID, cbo.Value)
            Assert.Equal("Vicolo Stretto", cbo.Text)
        End Using
    End Sub

    <Fact>
    Public Sub CCIAA_CaricaCBOESeleziona()
        Dim c As New SyveRen.typeCCIAA
        Assert.Equal(3, CType(c.DataTable, DataTable).Rows.Count)
        Assert.Equal("MI", c.Seleziona("MILAN").codCCIAA)
        Using cbo As New UltraCombo
            c.CaricaCBO(cbo, "l'aquila")
            Assert.Equal("AQ", cbo.Value)
            ' The list opens with a - placeholder, while unknown text gets a separate -- row.
            ' Codes match regardless of case.
            Assert.Equal("-,AQ,MI,RM", Valori(cbo))
            Assert.Equal("ROMA", c.Seleziona(cbo, "rm").Descrizione)
            Assert.Equal("RM", cbo.Value)
            c.CaricaCBO(cbo, "Atlantide", False)
            Assert.Equal("--", cbo.Value)
            Assert.Equal("ATLANTIDE", cbo.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Condizioni_ComuniECombo()
        ' A lowercase code, a CAP, a province, a name and a foreign code all match. The empty
        ' string and unknown text do not.
        Dim comuni As New ICondition_Comuni With {.Obbligatorio = True}
        For Each v In {"h501", "00118", "AQ", "l'aquila", "Z112"}
            Assert.True(comuni.Matches(v, Nothing), v)
        Next
        Assert.False(comuni.Matches("", Nothing))
        Assert.False(comuni.Matches("PAPEROPOLI", Nothing))
        comuni.Estinti = Generico.typeTriState.False
        comuni.StatiEsteri = Generico.typeTriState.False
        Assert.False(comuni.Matches("D620", Nothing))
        Assert.False(comuni.Matches("Z112", Nothing))
        ' The clone keeps every setting, the lookup column too: "RM" as a name matches nothing.
        comuni.Tipo = ICondition_Comuni.TypeCondition.Descrizione
        Dim copia As ICondition_Comuni = comuni.Clone
        Assert.False(copia.Matches("RM", Nothing))
        ' The clone accepts ROMA but not GERMANIA, so the foreign filter was copied too.
        Assert.True(copia.Matches("ROMA", Nothing))
        Assert.False(copia.Matches("GERMANIA", Nothing))

        Using cbo As New UltraCombo, editor As New Infragistics.Win.UltraWinEditors.UltraComboEditor
            Dim dt As New DataTable
            dt.Columns.Add("Nome", GetType(String))
            dt.Rows.Add("L'AQUILA")
            cbo.DataSource = dt
            cbo.DataBind()
            cbo.ValueMember = "Nome"
            ' Matching compares against the ValueMember column and ignores case.
            Dim combo As New ICondition_Combo(cbo) With {.EscludiValore = "-"}
            Assert.True(combo.Matches("l'aquila", Nothing))
            Assert.False(combo.Matches("ROMA", Nothing))
            Assert.False(combo.Matches("-", Nothing))
            Dim copiaCombo As ICondition_Combo = combo.Clone
            ' The clone shares the same combo instance rather than a copy.
            Assert.Same(cbo, copiaCombo.Combo)
            Assert.False(copiaCombo.Matches("-", Nothing))

            _TbComuni.CaricaCBORegioni(cbo)
            ' Later rebindings of this combo change what the condition accepts, so rows are read
            ' at match time, not captured here.
            Dim regioni As New ICondition_Combo(cbo)
            Assert.True(regioni.Matches(7, Nothing))
            Assert.False(regioni.Matches(0, Nothing))
            Dim codici As New DataTable
            codici.Columns.Add("Codice", GetType(Long))
            codici.Rows.Add(10L)
            cbo.DataSource = codici
            cbo.DataBind()
            cbo.ValueMember = "Codice"
            ' Integer and Long arguments match Long and UInteger columns, so values are compared
            ' across numeric types.
            Assert.True(regioni.Matches(10L, Nothing))
            Assert.False(regioni.Matches(30L, Nothing))
            Dim senzaSegno As New DataTable
            senzaSegno.Columns.Add("Codice", GetType(UInteger))
            senzaSegno.Rows.Add(7UI)
            cbo.DataSource = senzaSegno
            cbo.DataBind()
            cbo.ValueMember = "Codice"
            Assert.True(regioni.Matches(7, Nothing))
            Assert.False(regioni.Matches(99, Nothing))

            editor.Items.Add("F", "Femmina")
            ' For an UltraComboEditor, Tipo becomes ComboEditor, the clone keeps it, and F matches
            ' the item's data value.
            Dim perEditor As ICondition_Combo = New ICondition_Combo(editor).Clone
            Assert.Equal(ICondition_Combo.typeCondition.ComboEditor, perEditor.Tipo)
            Assert.True(perEditor.Matches("F", Nothing))
            Assert.False(perEditor.Matches("M", Nothing))
        End Using
    End Sub
End Class
