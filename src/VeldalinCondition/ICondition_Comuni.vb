Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports System.Text.RegularExpressions
Imports Infragistics.Win.UltraWinEditors
Imports SyveRen.Stringhe
Imports SyveRen.Databases

Namespace VeldalinCondition
	''' <summary>
	''' Checks a typed value against the rows of _Databases.DataTable_Comuni, using a column that is
	''' either set or inferred from the value's shape, with optional filters on CoCan and CoProvin.
	''' </summary>
	Public Class ICondition_Comuni
		Implements Infragistics.Win.ICondition

		Private _estinti As Generico.typeTriState = Generico.typeTriState.Default
		Private _statiEsteri As Generico.typeTriState = Generico.typeTriState.Default
		''' <summary>
		''' When True, empty input fails; when False, an empty value is looked up like any other
		''' value.
		''' </summary>
		Private _obbligatorio As Boolean = False

		Public Property Estinti() As Generico.typeTriState
			Get
				Return Me._estinti
			End Get
			Set(ByVal value As Generico.typeTriState)
				Me._estinti = value
			End Set
		End Property

		Public Property StatiEsteri() As Generico.typeTriState
			Get
				Return Me._statiEsteri
			End Get
			Set(ByVal value As Generico.typeTriState)
				Me._statiEsteri = value
			End Set
		End Property

		Public Property Obbligatorio() As Boolean
			Get
				Return Me._obbligatorio
			End Get
			Set(ByVal value As Boolean)
				Me._obbligatorio = value
			End Set
		End Property

		Enum TypeCondition
			[Default]
			CodiceCatastale
			CAP
			Descrizione
			Provincia
		End Enum

		''' <summary>
		''' With Default, Matches picks the column from the pattern of the value itself.
		''' </summary>
		Private _tipo As TypeCondition = TypeCondition.Default

		Public Property Tipo() As TypeCondition
			Get
				Return Me._tipo
			End Get
			Set(ByVal value As TypeCondition)
				Me._tipo = value
			End Set
		End Property

		Public Event PropertyChanged As System.EventHandler Implements Infragistics.Win.ICondition.PropertyChanged

		Public Function Matches(ByVal value As Object, ByVal contextProvider As IConditionContextProvider) As Boolean Implements Infragistics.Win.ICondition.Matches
			' The value is trimmed, uppercased and escaped here because it is embedded directly in
			' the Select filter.
			value = _Databases.SqlInjection(Assegna(value, "").Trim.ToUpper)
			If _obbligatorio AndAlso value = "" Then Return False
			Dim condWhere As String
			Dim Tipo As TypeCondition = _tipo
			'valutazione tipo condizione automatica
			If _tipo = TypeCondition.[Default] Then
				' For example, "h501" becomes "H501" and matches letter-plus-three-digits, so it
				' goes to coCatCas; "00184" goes to CAP; "RM" goes to Provincia; anything else
				' goes to the description.
				If Regex.IsMatch(value, "^[A-Z]\d{3}$") Then
					Tipo = TypeCondition.CodiceCatastale
				ElseIf Regex.IsMatch(value, "^\d{5}$") Then
					Tipo = TypeCondition.CAP
				ElseIf Regex.IsMatch(value, "^[A-Z]{2}$") Then
					Tipo = TypeCondition.Provincia
				Else
					Tipo = TypeCondition.Descrizione
				End If
			End If

			' The operator and quoted value are built first, and the column name is prefixed to
			' them below.
			condWhere = " = '" & value & "'"
			Select Case Tipo
				Case TypeCondition.CodiceCatastale : condWhere = "coCatCas" & condWhere
				Case TypeCondition.CAP : condWhere = "coCAP" & condWhere
				Case TypeCondition.Descrizione : condWhere = "coDescri" & condWhere
				Case TypeCondition.Provincia : condWhere = "coProvin" & condWhere
			End Select
			' True keeps rows with CoCan 1 and False keeps rows with CoCan 0; rows where CoCan is
			' null pass in both cases.
			Select Case Estinti
				Case Generico.typeTriState.Default          'niente da fare
				Case Generico.typeTriState.True : condWhere = condWhere & " AND (CoCan IS NULL Or CoCan = 1)"
				Case Generico.typeTriState.False : condWhere = condWhere & " AND (CoCan IS NULL Or CoCan = 0)"
			End Select
			' Only False adds a filter, dropping rows with an empty CoProvin; True behaves the
			' same as Default.
			Select Case StatiEsteri
				Case Generico.typeTriState.Default          'niente da fare
				Case Generico.typeTriState.True             'niente da fare
				Case Generico.typeTriState.False : condWhere = condWhere & " AND (CoProvin <> '')"
			End Select
			' The value matches when at least one row satisfies the combined filter.
			Return _Databases.DataTable_Comuni.Select(condWhere).Length > 0
		End Function

		''' <summary>
		''' The clone copies all four settings.
		''' </summary>
		Public Function Clone() As Object Implements ICloneable.Clone
			Dim cln As New ICondition_Comuni
			cln.Estinti = Me._estinti
			cln.StatiEsteri = Me._statiEsteri
			cln.Obbligatorio = Me._obbligatorio
			cln.Tipo = Me._tipo
			Return cln
		End Function
	End Class
End Namespace
