' Fills Infragistics UltraCombo controls with the DataTable_Comuni rows whose CoProvin is empty,
' and resolves a typed code or name to one such row. Each CaricaCBO overload filters a private
' copy of that table, by the CoCan flag or by validity on a given date. It then reduces the copy
' to distinct columns, adds a leading placeholder row and, when Seleziona cannot resolve the
' starting value, adds a single '--' row carrying the typed text. SetStyle runs after binding
' because it configures the bound band's columns. The combo-based Seleziona edits the DataTable
' already bound as the combo's DataSource, so CaricaCBO must have run first.
Namespace Databases.TbComuni.StatiEsteri
Public Module _StatiEsteri

#Region " Gestione Combo "

    ''' <summary>
    ''' A default instance, with CodCat left Nothing, means no single row matched; callers test that
    ''' through Assegna(r.CodCat, "").Length.
    ''' </summary>
    Public Structure typeStatoEstero
        Dim CodCat As String
        Dim Descrizione As String
        Dim isEstinto As Boolean
        Dim dataInizio As Date
        Dim dataFine As Date
    End Structure

    ''' <summary>
    ''' estinti Default applies no CoCan filter, True keeps rows with CoCan 1 or null, and False
    ''' keeps rows with CoCan 0 or null.
    ''' </summary>
    Public Sub CaricaCBO(ByVal cbo As Infragistics.Win.UltraWinGrid.UltraCombo, ByVal estinti As Generico.typeTriState, Optional ByVal value As String = "", Optional ByVal obbligatorio As Boolean = True)

        Dim dt As DataTable
        Dim dvTemp As DataView

        If IsNothing(DataTable_Comuni) Then Exit Sub

        ' Works on a copy, so the filters and the added rows never reach the shared
        ' DataTable_Comuni.
        dt = DataTable_Comuni.Copy

        dvTemp = dt.DefaultView
        ' The copy's view starts with an empty filter, so this yields exactly "(CoProvin = '')";
        ' later clauses are appended to it with AND.
        dvTemp.RowFilter = dvTemp.RowFilter & "(CoProvin = '')"

        Select Case estinti
            Case Generico.typeTriState.Default
            Case Generico.typeTriState.True
                ' dt.DefaultView returns the same view every time, so the CoProvin clause is kept
                ' and the CoCan clause is appended to it.
                dvTemp = dt.DefaultView
                dvTemp.RowFilter = dvTemp.RowFilter & " AND (CoCan IS NULL Or CoCan = 1)"
            Case Generico.typeTriState.False
                dvTemp = dt.DefaultView
                dvTemp.RowFilter = dvTemp.RowFilter & " AND (CoCan IS NULL Or CoCan = 0)"
        End Select

        dvTemp = dt.DefaultView
        ' ToTable with True builds a new table of distinct rows over these columns, holding only
        ' the rows that pass the filter; the filter itself does not carry over.
        dt = dvTemp.ToTable(True, "CoCatCas", "CoDescri", "Descrizione", "CoCan", "DataInizioVal", "DataFineVal", "Ordine", "Includi")

        AggiungiSeleziona(dt, obbligatorio)

        Dim strCatCas As String = ""
        ' A blank or Nothing value leaves strCatCas empty, which selects the placeholder row whose
        ' CoCatCas is empty.
        value = Stringhe._Stringhe.Assegna(value, "").Trim.ToUpper
        If value.Length > 0 Then
            ' The lookup runs over the whole DataTable_Comuni, not the filtered list, so a code
            ' found here may be absent from dt.
            Dim r As typeStatoEstero = Seleziona(value)
            If Stringhe._Stringhe.Assegna(r.CodCat, "").Length > 0 Then
                strCatCas = r.CodCat
            Else
                ' Text that matches no single row is kept in a '--' row, so the combo still shows
                ' what was passed in.
                AggiungiEsterno(dt, value)
                strCatCas = "--"
            End If
        End If

        ' The placeholder (Ordine 0) comes first, the '--' row (Ordine 1) next, then the other
        ' rows by their own Ordine and name.
        dt.DefaultView.Sort = "Ordine, Descrizione"

        cbo.DataSource = dt
        cbo.DataBind()

        SetStyle(cbo)

        ' Set after SetStyle, which makes CoCatCas the ValueMember this value is matched against.
        cbo.Value = strCatCas

    End Sub

    Public Sub CaricaCBO(ByVal cbo As Infragistics.Win.UltraWinGrid.UltraCombo, ByVal data As Date, Optional ByVal value As String = "", Optional ByVal obbligatorio As Boolean = True)

        Dim dt As DataTable
        Dim dvTemp As DataView

        If IsNothing(DataTable_Comuni) Then Exit Sub

        dt = DataTable_Comuni.Copy

        dvTemp = dt.DefaultView
        dvTemp.RowFilter = dvTemp.RowFilter & "(CoProvin = '')"

        ' Builds a quoted year-month-day literal with two-digit month and day, e.g. month 3 and
        ' day 7 end in "-03-07'".
        Dim strData As String = "'" & data.Year.ToString & "-" & data.Month.ToString.PadLeft(2, "0"c) & "-" & data.Day.ToString.PadLeft(2, "0"c) & "'"
        dvTemp = dt.DefaultView
        ' A row is kept when its validity began on or before the date and has no end, or ends on
        ' or after it; the clause is ANDed onto the CoProvin filter of the same view.
        dvTemp.RowFilter = dvTemp.RowFilter & " AND ((DataInizioVal <= " & strData & ") AND (DataFineVal IS NULL OR DataFineVal >= " & strData & "))"

        dvTemp = dt.DefaultView
        dt = dvTemp.ToTable(True, "CoCatCas", "CoDescri", "Descrizione", "CoCan", "DataInizioVal", "DataFineVal", "Ordine", "Includi")

        AggiungiSeleziona(dt, obbligatorio)

        Dim strCatCas As String = ""
        value = Stringhe._Stringhe.Assegna(value, "").Trim.ToUpper
        If value.Length > 0 Then
            Dim r As typeStatoEstero = Seleziona(value)
            If Stringhe._Stringhe.Assegna(r.CodCat, "").Length > 0 Then
                strCatCas = r.CodCat
            Else
                AggiungiEsterno(dt, value)
                strCatCas = "--"
            End If
        End If

        dt.DefaultView.Sort = "Ordine, Descrizione"

        cbo.DataSource = dt
        cbo.DataBind()

        SetStyle(cbo)

        cbo.Value = strCatCas

    End Sub

    ''' <summary>
    ''' The placeholder row has an empty CoCatCas, which SetStyle's bold rule tests, and Ordine 0 so
    ''' it sorts first; its text is SELEZIONA only when a choice is required.
    ''' </summary>
    Private Sub AggiungiSeleziona(ByRef dt As DataTable, ByVal obbligatorio As Boolean)

        Dim nr As DataRow = dt.NewRow
        nr.Item("CoCatCas") = ""
        If obbligatorio Then
            nr.Item("Descrizione") = "SELEZIONA"
        Else
            nr.Item("Descrizione") = String.Empty
        End If
        nr.Item("CoDescri") = nr.Item("Descrizione")
        nr.Item("CoCan") = DBNull.Value
        nr.Item("Ordine") = 0
        nr.Item("Includi") = False
        dt.Rows.Add(nr)

    End Sub

    ''' <summary>
    ''' Keeps at most one '--' row: it is created only when missing, then its texts are overwritten,
    ''' so a second call replaces the first call's text.
    ''' </summary>
    Private Sub AggiungiEsterno(ByRef dt As DataTable, ByVal value As String)

        Dim nr As DataRow

        If dt.Select("coCatCas = '--'").Length = 0 Then
            nr = dt.NewRow
            nr.Item("CoCatCas") = "--"
            nr.Item("CoCan") = DBNull.Value
            nr.Item("Ordine") = 1
            nr.Item("Includi") = False
            dt.Rows.Add(nr)
        End If

        For Each r As DataRow In dt.Select("coCatCas = '--'")
            r.Item("Descrizione") = value
            r.Item("CoDescri") = value
        Next

    End Sub

    ''' <summary>
    ''' Returns a filled structure only when exactly one row with empty CoProvin matches; zero or
    ''' several matches, or a missing DataTable_Comuni, give the default structure.
    ''' </summary>
    Public Function Seleziona(ByVal value As String) As typeStatoEstero

        If IsNothing(DataTable_Comuni) Then Exit Function

        value = SqlInjection(value.Trim).ToUpper
        Dim righe() As DataRow = Nothing

        ' One letter followed by three digits, checked after upper-casing, is searched as a code;
        ' anything else as a name.
        If System.Text.RegularExpressions.Regex.IsMatch(value, "^[A-Z]\d{3}$") Then
            'Ricerca per codice catastale
            righe = DataTable_Comuni.Select("CoProvin = '' AND CoCatCas = '" & value & "'", "", DataViewRowState.CurrentRows)
        Else
            'Ricerca per nome esatto
            righe = DataTable_Comuni.Select("CoProvin = '' AND CoDescri = '" & value & "'", "", DataViewRowState.CurrentRows)
            'Ricerca per nome dall'inizio
            If righe.Length <> 1 Then
                ' Each broader search runs only while the previous one did not give exactly one
                ' row, and replaces its result; e.g. if the prefix search finds two names and the
                ' suffix search finds one, that one is returned.
                righe = DataTable_Comuni.Select("CoProvin = '' AND CoDescri LIKE '" & value & "%'", "", DataViewRowState.CurrentRows)
            End If
            'Ricerca per nome dal finale
            If righe.Length <> 1 Then
                righe = DataTable_Comuni.Select("CoProvin = '' AND CoDescri LIKE '%" & value & "'", "", DataViewRowState.CurrentRows)
            End If
            'Ricerche per contenimento
            If righe.Length <> 1 Then
                righe = DataTable_Comuni.Select("CoProvin = '' AND CoDescri LIKE '%" & value & "%'", "", DataViewRowState.CurrentRows)
            End If
        End If

        If IsNothing(righe) OrElse righe.Length <> 1 Then Exit Function

        Dim r As typeStatoEstero
        For Each nr As DataRow In righe
            r.CodCat = CStr(nr.Item("coCatCas"))
            r.Descrizione = Stringhe._Stringhe.Assegna(nr.Item("coDescri"), "")
            r.isEstinto = CBool(nr.Item("coCan"))
            r.dataInizio = CDate(nr.Item("DataInizioVal"))
            ' An empty end date is replaced by a fixed far end date, so dataFine is always set.
            r.dataFine = CDate(IIf(Data._Data.DataVuota(nr.Item("DataFineVal")), New Date(2030, 12, 31), nr.Item("DataFineVal")))
        Next

        Seleziona = r

    End Function

    Public Function Seleziona(ByVal cbo As Infragistics.Win.UltraWinGrid.UltraCombo, ByVal value As String, Optional ByVal Add_NotInList As Boolean = False) As typeStatoEstero

        ' Rows added below go straight into the DataTable that CaricaCBO bound to this combo.
        Dim dt As DataTable = CType(cbo.DataSource, DataTable)

        Dim r As typeStatoEstero = Seleziona(value)

        If Stringhe._Stringhe.Assegna(r.CodCat, "").Length > 0 Then
            cbo.Value = r.CodCat
            ' Value stays Nothing when the code is not among the combo's rows, e.g. a country left
            ' out by CaricaCBO's filter.
            If IsNothing(cbo.Value) Then
                If Add_NotInList Then
                    ' CaricaCBO's ToTable dropped the filtered-out rows, so the country's row is brought back.
                    dt.ImportRow(DataTable_Comuni.Select("coCatCas = '" & r.CodCat & "'")(0))
                    ' The imported row is found again by code to set Includi, because ImportRow
                    ' does not return the new row.
                    dt.Select("coCatCas = '" & r.CodCat & "'")(0).Item("Includi") = True
                    cbo.Value = r.CodCat
                End If
            End If
        Else
            If Add_NotInList Then
                AggiungiEsterno(dt, value)
                cbo.Value = "--"
            End If
        End If

        ' Removes the '--' row once a real entry is selected, so stale typed text does not stay in
        ' the list; Delete on a row still in the Added state removes it at once.
        If dt.Select("coCatCas = '--'").Length = 1 AndAlso cbo.Value <> "--" Then
            dt.Select("coCatCas = '--'")(0).Delete()
        End If

        Seleziona = r

    End Function

    Private Sub SetStyle(ByVal cbo As Infragistics.Win.UltraWinGrid.UltraCombo)

        cbo.DisplayMember = "Descrizione"
        cbo.ValueMember = "CoCatCas"

        cbo.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns

        With cbo.DisplayLayout.Bands(0)
            .Columns("CoCatCas").Header.Caption = "Cod.Cat."
            .Columns("CoCatCas").Width = 56
            .Columns("CoCatCas").MaxWidth = .Columns("CoCatCas").Width
            .Columns("CoCatCas").LockedWidth = True
            .Columns("CoCatCas").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            .Columns("CoCatCas").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center

            ' The name column takes the rest of the combo width, e.g. a 300-pixel combo leaves 244
            ' after the 56-pixel code column.
            .Columns("Descrizione").Width = cbo.Width - .Columns("CoCatCas").Width
            .Columns("Descrizione").LockedWidth = True

            .Columns("CoDescri").Hidden = True
            .Columns("CoCan").Hidden = True
            .Columns("Ordine").Hidden = True
            .Columns("Includi").Hidden = True
            .Columns("DataInizioVal").Hidden = True
            .Columns("DataFineVal").Hidden = True

            Dim appStyleRisultato As New Infragistics.Win.Appearance
            appStyleRisultato.FontData.Bold = Infragistics.Win.DefaultableBoolean.True

            ' Bolds the description of rows with an empty CoCatCas, such as the placeholder row.
            Dim fcRag As New Infragistics.Win.FormulaCondition(.Columns("Descrizione"), "[CoCatCas] = ''")
            Dim caRag As New Infragistics.Win.ConditionValueAppearance()
            caRag.Add(fcRag, appStyleRisultato)
            .Columns("Descrizione").ValueBasedAppearance = caRag

        End With

    End Sub

#End Region

End Module
End Namespace
