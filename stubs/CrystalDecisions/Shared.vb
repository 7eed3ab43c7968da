' Stand-in for the Crystal Reports runtime: only the members SyveRen calls. Parameter fields keep
' the values they are given.
Namespace CrystalDecisions.Shared

    Public Enum ExportFormatType
        WordForWindows = 3
        PortableDocFormat = 5
    End Enum

    Public MustInherit Class ParameterValue
    End Class

    Public Class ParameterDiscreteValue
        Inherits ParameterValue
        Public Property Value As Object

        Public Overrides Function ToString() As String
            Return If(Value Is Nothing, "", Value.ToString())
        End Function
    End Class

    Public Class ParameterValues
        Inherits List(Of ParameterValue)
    End Class

    Public Class ParameterField
        Public Property Name As String
        Public Property CurrentValues As New ParameterValues
    End Class

    Public Class ParameterFields
        Inherits List(Of ParameterField)

        ''' <summary>A name the report does not declare raises, as the runtime does.</summary>
        Default Public Overloads ReadOnly Property Item(name As String) As ParameterField
            Get
                For Each f In Me
                    If String.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase) Then Return f
                Next
                Throw New ArgumentException("No parameter field named '" & name & "'.")
            End Get
        End Property
    End Class

End Namespace
