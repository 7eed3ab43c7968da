''' <summary>
''' Keeps an ordered list of unique, trimmed, non-blank string keys paired with object values in two
''' parallel arrays, which callers can reach by key or by position. Every method that changes the
''' list resizes or shifts both arrays together, so slot i in m_Key always pairs with slot i in
''' m_Value. Count is read from m_Key alone, so m_Key must be resized before m_Value, whose new size
''' is then taken from Count. Lookups by key all go through Key, which the existence checks,
''' updates, removal and sorting reuse.
''' </summary>
Public Class SSCollection
	'Attributes:
	Protected m_Key() As String = Nothing
	Protected m_Value() As Object = Nothing
	Public Enum Direzione
		Crescente
		Decrescente
	End Enum
	'Constructor
	Public Sub New()
		Clear()
	End Sub
	'Properties:
	Public ReadOnly Property Versione() As Version
		Get
			Return My.Application.Info.Version
		End Get
	End Property
	'Methods:
	Public Function Add(ByVal sKey As String, ByVal oValue As Object, Optional ByVal index As Integer = -1) As Boolean
		sKey = sKey.Trim

		If sKey.Length = 0 Then
			Return False
		End If

		If KeyExists(sKey) Then
			Return False
		End If

		' After this resize Count already reports the new length, so the next line gives m_Value
		' the same size.
		Array.Resize(m_Key, Count() + 1)
		Array.Resize(m_Value, Count())

		' Example: keys a,b,c and Add("x", v, 1) grow the arrays to four, ShiftRight(1) moves c to
		' slot 3 and b to slot 2, and x lands in slot 1, giving a,x,b,c; an index outside the new
		' range appends instead.
		If Count() > 0 AndAlso index >= 0 AndAlso index < Count() Then
			ShiftRight(index)
		Else
			index = Count() - 1
		End If

		m_Key(index) = sKey
		m_Value(index) = oValue

		Return True
	End Function
	Public Function Clear() As Boolean
		m_Key = Nothing
		m_Value = Nothing
		Return True
	End Function
	Public Function Count() As Integer

		If IsNothing(m_Key) Then
			Return 0
		Else
			Return m_Key.Length
		End If

	End Function
	Public Function Key(ByVal sKey As String) As Integer
		sKey = sKey.Trim

		If Count() > 0 AndAlso sKey.Length > 0 Then
			' Array.IndexOf uses exact, case-sensitive string equality, and since keys are unique
			' at most one slot matches.
			Return Array.IndexOf(m_Key, sKey)
		Else
			Return -1
		End If

	End Function
	Public Function KeyAt(ByVal index As Integer) As String
		If Count() = 0 OrElse index < 0 OrElse index >= Count() Then
			' Add refuses blank keys, so an empty result marks an index outside the collection.
			Return String.Empty
		End If

		Return m_Key(index)
	End Function
	Public Function KeyExists(ByVal sKey As String) As Boolean
		If Key(sKey) = -1 Then
			Return False
		End If

		Return True
	End Function
	Public Function ModifyKey(ByVal sOld As String, ByVal sNew As String) As Boolean
		Dim index As Integer = Key(sOld)
		' As in Add, keys are stored trimmed and a blank key is refused.
		sNew = sNew.Trim

		If Count() > 0 AndAlso index >= 0 Then
			' Renaming a key to itself also returns False, because the new key is found as already
			' present.
			If sNew.Length > 0 AndAlso Key(sNew) < 0 Then
				m_Key(index) = sNew
				Return True
			End If
		End If

		Return False
	End Function
	Public Function ModifyKey(ByVal index As Integer, ByVal sNew As String) As Boolean
		sNew = sNew.Trim
		If Count() = 0 OrElse index < 0 OrElse index >= Count() OrElse sNew.Length = 0 OrElse Key(sNew) >= 0 Then
			Return False
		End If

		m_Key(index) = sNew
		Return True
	End Function
	Public Function ModifyValue(ByVal sKey As String, ByVal oNewValue As Object) As Boolean
		Dim index As Integer = Key(sKey)

		If index >= 0 Then
			m_Value(index) = oNewValue
			Return True
		End If

		Return False
	End Function
	Public Function ModifyValue(ByVal index As Integer, ByVal oNewValue As Object) As Boolean
		If Count() = 0 OrElse index < 0 OrElse index >= Count() Then
			Return False
		End If

		m_Value(index) = oNewValue
		Return True
	End Function
	Public Function Remove(ByVal sKey As String) As Boolean
		Dim index As Integer = Key(sKey)

		If index < 0 OrElse index >= Count() Then
			Return False
		End If

		Return RemoveAt(index)
	End Function
	Public Function RemoveAt(ByVal index As Integer) As Boolean

		If Count() = 0 OrElse index < 0 OrElse index >= Count() Then
			Return False
		End If

		ShiftLeft(index)

		Array.Resize(m_Key, Count() - 1)
		' Removing the only item leaves zero-length arrays rather than Nothing, and Count reports
		' 0 in both cases.
		Array.Resize(m_Value, Count())

		Return True
	End Function
	Public Function SortKey(Optional ByVal eDirezione As Direzione = Direzione.Crescente) As Boolean

		' An empty collection has nothing to sort (m_Key is Nothing).
		If Count() = 0 Then Return True
		Dim aKey() As String = CType(m_Key.Clone, String())
		Dim aValue(Count() - 1) As Object
		' Ordine alfabetico delle Key e dei relativi Values
		Array.Sort(aKey)

		If eDirezione = Direzione.Decrescente Then
			Array.Reverse(aKey)
		End If

		For iCount As Integer = 0 To Count() - 1
			' m_Key is still in its old order here, so Key finds each sorted key's former slot;
			' e.g. keys b,a with values 1,2 sort to a,b and take values 2,1.
			aValue(iCount) = m_Value(Key(aKey(iCount)))
		Next
		m_Key = CType(aKey.Clone, String())
		m_Value = CType(aValue.Clone, Object())

		Return True
	End Function
	Public Function Value(ByVal sKey As String) As Object
		Dim index As Integer = Key(sKey)

		If Count() > 0 AndAlso index >= 0 Then
			Return m_Value(index)
		Else
			' A stored Nothing and an absent key give the same result, and KeyExists tells them
			' apart.
			Return Nothing
		End If

	End Function
	Public Function ValueAt(ByVal index As Integer) As Object

		If Count() = 0 OrElse index < 0 OrElse index >= Count() Then
			Return Nothing
		Else
			Return m_Value(index)
		End If

	End Function
	'Private Methods:
	Private Sub ShiftLeft(ByVal iFrom As Integer, Optional ByVal iTo As Integer = -1)
		' With the default bound the loop stops at Count-2 because it reads slot iCount+1, so
		' removing the last item copies nothing.
		If iTo = -1 OrElse iTo >= Count() - 1 Then
			iTo = Count() - 2
		End If

		For iCount As Integer = iFrom To iTo
			m_Key(iCount) = m_Key(iCount + 1)
			m_Value(iCount) = m_Value(iCount + 1)
		Next
	End Sub
	Private Sub ShiftRight(ByVal iFrom As Integer, Optional ByVal iTo As Integer = -1)
		If iTo = -1 OrElse iTo >= Count() Then
			iTo = Count() - 1
		End If

		For iCount As Integer = iTo To iFrom + 1 Step -1
			m_Key(iCount) = m_Key(iCount - 1)
			m_Value(iCount) = m_Value(iCount - 1)
		Next
	End Sub
End Class
