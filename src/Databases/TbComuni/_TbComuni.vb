' Fills Infragistics UltraCombo controls with Italian communes, provinces and regions, and looks
' up a single commune by code or name. Every commune query runs against
' _Databases.DataTable_Comuni, which CaricaDataTable builds from the TbComuni table. The combo
' loaders bind a copy of that table with a RowFilter, so the shared table's own view is left
' alone. The commune and province loaders add placeholder rows: a "select" row and a "--" row that
' holds free text not found in the table. Seleziona turns a row into a typeComune and maps the 730
' region numbering onto typeRegioni.
Imports System.Data.SqlClient


Namespace Databases.TbComuni
Public Module _TbComuni
    ''' <summary>
    ''' Value of the placeholder "select" row in the commune combo; SetStyle bolds rows whose
    ''' CoCatCas equals it.
    ''' </summary>
    Public Const SELEZIONA_ID As String = ""
    ''' <summary>
    ''' Value of the row that holds unmatched free text in the commune combo; in the province combos
    ''' it is also the value of the placeholder row.
    ''' </summary>
    Public Const EXTERNALVALUE_ID As String = "--"
    ''' <summary>
    ''' IdRegione of the placeholder row in both region combos, and the value they fall back to when
    ''' the requested region is not in the list.
    ''' </summary>
    Public Const SELEZIONA_REGIONE_ID As Integer = -1

