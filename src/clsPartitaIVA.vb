''' <summary>
''' Validates an 11-digit Italian VAT number in three stages: all-digit format, the office code in
''' positions 8–10, and a Luhn-style check digit in position 11. Each check records its outcome in
''' the shared fields m_Valido and m_MessaggioErrore, which Valido and MessaggioErrore expose. The
''' parameterised constructor checks at once and throws on failure unless Silent is True. Setting
''' PartitaIva does not re-check, so callers must call Controlla afterwards.
''' </summary>
Public Class clsPartitaIVA
    Private m_PartitaIVA As String
    Private m_Valido As Boolean = False
    Private m_MessaggioErrore As String
    Public Sub New()

    End Sub
    ''' <summary>
    ''' With Silent set to True, a failed check raises no exception, and the caller reads Valido and
    ''' MessaggioErrore instead.
    ''' </summary>
    Public Sub New(ByVal PartitaIVA As String, Optional ByVal Silent As Boolean = False)
        m_PartitaIVA = PartitaIVA
        ControllaPartitaIVA(m_PartitaIVA)
        If Not Silent Then
            If Not m_Valido Then
                Throw New ArgumentException("Partita IVA non corretta")
            End If
        End If
    End Sub
    Public Property PartitaIva() As String
        Set(ByVal Value As String)
            m_PartitaIVA = Value
        End Set
        Get
            PartitaIva = m_PartitaIVA
        End Get
    End Property
    Public ReadOnly Property Valido() As Boolean
        Get
            Valido = m_Valido
        End Get
    End Property
    Public ReadOnly Property MessaggioErrore() As String
        Get
            MessaggioErrore = m_MessaggioErrore
        End Get
    End Property
    Public Function Controlla() As Boolean
        Controlla = ControllaPartitaIVA(m_PartitaIVA)
    End Function
    ''' <summary>
    ''' Every exit path sets the return value, m_Valido and m_MessaggioErrore together, so the
    ''' properties always match the last result.
    ''' </summary>
    Private Function ControllaPartitaIVA(ByVal Codice As String) As Boolean
        ' variabili locali
        Dim i, vS, vT, vV, x As Integer
        Dim cifraControllo As Integer
        ' verifica della lunghezza del codice (11 numeri)
        If Len(Codice) <> 11 OrElse Not Codice Like "###########" Then
            ControllaPartitaIVA = False
            m_Valido = False
            m_MessaggioErrore = "La Partita IVA deve essere composta da 11 cifre"
        Else
            ' verifica il codice provincia (8°-9°-10°)
            If IsNumeric(Mid$(Codice, 8, 3)) Then
                ' Val turns the three office digits into a number, which is compared against the
                ' quoted bounds as numbers; codes strictly inside these ranges are rejected,
                ' except 888, so 110 fails and 120 passes.
                If (Val(Mid(Codice, 8, 3)) > "100" And Val(Mid(Codice, 8, 3)) < "120") Or _
                (Val(Mid(Codice, 8, 3)) > "121" And Val(Mid(Codice, 8, 3)) < "151") Or _
                (Val(Mid(Codice, 8, 3)) > "245" And Val(Mid(Codice, 8, 3)) < "301") Or _
                (Val(Mid(Codice, 8, 3)) > "766" And Val(Mid(Codice, 8, 3)) < "999" And _
                Not (Val(Mid(Codice, 8, 3)) = "888")) Then
                    ControllaPartitaIVA = False
                    m_Valido = False
                    m_MessaggioErrore = "Partita Iva errata"
                    Exit Function
                End If
            Else
                ControllaPartitaIVA = False
                m_Valido = False
                m_MessaggioErrore = "Partita IVA non corretta"
                Exit Function
            End If
            ' A number starting with 8 or 9 is accepted only with an office code up to 95.
            If Val(Mid(Codice, 1, 1)) = 8 Or Val(Mid(Codice, 1, 1)) = 9 Then
                If Val(Mid(Codice, 8, 3)) > "095" Then
                    ControllaPartitaIVA = False
                    m_Valido = False
                    m_MessaggioErrore = "Codice ufficio non corretto"
                    Exit Function
                End If
            End If
            ' azzera il contatore
            vS = 0
            ' calcola la somma delle cifre di posto dispari
            For i = 1 To 9 Step 2
                vS = vS + Val(Mid(Codice, i, 1))
            Next i
            ' azzera il contatore
            vT = 0
            ' Digits in even positions are doubled before summing.
            For i = 2 To 10 Step 2
                vV = 2 * Val(Mid(Codice, i, 1))
                ' A doubled value above 9 becomes the sum of its two digits, for example 7 gives
                ' 14 and then 5.
                If vV > 9 Then vV = Val(Left$(vV, 1)) + Val(Right$(vV, 1))
                vT = vT + vV
            Next i
            x = vT + vS
            x = x Mod 10
            ' calcola il codice di controllo
            cifraControllo = (10 - x) Mod 10
            If cifraControllo = Val(Right$(Codice, 1)) Then
                ControllaPartitaIVA = True
                m_Valido = True
                m_MessaggioErrore = String.Empty
            Else
                ControllaPartitaIVA = False
                m_Valido = False
                m_MessaggioErrore = "Partita IVA non corretta"
            End If
        End If
    End Function
End Class
