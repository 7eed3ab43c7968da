Imports System.Runtime.InteropServices

Namespace Applicazioni
Public Module _Applicazioni

	Const SW_FORCEMINIMIZE = 11, SW_HIDE = 0, SW_MAXIMIZE = 3, SW_MINIMIZE = 6, SW_RESTORE = 9, SW_SHOW = 5, SW_SHOWDEFAULT = 10, SW_SHOWMAXIMIZED = 3
	Const SW_SHOWMINIMIZED = 2, SW_SHOWMINNOACTIVE = 7, SW_SHOWNA = 8, SW_SHOWNOACTIVATE = 4, SW_SHOWNORMAL = 1

	<DllImport("user32", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)> _
	Private Function ShowWindow(ByVal handle As IntPtr, ByVal nCmdShow As Integer) As Integer
	End Function

	<DllImport("user32", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)> _
	Private Function SetForegroundWindow(ByVal handle As IntPtr) As Integer
	End Function

	''' <summary>
	''' controlla se un file eseguibile è in esecuzione
	''' </summary>
	''' <param name="ExeName">Nome Eseguibile senza estensione</param>
	''' <returns>Boolean</returns>
	''' <remarks></remarks>
	Public Function ExeIsOpen(ByVal ExeName As String) As Boolean
		Dim aProc As Process() = Process.GetProcessesByName(ExeName)
		If aProc.Length > 0 Then
			Return True
		Else
			Return False
		End If
	End Function

	''' <summary>
	''' massimizza un file eseguibile
	''' </summary>
	''' <param name="ExeName">Nome Eseguibile senza estensione</param>
	''' <returns>Boolean (se non eseguibile ritorna false)</returns>
	''' <remarks></remarks>
	Public Function ExeMaximize(ByVal ExeName As String) As Boolean
		Dim aProc As Process() = Process.GetProcessesByName(ExeName)
		If aProc.Length > 0 Then
			ShowWindow(aProc(0).MainWindowHandle, SW_MAXIMIZE)
			SetForegroundWindow(aProc(0).MainWindowHandle)
			Return True
		Else
			Return False
		End If
	End Function

	''' <summary>
	''' porta in primo piano al load un file eseguibile
	''' </summary>
	''' <param name="ExeName">Nome Eseguibile senza estensione</param>
	''' <returns>Boolean (se non eseguibile ritorna false)</returns>
	''' <remarks></remarks>
	Public Function ExeBringToFront(ByVal ExeName As String) As Boolean
		Dim aProc As Process() = Process.GetProcessesByName(ExeName)
		If aProc.Length > 0 Then
			ShowWindow(aProc(0).MainWindowHandle, SW_RESTORE)
			SetForegroundWindow(aProc(0).MainWindowHandle)
			Return True
		Else
			Return False
		End If
	End Function

	''' <summary>
	''' impostazione Culture = italian
	''' </summary>
	''' <remarks></remarks>
	Public Sub SetCultureInfo_ITA()
		My.Application.ChangeCulture("it-IT")
		My.Application.ChangeUICulture("it-IT")

		'DateTime
		With My.Application.Culture.DateTimeFormat
			.DateSeparator = "/"
			.FirstDayOfWeek = DayOfWeek.Monday
			.FullDateTimePattern = "dddd d MMMM yyyy HH:mm:ss"
			.LongDatePattern = "dddd d MMMM yyyy"
			.LongTimePattern = "HH:mm:ss"
			.ShortDatePattern = "dd/MM/yyyy"
			.ShortTimePattern = "H:mm"
			.TimeSeparator = ":"
			.YearMonthPattern = "MMMM yyyy"
		End With

		'Number (currency, decimal, percent)
		With My.Application.Culture.NumberFormat
			.CurrencyDecimalDigits = 2
			.CurrencyDecimalSeparator = ","
			.CurrencyGroupSeparator = "."
			.CurrencyGroupSizes = New Integer() {3}
			.CurrencyNegativePattern = 9
			.CurrencyPositivePattern = 2
			.CurrencySymbol = "€"
			.NumberDecimalDigits = 2
			.NumberDecimalSeparator = ","
			.NumberGroupSeparator = "."
			.NumberGroupSizes = New Integer() {3}
			.NumberNegativePattern = 1
			.PositiveSign = "+"
			.NegativeSign = "-"
			.PercentDecimalDigits = 2
			.PercentDecimalSeparator = ","
			.PercentGroupSeparator = "."
			.PercentGroupSizes = New Integer() {3}
			.PercentNegativePattern = 1
			.PercentPositivePattern = 1
			.PercentSymbol = "%"
		End With

	End Sub

End Module
End Namespace
