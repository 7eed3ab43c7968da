Imports System.Drawing
Imports System.Globalization

Namespace Colori
Public Module _Colori

	''' <summary>
	''' Formats the integer as uppercase hex padded on the left to at least six digits, so 255 gives
	''' "0000FF"; longer results are not cut.
	''' </summary>
	Public Function RGBtoEsadecimale(ByVal RGB As Integer) As String
		Return RGB.ToString("X").PadLeft(6, "0"c)
	End Function

	''' <summary>
	''' Each channel becomes two uppercase hex digits, so R=255, G=0, B=16 gives "FF0010".
	''' </summary>
	Public Function RGBtoEsadecimale(ByVal R As Short, ByVal G As Short, ByVal B As Short) As String
		Return R.ToString("X").PadLeft(2, "0"c) & G.ToString("X").PadLeft(2, "0"c) & B.ToString("X").PadLeft(2, "0"c)
	End Function

	''' <summary>
	''' Reads three two-digit hex pairs from the start of the string, so it needs at least six
	''' characters and no leading "#"; "FF0010" yields {255, 0, 16}.
	''' </summary>
	Public Function EsadecimaleToRGB(ByVal ex As String) As Short()
		Dim valori(2) As Short
		valori(0) = CShort(Integer.Parse(ex.Substring(0, 2), NumberStyles.HexNumber))
		valori(1) = CShort(Integer.Parse(ex.Substring(2, 2), NumberStyles.HexNumber))
		valori(2) = CShort(Integer.Parse(ex.Substring(4, 2), NumberStyles.HexNumber))
		Return valori
	End Function

	Public Function EsadecimaleToColor(ByVal ex As String) As Color
		Dim valori As Short() = EsadecimaleToRGB(ex)
		Return Color.FromArgb(valori(0), valori(1), valori(2))
	End Function

	''' <summary>
	''' Goes through the Short overload so each channel always takes two digits; alpha is dropped.
	''' </summary>
	Public Function ColorToEsadecimale(ByVal col As Color) As String
		Return RGBtoEsadecimale(CShort(col.R), CShort(col.G), CShort(col.B))
	End Function

End Module
End Namespace
