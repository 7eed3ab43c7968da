Namespace Data
Public Module _Data


#Region "Varaibili costanti"
    ''' <summary>
    ''' Never assigned in the code shown, so it keeps the default Date value (01/01/0001 00:00:00).
    ''' DataVuota compares against it to recognise an unset date.
    ''' </summary>
    Public dataNull As Date
    Public Const FormatData As String = "dd/MM/yyyy"
    Public Const FormatOra As String = "HH:mm"
    Public Const FormatDataOra As String = "dd/MM/yyyy HH:mm"
#End Region

#Region "DataVuota"
    ''' <summary>
    ''' Ritorna se una data è vuota
    ''' </summary>
    ''' <param name="valueData">Date da controllare</param>
    ''' <returns>True se vuota, False altrimenti</returns>
    ''' <remarks>
    ''' Nel controllo considera Empty (__/__/____) come data vuota e la data decima (00/00/0000)
    ''' Tali controlli sono stati aggiunti MOLTO tempo dopo.
    ''' </remarks>
    Public Function DataVuota(ByVal valueData As Object) As Boolean
        ' Nothing, DBNull and any value that IsDate rejects all count as empty. Nothing skips the
        ' outer If and falls through to TORNA_VERO. Only a real date reaches CONTROLLO_DATA.
        DataVuota = False
        If Not IsNothing(valueData) Then
            If IsDBNull(valueData) Then
                GoTo TORNA_VERO
            ElseIf Not IsDate(valueData) Then
                GoTo TORNA_VERO
            Else
                GoTo CONTROLLO_DATA
            End If
        End If
TORNA_VERO:
        DataVuota = True
        Exit Function

CONTROLLO_DATA:
        ' ToShortDateString follows the current culture, so these string tests match only where
        ' the short format produces such text. The CompareTo line below catches the default date
        ' under any culture, but only when its time part is also zero.
        If CDate(valueData).ToShortDateString = "" Then DataVuota = True
        If CDate(valueData).ToShortDateString = "__/__/____" Then DataVuota = True
        If CDate(valueData).ToShortDateString = "01/01/0001" Then DataVuota = True
        If CDate(valueData).CompareTo(_Data.dataNull) = 0 Then DataVuota = True

    End Function

#End Region

#Region "DataToGGMMAAAA"
    ''' <summary>
    ''' Fixed-width digits, day first. For example, day 5, month 3, year 987 gives "05030987".
    ''' </summary>
    Public Function DataToGGMMAAAA(ByVal value As Date) As String
        DataToGGMMAAAA = String.Empty
        DataToGGMMAAAA &= value.Day.ToString.PadLeft(2, "0")
        DataToGGMMAAAA &= value.Month.ToString.PadLeft(2, "0")
        DataToGGMMAAAA &= value.Year.ToString.PadLeft(4, "0")
    End Function

    ''' <summary>
    ''' Reverse of DataToGGMMAAAA. The value needs at least 8 characters. The substrings are
    ''' converted to Integer implicitly, so non-digits or an out-of-range day or month throw.
    ''' </summary>
    Public Function GGMMAAAAToData(ByVal value As String) As Date
        GGMMAAAAToData = New Date(value.Substring(4, 4), value.Substring(2, 2), value.Substring(0, 2))
    End Function
#End Region


#Region "DataToAAAAMMGG"
    ''' <summary>
    ''' Putting the year first makes string order match chronological order for four-digit years.
    ''' </summary>
    Public Function DataToAAAAMMGG(ByVal value As Date) As String
        DataToAAAAMMGG = String.Empty
        DataToAAAAMMGG &= value.Year.ToString.PadLeft(4, "0")
        DataToAAAAMMGG &= value.Month.ToString.PadLeft(2, "0")
        DataToAAAAMMGG &= value.Day.ToString.PadLeft(2, "0")

    End Function

    ''' <summary>
    ''' Reverse of DataToAAAAMMGG, reading positions 0-3, 4-5 and 6-7.
    ''' </summary>
    Public Function AAAAMMGGToData(ByVal value As String) As Date
        AAAAMMGGToData = New Date(value.Substring(0, 4), value.Substring(4, 2), value.Substring(6, 2))
    End Function
#End Region

#Region "TimeSpan <-> String"

    Public Function TimeSpanToString(ByVal time As TimeSpan, Optional ByVal seconds As Boolean = False) As String
        ' Adds the span to today's midnight and formats only the time of day, so whole days are
        ' lost. For example, 25 h 30 m gives "01:30".
        Return Format(Today.Add(time), "HH\:mm" & CStr(IIf(seconds, "\:ss", "")))
    End Function
    '''' <summary>
    '''' Applichiamo come separatore ':' e facciamo il parse.
    '''' Lo separiamo e lo controlliamo
    '''' </summary>
    Public Function StringToTimeSpan(ByVal time As String) As TimeSpan
        Dim parti As String() = time.Split(":")
        ' A wrong number of parts throws. Non-numeric parts instead return Nothing, which for a
        ' TimeSpan is zero. Callers therefore see two different failure results.
        If parti.Length < 2 Or parti.Length > 3 Then Throw New InvalidCastException

        If Not IsNumeric(parti(0)) Then Return Nothing
        If Not IsNumeric(parti(1)) Then Return Nothing
        If parti.Length = 3 Then If Not IsNumeric(parti(2)) Then Return Nothing

        'Controllo di validità e ritorno!
        If CDbl(parti(0)) < 0 Or _
           CDbl(parti(0)) > 23 Or _
           CDbl(parti(1)) < 0 Or _
           CDbl(parti(1)) > 59 Or _
           (parti.Length = 3 AndAlso _
           (CDbl(parti(2)) < 0 OrElse _
            CDbl(parti(2)) > 59)) _
            Then Throw New InvalidCastException
        'Se arriva qui allora è un formato valido.
        If parti.Length = 3 Then
            ' IsNumeric accepts decimals. "9.6:00" passes the range check (9.6 ≤ 23), and CInt
            ' rounds it to 10 hours. "24:00" or "10:60" throws.
            Return New TimeSpan(CInt(parti(0)), CInt(parti(1)), CInt(parti(2)))
        Else
            Return New TimeSpan(CInt(parti(0)), CInt(parti(1)), 0)
        End If
    End Function

    Public Function DateToTimespan(ByVal value As Date) As TimeSpan
        Return value.TimeOfDay
    End Function
#End Region

End Module

End Namespace