#Region "Gestione Codici Catastali"
    ''' <summary>
    ''' Commune record returned by Seleziona; when no single match is found, the caller gets the
    ''' default structure, with Nothing strings and zero dates.
    ''' </summary>
    Public Structure typeComune
        Public CodCat As String
        Public Descrizione As String
        Public Provincia As String
        Public CAP As String
        Public Regione As typeRegioni
        Public Regione_730 As typeRegioni_730
        Public isGenerico As Boolean
        Public isEstinto As Boolean
        Public dataInizio As Date
        Public dataFine As Date
    End Structure

    ''' <summary>
    ''' Loads the commune combo and filters it by the CoCan flag (estinti) and by whether a province
    ''' is present (statiEsteri). Default adds no condition. For example, False/False gives "(CoCan
    ''' IS NULL Or CoCan = 0) AND (CoProvin &lt;&gt; '')", which is then wrapped further below.
    ''' </summary>
    Public Sub CaricaCBO(ByVal cbo As Infragistics.Win.UltraWinGrid.UltraCombo, ByVal estinti As Generico.typeTriState, ByVal statiEsteri As Generico.typeTriState, Optional ByVal value As String = "", Optional ByVal obbligatorio As Boolean = True)
        If Not IsNothing(_Databases.DataTable_Comuni) Then
            Dim dtComuni As DataTable = _Databases.DataTable_Comuni.Copy
            AggiungiSeleziona(dtComuni, obbligatorio)

            Select Case estinti
                Case Generico.typeTriState.Default
                Case Generico.typeTriState.True
                    ' The first filter clause starts from the empty RowFilter of the fresh copy,
                    ' so it needs no leading " AND ".
                    dtComuni.DefaultView.RowFilter &= "(CoCan IS NULL Or CoCan = 1)"
                Case Generico.typeTriState.False
                    dtComuni.DefaultView.RowFilter &= "(CoCan IS NULL Or CoCan = 0)"
            End Select

            Select Case statiEsteri
                Case Generico.typeTriState.Default
                Case Generico.typeTriState.True
                Case Generico.typeTriState.False
                    ' " AND " is only prefixed when estinti has already added a clause; otherwise
                    ' the filter would begin with AND and be rejected.
                    dtComuni.DefaultView.RowFilter &= IIf(dtComuni.DefaultView.RowFilter.Length > 0, " AND ", "") & "(CoProvin <> '')"
            End Select

            Dim val As String = ""

            ' The lookup value is trimmed and upper-cased; Seleziona escapes it for its filters.
            value = Stringhe.Assegna(value, "").Trim.ToUpper

            ' An empty value leaves val as "", which selects the placeholder row added by
            ' AggiungiSeleziona.
            If value.Length > 0 Then
                Dim sel As typeComune = Seleziona(value)
                If Stringhe.Assegna(sel.CodCat, "").Length > 0 Then
                    val = sel.CodCat
                Else
                    ' The lookup matched zero rows or more than one, so the typed text is shown as
                    ' the "--" row and that row is selected.
                    AggiungiEsterno(dtComuni, value)

                    val = EXTERNALVALUE_ID
                End If
            End If

            If dtComuni.DefaultView.RowFilter.Length > 0 Then
                ' Wrapping with OR keeps the placeholder ('') and external ('--') rows visible
                ' whatever the filter excludes. Seleziona(cbo, ...) relies on this exact shape
                ' when it trims an appended " OR (" clause.
                dtComuni.DefaultView.RowFilter = "CoCatCas = '' OR CoCatCas = '--' OR (" & dtComuni.DefaultView.RowFilter & ")"
            End If
            ' Ordine is 0 for the placeholder and 1 for every other row, so the placeholder always
            ' sorts first and the rest sort by description.
            dtComuni.DefaultView.Sort = "Ordine, Descrizione"

            cbo.DataSource = dtComuni
            cbo.DataBind()
            SetStyle(cbo)

            cbo.Value = val
        End If
    End Sub

    ''' <summary>
    ''' Same as the other overload, but rows are filtered by validity on the given date instead of
    ''' by the CoCan flag.
    ''' </summary>
    Public Sub CaricaCBO(ByVal cbo As Infragistics.Win.UltraWinGrid.UltraCombo, ByVal data As Date, ByVal statiEsteri As Generico.typeTriState, Optional ByVal value As String = "", Optional ByVal obbligatorio As Boolean = True)
        If Not IsNothing(_Databases.DataTable_Comuni) Then
            Dim dataFiltro As String
            Dim dtComuni As DataTable = _Databases.DataTable_Comuni.Copy

            AggiungiSeleziona(dtComuni, obbligatorio)

            ' Month and day are padded to two digits, giving a 'yyyy-MM-dd' literal that the
            ' DataView filter compares against the DataInizioVal and DataFineVal columns.
            dataFiltro = "'" & data.Year.ToString & "-" & data.Month.ToString.PadLeft(2, "0"c) & "-" & data.Day.ToString.PadLeft(2, "0"c) & "'"
            ' A null DataFineVal means the commune is still valid; both bounds are inclusive.
            dtComuni.DefaultView.RowFilter = "((DataInizioVal <= " & dataFiltro & ") AND (DataFineVal IS NULL OR DataFineVal >= " & dataFiltro & "))"

            Select Case statiEsteri
                Case Generico.typeTriState.Default
                Case Generico.typeTriState.True
                Case Generico.typeTriState.False
                    dtComuni.DefaultView.RowFilter &= IIf(dtComuni.DefaultView.RowFilter.Length > 0, " AND ", "") & "(CoProvin <> '')"
            End Select

            Dim val As String = ""

            value = Stringhe.Assegna(value, "").Trim.ToUpper

            If value.Length > 0 Then
                Dim sel As typeComune = Seleziona(value)
                If Stringhe.Assegna(sel.CodCat, "").Length > 0 Then
                    val = sel.CodCat
                Else
                    AggiungiEsterno(dtComuni, value)

                    val = EXTERNALVALUE_ID
                End If
            End If

            If dtComuni.DefaultView.RowFilter.Length > 0 Then
                dtComuni.DefaultView.RowFilter = "CoCatCas = '' OR CoCatCas = '--' OR (" & dtComuni.DefaultView.RowFilter & ")"
            End If
            dtComuni.DefaultView.Sort = "Ordine, Descrizione"

            cbo.DataSource = dtComuni
            cbo.DataBind()
            SetStyle(cbo)

            cbo.Value = val
        End If
    End Sub

    ''' <summary>
    ''' Adds the row with CoCatCas = SELEZIONA_ID; when obbligatorio is False its text is blank, so
    ''' the combo can show an empty choice.
    ''' </summary>
    Private Sub AggiungiSeleziona(ByRef dt As DataTable, ByVal obbligatorio As Boolean)
        Dim drVuoto As DataRow = dt.NewRow

        drVuoto("CoCatCas") = SELEZIONA_ID
        drVuoto("CoProvin") = String.Empty
        drVuoto("CoProvinDescri") = String.Empty
        If obbligatorio Then
            drVuoto("Descrizione") = "SELEZIONA"
        Else
            drVuoto("Descrizione") = String.Empty
        End If
        drVuoto("CoDescri") = drVuoto("Descrizione")
        drVuoto("CoCAP") = String.Empty
        drVuoto("CoCAPGenerico") = False
        drVuoto("CoCan") = DBNull.Value
        drVuoto("CoCRE") = 0
        ' Ordine 0 puts this row first under the "Ordine, Descrizione" sort.
        drVuoto("Ordine") = 0
        drVuoto("Includi") = False

        dt.Rows.Add(drVuoto)
    End Sub

    ''' <summary>
    ''' Keeps at most one "--" row in the table: it is created on the first call, and every call
    ''' then overwrites its text with value.
    ''' </summary>
    Private Sub AggiungiEsterno(ByRef dt As DataTable, ByVal value As String)
        If dt.Select("coCatCas = '" & EXTERNALVALUE_ID & "'").Length = 0 Then
            Dim drEsterno As DataRow = dt.NewRow

            drEsterno("CoCatCas") = EXTERNALVALUE_ID
            drEsterno("CoProvin") = String.Empty
            drEsterno("CoProvinDescri") = String.Empty
            drEsterno("CoCAP") = String.Empty
            drEsterno("CoCAPGenerico") = True
            drEsterno("CoCan") = DBNull.Value
            drEsterno("CoCRE") = 0
            ' Ordine 1 sorts the external row among the real communes by its description, not at
            ' the top.
            drEsterno("Ordine") = 1
            drEsterno("Includi") = False

            dt.Rows.Add(drEsterno)
        End If

        ' The loop covers both a newly added row and one left over from an earlier call.
        For Each dr As DataRow In dt.Select("coCatCas = '" & EXTERNALVALUE_ID & "'")
            dr("Descrizione") = value
            dr("CoDescri") = value
        Next
    End Sub

    ''' <summary>
    ''' Binds by CoCatCas and shows Descrizione. It needs every column named here to exist in the
    ''' bound table, which holds for tables built by CaricaDataTable plus AggiungiSeleziona.
    ''' </summary>
    Private Sub SetStyle(ByVal cbo As Infragistics.Win.UltraWinGrid.UltraCombo)
        ' Combo di selezione
        cbo.DisplayMember = "Descrizione"
        cbo.ValueMember = "CoCatCas"

        cbo.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns

        With cbo.DisplayLayout.Bands(0)
            ' Cod.Cat.
            .Columns("CoCatCas").Header.Caption = "Cod.Cat."
            .Columns("CoCatCas").Width = 56
            .Columns("CoCatCas").MaxWidth = .Columns("CoCatCas").Width
            .Columns("CoCatCas").LockedWidth = True
            .Columns("CoCatCas").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            .Columns("CoCatCas").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
            ' Comune
            .Columns("Descrizione").Width = cbo.Width - 160
            .Columns("Descrizione").LockedWidth = True
            .Columns("CoDescri").Hidden = True
            ' Prov
            .Columns("CoProvin").Header.Caption = "Provincia"
            .Columns("CoProvin").Width = 60
            .Columns("CoProvin").MaxWidth = .Columns("CoProvin").Width
            .Columns("CoProvin").LockedWidth = True
            .Columns("CoProvin").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            .Columns("CoProvin").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
            ' CAP
            .Columns("CoCAP").Header.Caption = "CAP"
            .Columns("CoCAP").Width = 50
            .Columns("CoCAP").MaxWidth = .Columns("CoCAP").Width
            .Columns("CoCAP").LockedWidth = True
            .Columns("CoCAP").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            .Columns("CoCAP").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
            .Columns("CoCAPGenerico").Hidden = True
            .Columns("CoCan").Hidden = True
            .Columns("CoCRE").Hidden = True
            .Columns("Ordine").Hidden = True
            .Columns("Includi").Hidden = True
            .Columns("DataInizioVal").Hidden = True
            .Columns("DataFineVal").Hidden = True
            .Columns("CoCodIstat").Hidden = True
            .Columns("CoProvinDescri").Hidden = True

            ' Comuni vuoti
            Dim appCond As New Infragistics.Win.Appearance
            Dim cond As Infragistics.Win.FormulaCondition
            Dim appVB As Infragistics.Win.ConditionValueAppearance

            appCond.FontData.Bold = Infragistics.Win.DefaultableBoolean.True

            ' Bolds only the placeholder row, the one whose CoCatCas is SELEZIONA_ID.
            cond = New Infragistics.Win.FormulaCondition(.Columns("Descrizione"), "[CoCatCas] = ''")
            appVB = New Infragistics.Win.ConditionValueAppearance()
            appVB.Add(cond, appCond)
            .Columns("Descrizione").ValueBasedAppearance = appVB
        End With
    End Sub

    ''' <summary>
    ''' Recognises the kind of value by its shape. A letter followed by three digits is matched on
    ''' CoCatCas, six digits on CoCodIstat, and anything else on CoDescri. Each query runs on the
    ''' whole shared table, not on any combo's filtered copy.
    ''' </summary>
    Public Function Seleziona(ByVal value As String) As typeComune
        ' With no table loaded there is nothing to search, so the default structure is returned.
        If IsNothing(_Databases.DataTable_Comuni) Then Return Nothing

        ' The value goes through _Databases.SqlInjection and is upper-cased before it is placed
        ' inside the quoted Select expressions below.
        value = _Databases.SqlInjection(value.Trim).ToUpper

        Dim righe() As DataRow = Nothing

        If System.Text.RegularExpressions.Regex.IsMatch(value, "^[A-Z]\d{3}$") Then ' Cod.Cat.
            righe = _Databases.DataTable_Comuni.Select("CoCatCas = '" & value & "'", "", DataViewRowState.CurrentRows)
        ElseIf System.Text.RegularExpressions.Regex.IsMatch(value, "^(\d{3})(\d{3})$") Then ' Cod.Istat.
            righe = _Databases.DataTable_Comuni.Select("CoCodIstat = '" & value & "'", "", DataViewRowState.CurrentRows)
        Else ' Descrizione
            ' Descriptions are searched in stages: exact match, then starts with, then ends with,
            ' then contains. Each stage runs only if the one before did not give exactly one row,
            ' so a name that is exact but also a prefix of others still resolves at the first
            ' stage.
            righe = _Databases.DataTable_Comuni.Select("CoDescri = '" & value & "'", "", DataViewRowState.CurrentRows)
            If righe.Length <> 1 Then righe = _Databases.DataTable_Comuni.Select("CoDescri LIKE '" & value & "%'", "", DataViewRowState.CurrentRows)
            If righe.Length <> 1 Then righe = _Databases.DataTable_Comuni.Select("CoDescri LIKE '%" & value & "'", "", DataViewRowState.CurrentRows)
            If righe.Length <> 1 Then righe = _Databases.DataTable_Comuni.Select("CoDescri LIKE '%" & value & "%'", "", DataViewRowState.CurrentRows)
        End If

        ' Both zero and several matches count as not found.
        If IsNothing(righe) OrElse righe.Length <> 1 Then Return Nothing

        Dim res As typeComune

        ' Runs exactly once, because righe holds a single row here.
        For Each dr As DataRow In righe
            res.CodCat = dr("coCatCas")
            res.Descrizione = Stringhe.Assegna(dr("coDescri"), "")
            res.Provincia = Stringhe.Assegna(dr("coProvin"), "")
            res.CAP = Stringhe.Assegna(dr("coCAP"), "")
            ' The query turns null CoCAPGenerico and CoCan into '' and 0, and both fields are read
            ' as Boolean here.
            res.isGenerico = dr("CoCAPGenerico")

            res.isEstinto = dr("coCan")

            res.Regione_730 = dr("coCRE")

            ' The 730 numbering has Bolzano at 3 and Trento at 18, while typeRegioni has a single
            ' Trentino_Alto_Adige at 17. The cast is therefore corrected below.
            res.Regione = CType(res.Regione_730, typeRegioni)

            res.dataInizio = dr("DataInizioVal")

            Dim isDataFineValVuota As Boolean = Data.DataVuota(dr("DataFineVal"))
            ' A missing end date becomes this fixed far date, so that range checks such as the one
            ' in CheckValido still work.
            Dim dataInfinito As New Date(2030, 12, 31)

            res.dataFine = IIf(isDataFineValVuota, dataInfinito, dr("DataFineVal"))

            ' Bolzano (3) becomes Trentino_Alto_Adige, and every later value moves down by one.
            ' For example, Calabria 4 becomes 3, Trento 18 becomes 17 (Trentino_Alto_Adige) and
            ' Veneto 21 becomes 20.
            If CInt(res.Regione) = typeRegioni_730.Bolzano Then
                res.Regione = typeRegioni.Trentino_Alto_Adige
            ElseIf res.Regione > typeRegioni_730.Bolzano Then
                res.Regione = res.Regione - 1
            End If
        Next

        Return res
    End Function

    ''' <summary>
    ''' Selects a commune in a combo already loaded by CaricaCBO. When Add_NotInList is set, a
    ''' commune hidden by the filter is shown, or unmatched text is added as the "--" row. Any "--"
    ''' row that ends up unselected is removed.
    ''' </summary>
    Public Function Seleziona(ByVal cbo As Infragistics.Win.UltraWinGrid.UltraCombo, ByVal value As String, Optional ByVal Add_NotInList As Boolean = False) As typeComune
        ' This cast assumes the combo's DataSource is the DataTable bound by CaricaCBO.
        Dim dt As DataTable = cbo.DataSource

        ' Removes a " OR (Includi = 1)" clause appended by an earlier call, keeping the text up to
        ' its ")". The wrap from CaricaCBO contains no ") OR (", so it survives.
        If dt.DefaultView.RowFilter.Contains(") OR (") Then dt.DefaultView.RowFilter = dt.DefaultView.RowFilter.Substring(0, dt.DefaultView.RowFilter.IndexOf(") OR (") + 1)

        Dim res As typeComune = Seleziona(value)

        If Stringhe.Assegna(res.CodCat, "").Length > 0 Then
            cbo.Value = res.CodCat

            ' The combo's Value reads back as Nothing when the code is not among the filtered
            ' rows. The row is then flagged Includi and the filter is widened to show flagged
            ' rows.
            If IsNothing(cbo.Value) Then
                If Add_NotInList Then
                    dt.DefaultView.RowFilter &= " OR (Includi = 1)"
                    ' dt.Select ignores the view's RowFilter, so the hidden row is found and
                    ' flagged.
                    dt.Select("coCatCas = '" & res.CodCat & "'")(0)("Includi") = True
                    cbo.Value = res.CodCat
                End If
            End If
        Else
            If Add_NotInList Then
                AggiungiEsterno(dt, value)

                cbo.Value = EXTERNALVALUE_ID
            End If
        End If

        ' Drops a leftover "--" row when another row is now selected, so stale free text does not
        ' stay in the list.
        If dt.Select("coCatCas = '--'").Length = 1 AndAlso cbo.Value <> EXTERNALVALUE_ID Then dt.Select("coCatCas = '--'")(0).Delete()

        Return res
    End Function

    ''' <summary>
    ''' True only when the code resolves to exactly one commune whose validity range contains the
    ''' date, with both ends inclusive.
    ''' </summary>
    Function CheckValido(ByVal codiceCatastale As String, ByVal data As Date) As Boolean
        Dim comune As typeComune = Seleziona(codiceCatastale)

        ' Descrizione stands in for found: when nothing is found it is Nothing, so the result is
        ' False.
        If Not String.IsNullOrEmpty(comune.Descrizione) AndAlso comune.dataInizio.CompareTo(data) <= 0 AndAlso comune.dataFine.CompareTo(data) >= 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Builds the shared communes table. Nothing is returned when the connection string is empty or
    ''' when opening or filling fails.
    ''' </summary>
    Friend Function CaricaDataTable() As DataTable
        Dim dt As DataTable = Nothing

        If _Databases.StringaConnessione_Comuni.Length > 0 Then
            Using cn As SqlConnection = New SqlConnection(_Databases.StringaConnessione_Comuni)
                Try
                    cn.Open()

                    dt = New DataTable

                    Dim dad As New SqlDataAdapter(String.Empty, cn)
                    ' Descrizione is the name followed by the code in brackets, which is what the
                    ' combo displays. Ordine is 1 and includi is 0 on every row, which the sort
                    ' and the Includi filter depend on. CoProvinDescri repeats CoProvin for the
                    ' province combo.
                    dad.SelectCommand.CommandText = "SELECT CoCatCas, IsNull(CoProvin, '') AS CoProvin, IsNull(CoProvin, '') AS CoProvinDescri, CoDescri + ' (' + CoCatCas + ')' AS Descrizione, CoDescri, IsNull(CoCAP, '') AS CoCAP, IsNull(CoCAPGenerico, '') AS CoCAPGenerico, IsNull(CoCan,0) AS CoCan, IsNull(CoCRE, 0) AS CoCRE, 1 AS Ordine, CONVERT(BIT, 0) AS includi, DataInizioVal, DataFineVal, CoCodIstat FROM TbComuni"

                    dad.SelectCommand.Parameters.Clear()

                    dad.Fill(dt)
                Catch ex As Exception
                    dt = Nothing
                End Try
                cn.Close()
            End Using
        End If

        Return dt
    End Function

    Public ReadOnly Property HasComuni As Boolean
        Get
            Return Not IsNothing(_Databases.DataTable_Comuni)
        End Get
    End Property

    ''' <summary>
    ''' Returns a copy, so callers can filter or edit it without touching the shared table. Check
    ''' HasComuni first, because the shared table is dereferenced here.
    ''' </summary>
    Public ReadOnly Property DataTable As DataTable
        Get
            Return _Databases.DataTable_Comuni.Copy
        End Get
    End Property

#End Region

#Region "Gestione Province"

    ''' <summary>
    ''' Builds a list of distinct provinces from the communes that have a province, optionally
    ''' narrowed by the CoCan flag. A value that is not in the list falls back to the "--" row.
    ''' </summary>
    Public Sub CaricaCBOProv(ByVal cbo As Infragistics.Win.UltraWinGrid.UltraCombo, Optional ByVal value As String = "", Optional estinti As Generico.typeTriState = Generico.typeTriState.Default)
        If Not IsNothing(_Databases.DataTable_Comuni) Then
            Dim dtC As DataTable = _Databases.DataTable_Comuni.Copy

            dtC.DefaultView.RowFilter = "CoProvin <> ''"

            Select Case estinti
                Case Generico.typeTriState.Default
                Case Generico.typeTriState.True
                    dtC.DefaultView.RowFilter &= " AND (CoCan IS NULL Or CoCan = 1)"
                Case Generico.typeTriState.False
                    dtC.DefaultView.RowFilter &= " AND (CoCan IS NULL Or CoCan = 0)"
            End Select

            ' The distinct projection collapses communes to one row per province. Every commune
            ' row has Ordine 1 and CoProvinDescri equal to CoProvin, so the pair is effectively
            ' the key.
            Dim dtP As DataTable = dtC.DefaultView.ToTable(True, {"CoProvin", "CoProvinDescri", "Ordine"})

            Call AggiungiSelezionaProv(dtP)

            dtP.DefaultView.Sort = "Ordine, CoProvin"

            cbo.DataSource = dtP
            cbo.DataBind()
            SetStyleProv(cbo)

            cbo.Value = value.Trim
            ' The combo reads back Nothing for a value it does not contain, including an empty
            ' value, so the placeholder is selected instead.
            If IsNothing(cbo.Value) Then cbo.Value = EXTERNALVALUE_ID
        End If
    End Sub

    ''' <summary>
    ''' Same as the other overload, but provinces come only from communes valid on the given date,
    ''' using the same inclusive, null-means-open range as CaricaCBO.
    ''' </summary>
    Public Sub CaricaCBOProv(ByVal cbo As Infragistics.Win.UltraWinGrid.UltraCombo, ByVal data As Date, Optional ByVal value As String = "")
        If Not IsNothing(_Databases.DataTable_Comuni) Then
            Dim dtC As DataTable = _Databases.DataTable_Comuni.Copy

            dtC.DefaultView.RowFilter = "CoProvin <> ''"


            Dim dataFiltro = Format$(data, "yyyy-MM-dd")
            dtC.DefaultView.RowFilter &= String.Format(" AND ((DataInizioVal <= '{0}') AND (DataFineVal IS NULL OR DataFineVal >= '{0}'))", dataFiltro)


            Dim dtP As DataTable = dtC.DefaultView.ToTable(True, {"CoProvin", "CoProvinDescri", "Ordine"})

            Call AggiungiSelezionaProv(dtP)

            dtP.DefaultView.Sort = "Ordine, CoProvin"

            cbo.DataSource = dtP
            cbo.DataBind()
            SetStyleProv(cbo)

            cbo.Value = value.Trim
            If IsNothing(cbo.Value) Then cbo.Value = EXTERNALVALUE_ID
        End If
    End Sub

    ''' <summary>
    ''' For provinces the placeholder uses EXTERNALVALUE_ID instead of "", with Ordine 0 so it sorts
    ''' first.
    ''' </summary>
    Private Sub AggiungiSelezionaProv(ByRef dt As DataTable)
        Dim drVuoto As DataRow = dt.NewRow

        drVuoto("CoProvin") = EXTERNALVALUE_ID
        drVuoto("CoProvinDescri") = EXTERNALVALUE_ID
        drVuoto("Ordine") = 0

        dt.Rows.Add(drVuoto)
    End Sub

    ''' <summary>
    ''' Shows only the province text, with no headers; the value is CoProvin.
    ''' </summary>
    Private Sub SetStyleProv(ByVal cbo As Infragistics.Win.UltraWinGrid.UltraCombo)
        ' Combo di selezione
        cbo.DisplayMember = "CoProvinDescri"
        cbo.ValueMember = "CoProvin"

        cbo.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        cbo.DisplayLayout.Bands(0).ColHeadersVisible = False

        With cbo.DisplayLayout.Bands(0)
            .Columns("Ordine").Hidden = True
            .Columns("CoProvin").Hidden = True

            ' Provincie vuota
            Dim appCond As New Infragistics.Win.Appearance
            Dim cond As Infragistics.Win.FormulaCondition
            Dim appVB As Infragistics.Win.ConditionValueAppearance

            appCond.FontData.Bold = Infragistics.Win.DefaultableBoolean.True

            ' The condition tests CoProvin against EXTERNALVALUE_ID, and the resulting bold is
            ' applied to the visible CoProvinDescri column.
            cond = New Infragistics.Win.FormulaCondition(.Columns("CoProvin"), "[CoProvin] = '" & EXTERNALVALUE_ID & "'")
            appVB = New Infragistics.Win.ConditionValueAppearance()
            appVB.Add(cond, appCond)
            .Columns("CoProvinDescri").ValueBasedAppearance = appVB
        End With
    End Sub

