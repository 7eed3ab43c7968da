''' <summary>
''' Loads the TbTipoToponimo table once per instance and uses that cached table to fill UltraCombo
''' controls and to look rows up by id or by description. The constructor fills the table only when
''' a connection string exists; otherwise it stays Nothing and every combo and lookup method returns
''' without doing anything. Each CaricaCBO overload binds a copy with a placeholder row
''' (SELEZIONA_ID), filters it to rows with no base, styles it through SetStyleCombo and then sets
''' the selection. The string overload first resolves the text through Seleziona and falls back to a
''' row with EXTERNALVALUE_ID. The padre option of both lookups moves one step to the row named by
''' IdTipoToponimoBase.
''' </summary>
Public Class typeTipoToponimo

#Region "Constants"

    Public Const ALTRO_ID As Integer = 171
    ''' <summary>
    ''' Id of the placeholder row added to every bound list; SetStyleCombo bolds the row with this
    ''' id.
    ''' </summary>
    Public Const SELEZIONA_ID As Integer = -1
    ''' <summary>
    ''' Id of the added row that shows free text found in no table row.
    ''' </summary>
    Public Const EXTERNALVALUE_ID As Integer = -2

#End Region

#Region "Properties"

    Public ReadOnly Property DataTable() As System.Data.DataTable
        Get
            If IsNothing(dt) Then Return Nothing
            ' A copy is handed out, so callers cannot change the cached rows that every combo and
            ' lookup reads.
            Return dt.Copy
        End Get
    End Property

#End Region

#Region "Private"

    Private dt As DataTable = Nothing

#End Region

#Region "Constructors"

    Public Sub New()
        ' With an empty connection string dt stays Nothing.
        If Databases._Databases.StringaConnessione_Comuni.Length > 0 Then
            Using cn As New SqlClient.SqlConnection(Databases._Databases.StringaConnessione_Comuni)
                cn.Open()
                dt = New DataTable
                Dim da As New SqlClient.SqlDataAdapter(String.Empty, cn)
                ' IsNull turns a missing base id into 0, so the column is never DBNull for loaded
                ' rows and the CInt conversions in Seleziona get a number.
                da.SelectCommand.CommandText = "SELECT IdTipoToponimo, " & _
                                               "Descrizione, " & _
                                               "Attivo, " & _
                                               "IsNull(IdTipoToponimoBase, 0) AS IdTipoToponimoBase, " & _
                                               "Ordine " & _
                                               "FROM TbTipoToponimo"
                da.SelectCommand.Parameters.Clear()
                da.Fill(dt)
                cn.Close()
            End Using
        End If
    End Sub

#End Region

#Region " Gestione Combo "

    ''' <summary>
    ''' A default value, with IdTipoToponimo 0, is what the lookups return when nothing matched.
    ''' </summary>
    Public Structure b
        Dim IdTipoToponimo As Integer
        Dim Descrizione As String
        Dim IdTipoToponimoBase As Integer
    End Structure

    ''' <summary>
    ''' An id of 0 or less selects the placeholder; a positive id is also kept visible even when its
    ''' row is inactive or has a base.
    ''' </summary>
    Public Sub CaricaCBO(ByVal cbo As Infragistics.Win.UltraWinGrid.UltraCombo, Optional ByVal IdTipoToponimo As Integer = 0, Optional ByVal obbligatorio As Boolean = True)

        If IsNothing(dt) Then Exit Sub

        Dim filtroSelezionato As String = String.Empty

        If IdTipoToponimo > 0 Then
            ' e.g. id 12 gives the filter "(Attivo = 1 AND (...)) OR IDTipoToponimo = 12", so the
            ' current value stays listed.
            filtroSelezionato &= " OR IDTipoToponimo = " & IdTipoToponimo
        End If

        Dim dtReturn As DataTable
        dtReturn = dt.Copy

        AggiungiSeleziona(dtReturn, obbligatorio)

        dtReturn.DefaultView.Sort = "Ordine, Descrizione"
        ' The placeholder row passes this filter because it has Attivo True and a null base.
        dtReturn.DefaultView.RowFilter = "(Attivo = 1 AND (IdTipoToponimoBase Is Null OR IdTipoToponimoBase = 0)) " & filtroSelezionato

        ' Cleared before rebinding so the previous selection is not matched against the new list.
        cbo.Value = String.Empty

        cbo.DataSource = dtReturn
        cbo.DataBind()

        SetStyleCombo(cbo)

        If IdTipoToponimo > 0 Then
            cbo.Value = IdTipoToponimo
        Else
            cbo.Value = SELEZIONA_ID
        End If

    End Sub

    ''' <summary>
    ''' With altro True the list keeps every row with no base, active or not; otherwise it is the
    ''' default list with no preselected id.
    ''' </summary>
    Public Sub CaricaCBO(ByVal cbo As Infragistics.Win.UltraWinGrid.UltraCombo, ByVal altro As Boolean, Optional ByVal obbligatorio As Boolean = True)

        If IsNothing(dt) Then Exit Sub

        If altro = True Then
            Dim dtReturn As DataTable
            dtReturn = dt.Copy

            AggiungiSeleziona(dtReturn, obbligatorio)

            dtReturn.DefaultView.Sort = "Ordine, Descrizione"
            dtReturn.DefaultView.RowFilter = "IdTipoToponimoBase Is Null OR IdTipoToponimoBase = 0"

            cbo.Value = String.Empty

            cbo.DataSource = dtReturn
            cbo.DataBind()

            SetStyleCombo(cbo)

            cbo.Value = SELEZIONA_ID
        Else
            CaricaCBO(cbo, 0, obbligatorio)
        End If

    End Sub

    Public Sub CaricaCBO(ByVal cbo As Infragistics.Win.UltraWinGrid.UltraCombo, ByVal TipoToponimo As String, Optional ByVal obbligatorio As Boolean = True)

        If IsNothing(dt) Then Exit Sub

        Dim DatiToponimo As b = Seleziona(TipoToponimo)

        ' A failed lookup leaves the id at 0, which sends control to the external-value branch.
        If DatiToponimo.IdTipoToponimo > 0 Then
            CaricaCBO(cbo, DatiToponimo.IdTipoToponimo, obbligatorio)
        Else
            Dim dtReturn As DataTable
            dtReturn = dt.Copy
            AggiungiSeleziona(dtReturn, obbligatorio)

            Dim nr As DataRow = dtReturn.NewRow
            nr("IdTipoToponimo") = EXTERNALVALUE_ID
            nr("Descrizione") = TipoToponimo
            nr("Attivo") = True
            ' Attivo True and a null base let this row pass the filter, and Ordine 1 sorts it
            ' right after the placeholder.
            nr("Ordine") = 1
            nr("IdTipoToponimoBase") = DBNull.Value
            dtReturn.Rows.Add(nr)


            dtReturn.DefaultView.Sort = "Ordine, Descrizione"
            dtReturn.DefaultView.RowFilter = "(Attivo = 1 AND (IdTipoToponimoBase Is Null OR IdTipoToponimoBase = 0))"

            cbo.Value = String.Empty

            cbo.DataSource = dtReturn
            cbo.DataBind()

            SetStyleCombo(cbo)

            cbo.Value = EXTERNALVALUE_ID
        End If

    End Sub

    Private Sub AggiungiSeleziona(ByRef dt As DataTable, ByVal obbligatorio As Boolean)

        Dim nr As DataRow = dt.NewRow
        nr.Item("IdTipoToponimo") = SELEZIONA_ID
        ' Ordine 0 below puts this row first; its text is empty when no choice is required.
        nr.Item("Descrizione") = IIf(obbligatorio, "SELEZIONA", String.Empty)
        nr.Item("Attivo") = True
        nr.Item("IdTipoToponimoBase") = DBNull.Value
        nr.Item("Ordine") = 0
        dt.Rows.Add(nr)

    End Sub

    Private Sub SetStyleCombo(ByRef cbo As Infragistics.Win.UltraWinGrid.UltraCombo)

        cbo.DisplayMember = "Descrizione"
        cbo.ValueMember = "IdTipoToponimo"

        With cbo.DisplayLayout.Bands(0)

            .Columns("IdTipoToponimo").Hidden = True
            .Columns("Attivo").Hidden = True
            .Columns("IdTipoToponimoBase").Hidden = True
            .Columns("Ordine").Hidden = True
            .ColHeadersVisible = False

            Dim appStyleRisultato As New Infragistics.Win.Appearance
            appStyleRisultato.FontData.Bold = Infragistics.Win.DefaultableBoolean.True

            ' The formula becomes "[IdTipoToponimo] = -1", so the placeholder row is drawn bold.
            Dim fcRag As New Infragistics.Win.FormulaCondition(.Columns("Descrizione"), "[IdTipoToponimo] = " & SELEZIONA_ID)
            Dim caRag As New Infragistics.Win.ConditionValueAppearance()
            caRag.Add(fcRag, appStyleRisultato)
            .Columns("Descrizione").ValueBasedAppearance = caRag

        End With

    End Sub

    Public Function Seleziona(ByVal IdTipoToponimo As Integer, Optional ByVal padre As Boolean = False) As b

        If IsNothing(dt) Then Exit Function

        Dim DatiToponimo As b

        ' Copies the matching row into the result; with no match the id stays 0 and the default b
        ' is returned.
        For Each nr As DataRow In dt.Select("IdTipoToponimo = " & IdTipoToponimo)
            DatiToponimo.IdTipoToponimo = IdTipoToponimo
            DatiToponimo.Descrizione = Stringhe._Stringhe.Assegna(nr.Item("Descrizione"), "")
            DatiToponimo.IdTipoToponimoBase = CInt(Numeri._Numeri.Nz(nr.Item("IdTipoToponimoBase"), ""))
        Next

        If DatiToponimo.IdTipoToponimo = 0 Then
            Return Nothing
        End If

        ' The recursive call leaves padre False, so only one step is taken: a row whose base is 5
        ' returns the data of row 5, never of row 5's own base.
        If padre AndAlso DatiToponimo.IdTipoToponimoBase <> 0 Then
            DatiToponimo = Seleziona(DatiToponimo.IdTipoToponimoBase)
        End If

        Return DatiToponimo

    End Function

    ''' <summary>
    ''' Tries exact, prefix, suffix and then contains matching, taking the first kind that yields
    ''' exactly one row; DataTable.Select compares text without regard to case by default.
    ''' </summary>
    Public Function Seleziona(ByVal Descrizione As String, Optional ByVal padre As Boolean = False) As b

        If IsNothing(dt) Then Exit Function

        Descrizione = Databases._Databases.SqlInjection(Descrizione)

        Dim DatiToponimo As New b

        ' e.g. if the prefix test finds two rows and the suffix test one, that single row is used;
        ' if no test yields exactly one row the result keeps id 0.
        If dt.Select("Descrizione = '" & Descrizione & "'").Length = 1 Then
            For Each nr As DataRow In dt.Select("Descrizione = '" & Descrizione & "'")
                DatiToponimo.IdTipoToponimo = CInt(nr.Item("IdTipoToponimo"))
                DatiToponimo.Descrizione = Stringhe._Stringhe.Assegna(nr.Item("Descrizione"), "")
                DatiToponimo.IdTipoToponimoBase = CInt(Numeri._Numeri.Nz(nr.Item("IdTipoToponimoBase"), ""))
            Next
        ElseIf dt.Select("Descrizione LIKE '" & Descrizione & "%'").Length = 1 Then
            For Each nr As DataRow In dt.Select("Descrizione LIKE '" & Descrizione & "%'")
                DatiToponimo.IdTipoToponimo = CInt(nr.Item("IdTipoToponimo"))
                DatiToponimo.Descrizione = Stringhe._Stringhe.Assegna(nr.Item("Descrizione"), "")
                DatiToponimo.IdTipoToponimoBase = CInt(Numeri._Numeri.Nz(nr.Item("IdTipoToponimoBase"), ""))
            Next
        ElseIf dt.Select("Descrizione LIKE '%" & Descrizione & "'").Length = 1 Then
            For Each nr As DataRow In dt.Select("Descrizione LIKE '%" & Descrizione & "'")
                DatiToponimo.IdTipoToponimo = CInt(nr.Item("IdTipoToponimo"))
                DatiToponimo.Descrizione = Stringhe._Stringhe.Assegna(nr.Item("Descrizione"), "")
                DatiToponimo.IdTipoToponimoBase = CInt(Numeri._Numeri.Nz(nr.Item("IdTipoToponimoBase"), ""))
            Next
        ElseIf dt.Select("Descrizione LIKE '%" & Descrizione & "%'").Length = 1 Then
            For Each nr As DataRow In dt.Select("Descrizione LIKE '%" & Descrizione & "%'")
                DatiToponimo.IdTipoToponimo = CInt(nr.Item("IdTipoToponimo"))
                DatiToponimo.Descrizione = Stringhe._Stringhe.Assegna(nr.Item("Descrizione"), "")
                DatiToponimo.IdTipoToponimoBase = CInt(Numeri._Numeri.Nz(nr.Item("IdTipoToponimoBase"), ""))
            Next
        End If

        If IsNothing(DatiToponimo.IdTipoToponimo) Then
            Return Nothing
        End If

        If padre AndAlso DatiToponimo.IdTipoToponimoBase <> 0 Then
            DatiToponimo = Seleziona(DatiToponimo.IdTipoToponimoBase)
        End If

        Return DatiToponimo

    End Function

    Public Function Seleziona(ByVal cbo As Infragistics.Win.UltraWinGrid.UltraCombo, ByVal IdTipoToponimo As Integer) As b

        ' The combo is set before the lookup, and the returned data does not depend on whether the
        ' combo accepted the value.
        cbo.Value = IdTipoToponimo
        Seleziona = Seleziona(IdTipoToponimo)

    End Function

#End Region

End Class
