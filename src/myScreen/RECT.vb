' Holds a rectangle as four Integer edge coordinates: left, top, right and bottom.
Namespace myScreen
    Public Structure RECT
        Public left As Integer
        Public top As Integer
        Public right As Integer
        Public bottom As Integer
    End Structure
End Namespace
