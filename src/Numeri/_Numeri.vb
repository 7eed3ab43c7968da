Option Strict On
Option Explicit On


Imports SyveRen.Stringhe

Namespace Numeri
Public Module _Numeri

    ' formato prezzi con simbolo euro
    Public Const FormatImporti As String = "###,##0.00 €"
    ' formato prezzi senza simbolo euro
    Public Const FormatNumeri As String = "###,##0.00"

    Public Function EuroInLettere(Numero As String) As String
        Return SyveRen.Stringhe._Stringhe.EuroInLettere(Numero)
    End Function

    ' arrotonda a 6 decimali, poi a nDigits decimali
    Public Function Round(nValue As Double, Optional nDigits As Integer = 0) As Double
        Dim xValue As Double
        ' Int floors, so halves round upward: Round(2.5) is 3 but Round(-2.5) is -2.
        xValue = Int(nValue * 10 ^ 6 + 0.5) / 10 ^ 6
        Round = Int(xValue * 10 ^ nDigits + 0.5) / 10 ^ nDigits
    End Function

    Public Function Nz(valore As Object, Optional NewVal As String = "") As String
        valore = Assegna(valore, "")
        ' An empty NewVal becomes "0", so blank input never returns an empty string.
        ' Whitespace-only input counts as blank, and a non-blank value is returned untrimmed.
        If NewVal.Length = 0 Then NewVal = "0"
        If CStr(valore).Trim.Length = 0 Then
            valore = NewVal
        End If
        Return CStr(valore)
    End Function

    ' One generator for every call: generators made close together from the clock would give the
    ' same numbers.
    Private ReadOnly rnd As New System.Random

    Public Function Random() As Integer
        Random = rnd.Next
    End Function

    Public Function Random(min As Integer, max As Integer) As Integer
        If min > max Then
            Dim x As Integer
            x = min
            min = max
            max = x
        End If
        ' max is exclusive: Random(1, 6) gives 1 to 5, and equal bounds return min.
        Return rnd.Next(min, max)
    End Function


End Module
End Namespace
