Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports SyveRen.Stringhe
Imports SyveRen.Databases
Imports System.Data

Namespace VeldalinCondition
	''' <summary>
	''' modella un generico valore di una nota combo dove il valore di testo da mostrare a video è diverso dal valore vero e proprio contenuto nella combo
	''' </summary>
	''' <remarks></remarks>
	Public Class ICondition_Combo
		Implements Infragistics.Win.ICondition

		''' <summary>
		''' When not Nothing, a value equal to this one is rejected by Matches before any lookup is
		''' done.
		''' </summary>
		Private _escludiValore As Object = Nothing
		Private _combo As UltraCombo = Nothing
		Private _comboEditor As UltraComboEditor = Nothing

		Public Event PropertyChanged As System.EventHandler Implements Infragistics.Win.ICondition.PropertyChanged

		Public Sub New()
		End Sub

		Public Sub New(ByVal combo As UltraCombo)
			_combo = combo
		End Sub

		Public Sub New(ByVal combo As UltraComboEditor)
			_comboEditor = combo
		End Sub

		Property Combo() As UltraCombo
			Get
				Return _combo
			End Get
			Set(ByVal value As UltraCombo)
				' A non-null combo clears the editor so that Tipo sees only one source; assigning
				' Nothing leaves the other field as it is.
				_combo = value
				If Not IsNothing(_combo) Then _comboEditor = Nothing
			End Set
		End Property

		Property ComboEditor() As UltraComboEditor
			Get
				Return _comboEditor
			End Get
			Set(ByVal value As UltraComboEditor)
				' Mirrors the Combo setter: a non-null editor clears the combo.
				_comboEditor = value
				If Not IsNothing(_comboEditor) Then _combo = Nothing
			End Set
		End Property

		Public Property EscludiValore() As Object
			Get
				Return _escludiValore
			End Get
			Set(ByVal value As Object)
				_escludiValore = value
			End Set
		End Property

		Enum typeCondition
			None = 0
			Combo = 1
			ComboEditor = 2
		End Enum

		''' <summary>
		''' Selects which lookup Matches performs; None means no control is attached.
		''' </summary>
		Public ReadOnly Property Tipo() As typeCondition
			Get
				If Not IsNothing(_combo) Then Return typeCondition.Combo
				If Not IsNothing(_comboEditor) Then Return typeCondition.ComboEditor
				Return typeCondition.None
			End Get
		End Property

		''' <summary>
		''' Returns False for the excluded value and True when no control is attached; otherwise it
		''' returns whether the value exists in the attached control's data.
		''' </summary>
		Public Function Matches(ByVal value As Object, ByVal contextProvider As IConditionContextProvider) As Boolean Implements Infragistics.Win.ICondition.Matches
			If Not IsNothing(_escludiValore) AndAlso value = _escludiValore Then Return False
			Select Case Tipo
				Case typeCondition.None
					Return True
				Case typeCondition.Combo
					' Only a DataTable data source can be searched; with any other source, every
					' value fails.
					Dim tbl As System.Data.DataTable = TryCast(_combo.DataSource, System.Data.DataTable)
					If IsNothing(tbl) Then Return False
					Dim stringaCondizione As String = String.Empty
					' The type of the ValueMember column decides how the value is written as a
					' literal in the filter expression.
					Dim tipoCol As String = tbl.Columns(_combo.ValueMember).DataType.ToString
					Select Case tipoCol
						Case GetType(String).ToString
							' Strings are trimmed, uppercased, escaped and quoted, so " ab "
							' becomes ValueMember = 'AB'.
							value = Assegna(value, "").Trim.ToUpper
							stringaCondizione = _combo.ValueMember & " = '" & _Databases.SqlInjection(value) & "'"
						Case GetType(Date).ToString
							' Dates are written day-first and to the minute, so seconds do not
							' take part in the comparison.
							stringaCondizione = _combo.ValueMember & " = '" & Format(CDate(value), "dd/MM/yyyy HH:mm") & "'"
						Case GetType(Int16).ToString, GetType(Int32).ToString, GetType(Int64).ToString, GetType(Byte).ToString, GetType(Decimal).ToString, GetType(Single).ToString, GetType(Double).ToString, GetType(Boolean).ToString
							' Numbers and booleans use the invariant culture, so the decimal
							' separator is a dot; for example, 1,5 is written as 1.5.
							stringaCondizione = _combo.ValueMember & " = " & Convert.ToString(value, Globalization.CultureInfo.InvariantCulture)
						Case Else
							' Any other type (UInteger, SByte, Char...) is compared with the value's text,
							' which the filter converts to the column's type.
							stringaCondizione = _combo.ValueMember & " = '" & _Databases.SqlInjection(Convert.ToString(value, Globalization.CultureInfo.InvariantCulture)) & "'"
					End Select
					' Compute counts the rows that pass the filter, and any count above zero
					' converts to True.
					Return CBool(tbl.Compute("Count(" & _combo.ValueMember & ")", stringaCondizione))
				Case typeCondition.ComboEditor
					' The editor is searched by data value, not by the displayed text.
					Return Not IsNothing(_comboEditor.Items.ValueList.FindByDataValue(value))
			End Select
			Return Nothing
		End Function

		''' <summary>
		''' The clone gets the same control reference, so both conditions query the same control.
		''' </summary>
		Public Function Clone() As Object Implements ICloneable.Clone
			Dim cln As New ICondition_Combo
			cln.EscludiValore = _escludiValore
			Select Case Tipo
				Case typeCondition.Combo : cln.Combo = _combo
				Case typeCondition.ComboEditor : cln.ComboEditor = _comboEditor
			End Select
			Return cln
		End Function
	End Class
End Namespace
