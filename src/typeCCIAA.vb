' Loads the TbCCIAA table once into a cached DataTable when the object is built. It then uses that
' cache to fill Infragistics UltraCombo controls and to resolve a code or description to a single
' row. Without a connection string the cache stays Nothing, and the combo and search methods do
' nothing. CaricaCBO works on a copy of the cache, adds a placeholder row, and adds a row with the
' raw text for any value Seleziona cannot resolve.
Imports SyveRen.Databases
Imports SyveRen.Stringhe

Public Class typeCCIAA
    ''' <summary>
    ''' Code of the placeholder row added by AggiungiSeleziona; the row with this code is shown in
    ''' bold.
    ''' </summary>
    Public Const SELEZIONA_ID As String = "-"
    ''' <summary>
    ''' Code of the row that shows a value Seleziona could not resolve.
    ''' </summary>
    Public Const EXTERNALVALUE_ID As String = "--"

    ''' <summary>
    ''' Cached rows, filled only by the constructor; the combo and the DataTable property work on
    ''' copies of it.
    ''' </summary>
    Private dt As DataTable = Nothing

    Public Structure RisultatoCCIAA
        Dim codCCIAA As String
        Dim Descrizione As String
    End Structure

    Public Sub New(Optional ByVal StringaConnessione As String = "")
        ' The argument is used when it is non-empty after trimming, otherwise the shared
        ' connection string; if both are empty no query runs and dt stays Nothing.
        If StringaConnessione.Length > 0 Or _Databases.StringaConnessione_Comuni.Length > 0 Then
            Dim SC As String = StringaConnessione.Trim
            If SC.Length = 0 Then SC = _Databases.StringaConnessione_Comuni

            Using Cn As New SqlClient.SqlConnection(SC)
                Cn.Open()

                dt = New DataTable
                Dim DaCCIAA As New SqlClient.SqlDataAdapter(String.Empty, Cn)
                ' Every loaded row gets Ordine 1, so the placeholder row with Ordine 0 sorts above
                ' them.
                DaCCIAA.SelectCommand.CommandText = "SELECT CodCCIAA, Descrizione, 1 AS Ordine FROM TbCCIAA"
                DaCCIAA.SelectCommand.Parameters.Clear()
                DaCCIAA.Fill(dt)

                Cn.Close()
            End Using
        End If
    End Sub

#Region "Carica ComBo"
    Public Sub CaricaCBO(ByVal cbo As Infragistics.Win.UltraWinGrid.UltraCombo, Optional ByVal value As String = "", Optional ByVal obbligatorio As Boolean = True)
        If Not IsNothing(dt) Then
            ' Working on a copy keeps the placeholder and external rows out of the cache, so
            ' repeated calls do not pile up rows and Seleziona never matches them.
            Dim _dt As DataTable = dt.Copy
            AggiungiSeleziona(_dt, obbligatorio)
            _dt.DefaultView.RowFilter = "" 'ritorna i dati senza filtri 
            _dt.DefaultView.Sort = "Ordine, Descrizione"

            cbo.DataSource = _dt
            cbo.DataBind()

            '----------------------------------------------------------------------------
            cbo.DisplayMember = "Descrizione"
            cbo.ValueMember = "CodCCIAA"

            '----------------------------------------------------------------------------
            Dim codiceSelezionato As String = SELEZIONA_ID
            value = value.Trim.ToUpper
            If Not IsNothing(value) AndAlso value.Length > 0 Then
                ' The search runs on the cache, not on _dt; an empty code in the result means
                ' there was no single match.
                Dim ris As RisultatoCCIAA = Seleziona(value)

                If _Stringhe.Assegna(ris.codCCIAA, "").Length > 0 Then
                    codiceSelezionato = ris.codCCIAA
                Else
                    ' An unresolved value is still shown: e.g. "xyz" becomes a row with code "--"
                    ' and text "XYZ", and that row is then selected.
                    Dim nRow As DataRow = _dt.NewRow
                    nRow("CodCCIAA") = EXTERNALVALUE_ID
                    nRow("Descrizione") = value
                    nRow("Ordine") = 1
                    _dt.Rows.Add(nRow)

                    codiceSelezionato = EXTERNALVALUE_ID
                End If
            End If

            '----------------------------------------------------------------------------
            With cbo.DisplayLayout.Bands.Item(0)
                .Columns.Item("CodCCIAA").Hidden = True
                .Columns.Item("Ordine").Hidden = True
                .ColHeadersVisible = False

                Dim app As New Infragistics.Win.Appearance
                app.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
                ' Bolds the text of the placeholder row.
                Dim fc As New Infragistics.Win.FormulaCondition(.Columns.Item("Descrizione"), "[CodCCIAA] = '" & SELEZIONA_ID & "'")
                Dim condValueAppearance As New Infragistics.Win.ConditionValueAppearance()
                condValueAppearance.Add(fc, app)
                .Columns.Item("Descrizione").ValueBasedAppearance = condValueAppearance
            End With
            '----------------------------------------------------------------------------
            cbo.Value = codiceSelezionato
        End If
    End Sub

    Private Sub AggiungiSeleziona(ByRef dt As DataTable, ByVal obbligatorio As Boolean)
        Dim rNew As DataRow = dt.NewRow
        rNew.Item("CodCCIAA") = SELEZIONA_ID
        ' When obbligatorio is False the placeholder has empty text, so the combo can look blank.
        rNew.Item("Descrizione") = IIf(obbligatorio, "SELEZIONA", String.Empty)
        rNew.Item("Ordine") = 0
        dt.Rows.Add(rNew)
    End Sub
#End Region

#Region "Seleziona"
    Public Function Seleziona(ByVal value As String) As RisultatoCCIAA
        '--------------------------------------------------------------------
        'Ricerca il campo value nella colonna "CodCCIAA" o "Descrizione" per trovare la CCIAA
        '--------------------------------------------------------------------
        If Not IsNothing(dt) Then
            value = _Databases.SqlInjection(value.Trim).ToUpper
            Dim trovati As DataRow() = Nothing

            ' Exactly two letters are taken as a code, e.g. "mi" becomes "MI" and is looked up in
            ' CodCCIAA only. Any other value is tried against Descrizione as an exact, then
            ' prefix, suffix and substring match. Each step runs only while the previous one did
            ' not return exactly one row.
            If Text.RegularExpressions.Regex.IsMatch(value, "^[a-zA-Z]{2}$") Then
                trovati = dt.Select("CodCCIAA = '" & value & "'", "", DataViewRowState.CurrentRows)
            Else
                trovati = dt.Select("Descrizione = '" & value & "'", "", DataViewRowState.CurrentRows)
                If trovati.Length <> 1 Then trovati = dt.Select("Descrizione LIKE '" & value & "%'", "", DataViewRowState.CurrentRows)
                If trovati.Length <> 1 Then trovati = dt.Select("Descrizione LIKE '%" & value & "'", "", DataViewRowState.CurrentRows)
                If trovati.Length <> 1 Then trovati = dt.Select("Descrizione LIKE '%" & value & "%'", "", DataViewRowState.CurrentRows)
            End If

            ' With zero or several matches, the function ends and returns a RisultatoCCIAA with
            ' both fields left Nothing.
            If Not IsNothing(trovati) Then
                If trovati.Length = 1 Then
                    Dim ris As New RisultatoCCIAA
                    For Each r As DataRow In trovati
                        ris.codCCIAA = _Stringhe.Assegna(r.Item("CodCCIAA"), "")
                        ris.Descrizione = _Stringhe.Assegna(r.Item("Descrizione"), "")
                    Next
                    Return ris
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Sets the combo only on a match; the result is returned boxed either way.
    ''' </summary>
    Public Function Seleziona(ByVal cbo As Infragistics.Win.UltraWinGrid.UltraCombo, ByVal value As String) As Object
        Dim ris As RisultatoCCIAA = Seleziona(value)
        If _Stringhe.Assegna(ris.codCCIAA, "").Length > 0 Then
            cbo.Value = ris.codCCIAA
        End If
        Return ris
    End Function
#End Region

    ''' <summary>
    ''' Returns a copy, so callers cannot change the cache.
    ''' </summary>
    Public ReadOnly Property DataTable As Object
        Get
            Return dt.Copy
        End Get
    End Property
End Class