#End Region

#Region "Gestione Regioni"

    ''' <summary>
    ''' Numbering used by typeComune.Regione and by the plain region combo; it has no separate
    ''' Bolzano or Trento.
    ''' </summary>
    Public Enum typeRegioni
        Stato_estero = 0
        Abruzzo
        Basilicata
        Calabria
        Campania
        Emilia_Romagna
        Friuli_Venezia_Giulia
        Lazio
        Liguria
        Lombardia
        Marche
        Molise
        Piemonte
        Puglia
        Sardegna
        Sicilia
        Toscana
        Trentino_Alto_Adige
        Umbria
        Valle_d_Aosta
        Veneto
    End Enum

    ''' <summary>
    ''' Numbering stored in CoCRE. It lists Bolzano and Trento separately, which shifts the values
    ''' against typeRegioni as described in Seleziona.
    ''' </summary>
    Public Enum typeRegioni_730
        Stato_estero = 0
        Abruzzo
        Basilicata
        Bolzano
        Calabria
        Campania
        Emilia_Romagna
        Friuli_Venezia_Giulia
        Lazio
        Liguria
        Lombardia
        Marche
        Molise
        Piemonte
        Puglia
        Sardegna
        Sicilia
        Toscana
        Trento
        Umbria
        Valle_d_Aosta
        Veneto
    End Enum

    ''' <summary>
    ''' Lists every typeRegioni value after a placeholder row, leaving out Stato_estero unless
    ''' statiEsteri is set.
    ''' </summary>
    Public Sub CaricaCBORegioni(ByVal cbo As Infragistics.Win.UltraWinGrid.UltraCombo, Optional ByVal statiEsteri As Boolean = False, Optional ByVal value As typeRegioni = SELEZIONA_REGIONE_ID, Optional ByVal obbligatorio As Boolean = True)
        Dim dtR As DataTable = CreaDtRegioni()

        AggiungiSelezionaRegioni(dtR, obbligatorio)

        For Each v As typeRegioni In System.Enum.GetValues(GetType(typeRegioni))
            If statiEsteri OrElse v <> typeRegioni.Stato_estero Then
                Dim dr As DataRow = dtR.NewRow

                ' Two-digit code shown in the narrow column; for example, Lombardia 9 becomes
                ' "09".
                dr("cIdRegione") = CInt(v).ToString.PadLeft(2, "0"c)
                dr("IdRegione") = v
                dr("Descrizione") = RegioneDescrizione(v)
                dr("Ordine") = 1

                dtR.Rows.Add(dr)
            End If
        Next
        dtR.DefaultView.Sort = "Ordine, IdRegione"

        cbo.DataSource = dtR
        cbo.DataBind()
        SetStyleRegione(cbo)

        cbo.Value = value
        ' A value that is not in the list, such as Stato_estero when statiEsteri is False, reads
        ' back as Nothing and falls back to the placeholder.
        If IsNothing(cbo.Value) Then cbo.Value = SELEZIONA_REGIONE_ID
    End Sub

    ''' <summary>
    ''' Same as CaricaCBORegioni but lists the typeRegioni_730 values, so value is matched by number
    ''' against that numbering; for example, 3 selects Bolzano.
    ''' </summary>
    Public Sub CaricaCBORegioni_730(ByVal cbo As Infragistics.Win.UltraWinGrid.UltraCombo, Optional ByVal statiEsteri As Boolean = False, Optional ByVal value As typeRegioni = SELEZIONA_REGIONE_ID, Optional ByVal obbligatorio As Boolean = True)
        Dim dtR As DataTable = CreaDtRegioni()

        AggiungiSelezionaRegioni(dtR, obbligatorio)

        For Each v As typeRegioni_730 In System.Enum.GetValues(GetType(typeRegioni_730))
            If statiEsteri OrElse v <> typeRegioni_730.Stato_estero Then
                Dim dr As DataRow = dtR.NewRow

                dr("cIdRegione") = CInt(v).ToString.PadLeft(2, "0"c)
                dr("IdRegione") = v
                dr("Descrizione") = RegioneDescrizione(v)
                dr("Ordine") = 1

                dtR.Rows.Add(dr)
            End If
        Next
        dtR.DefaultView.Sort = "Ordine, IdRegione"

        cbo.DataSource = dtR
        cbo.DataBind()
        SetStyleRegione(cbo)

        cbo.Value = value
        If IsNothing(cbo.Value) Then cbo.Value = SELEZIONA_REGIONE_ID
    End Sub

    ''' <summary>
    ''' Turns an enum name into display text. Multi-word names get spaces, Valle_d_Aosta gets its
    ''' apostrophe, and single-word names are returned as they are.
    ''' </summary>
    Private Function RegioneDescrizione(ByVal id As typeRegioni)
        Select Case id
            Case typeRegioni.Stato_estero, _
                  typeRegioni.Emilia_Romagna, _
                  typeRegioni.Friuli_Venezia_Giulia, _
                  typeRegioni.Trentino_Alto_Adige
                Return id.ToString.Replace("_", " ")
            Case typeRegioni.Valle_d_Aosta
                Return "Valle d'Aosta"
            Case Else
                Return id.ToString
        End Select
    End Function

    ''' <summary>
    ''' Same as the typeRegioni version; Trentino_Alto_Adige does not exist in this numbering, and
    ''' Bolzano and Trento are single words.
    ''' </summary>
    Private Function RegioneDescrizione(ByVal id As typeRegioni_730)
        Select Case id
            Case typeRegioni_730.Stato_estero, _
                 typeRegioni_730.Emilia_Romagna, _
                 typeRegioni_730.Friuli_Venezia_Giulia
                Return id.ToString.Replace("_", " ")
            Case typeRegioni_730.Valle_d_Aosta
                Return "Valle d'Aosta"
            Case Else
                Return id.ToString
        End Select
    End Function

    ''' <summary>
    ''' Schema shared by both region combos; SetStyleRegione expects exactly these column names.
    ''' </summary>
    Private Function CreaDtRegioni() As DataTable
        Dim dt As New DataTable

        dt.Columns.Add("IdRegione", GetType(Integer))
        dt.Columns.Add("cIdRegione", GetType(String))
        dt.Columns.Add("Descrizione", GetType(String))
        dt.Columns.Add("Ordine", GetType(Integer))

        Return dt
    End Function

    ''' <summary>
    ''' Ordine 0 and IdRegione SELEZIONA_REGIONE_ID make this row sort first and let SetStyleRegione
    ''' bold it.
    ''' </summary>
    Private Sub AggiungiSelezionaRegioni(ByRef dt As DataTable, ByVal obbligatorio As Boolean)
        Dim drVuoto As DataRow = dt.NewRow

        drVuoto("cIdRegione") = String.Empty
        drVuoto("IdRegione") = SELEZIONA_REGIONE_ID
        drVuoto("Descrizione") = IIf(obbligatorio, "SELEZIONA", String.Empty)
        drVuoto("Ordine") = 0

        dt.Rows.Add(drVuoto)
    End Sub

    Private Sub SetStyleRegione(ByVal cbo As Infragistics.Win.UltraWinGrid.UltraCombo)
        ' Combo di selezione
        cbo.DisplayMember = "Descrizione"
        cbo.ValueMember = "IdRegione"

        cbo.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        cbo.DisplayLayout.Bands(0).ColHeadersVisible = False

        With cbo.DisplayLayout.Bands(0)
            .Columns("IdRegione").Hidden = True
            .Columns("Ordine").Hidden = True

            .Columns("cIdRegione").Width = 30
            .Columns("cIdRegione").MaxWidth = .Columns("cIdRegione").Width
            .Columns("cIdRegione").LockedWidth = True

            ' Text in grassetto: Selziona
            Dim appCond As New Infragistics.Win.Appearance
            Dim cond As Infragistics.Win.FormulaCondition
            Dim appVB As Infragistics.Win.ConditionValueAppearance

            appCond.FontData.Bold = Infragistics.Win.DefaultableBoolean.True

            ' The condition is built from the constant, giving "[IdRegione] = -1", so only the
            ' placeholder row is bold.
            cond = New Infragistics.Win.FormulaCondition(.Columns("IdRegione"), "[IdRegione] = " & SELEZIONA_REGIONE_ID)
            appVB = New Infragistics.Win.ConditionValueAppearance()
            appVB.Add(cond, appCond)
            .Columns("Descrizione").ValueBasedAppearance = appVB
        End With
    End Sub

#End Region

End Module
End Namespace
