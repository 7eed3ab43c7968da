' Stand-in for the Crystal Reports engine: a report keeps its parameter values and sections, and its
' export writes the named file with the export format and the parameter values.
Imports CrystalDecisions.Shared

Namespace CrystalDecisions.CrystalReports.Engine

    Public Class ReportObject
        Public Property Name As String
        Public Property Left As Integer
        Public Property Top As Integer
        Public Property Width As Integer
        Public Property Height As Integer
    End Class

    Public Class ReportObjects
        Inherits List(Of ReportObject)

        ''' <summary>A name not in the section raises, as the runtime does.</summary>
        Default Public Overloads ReadOnly Property Item(name As String) As ReportObject
            Get
                For Each o In Me
                    If String.Equals(o.Name, name, StringComparison.OrdinalIgnoreCase) Then Return o
                Next
                Throw New ArgumentException("No report object named '" & name & "'.")
            End Get
        End Property
    End Class

    Public Class Section
        Private _height As Integer

        Public Property Name As String
        Public ReadOnly Property ReportObjects As New ReportObjects

        ''' <summary>A height that would cut off one of the section's objects is rejected.</summary>
        Public Property Height As Integer
            Get
                Return _height
            End Get
            Set(value As Integer)
                For Each o In ReportObjects
                    If value < o.Top + o.Height Then Throw New ArgumentOutOfRangeException("Height", value, "The section is lower than its object '" & o.Name & "'.")
                Next
                _height = value
            End Set
        End Property
    End Class

    Public Class ReportDocument
        Public ReadOnly Property ParameterFields As New ParameterFields

        Public Sub SetParameterValue(name As String, val As Object)
            SetValue(ParameterFields(name), val)
        End Sub

        Public Sub SetParameterValue(index As Integer, val As Object)
            SetValue(ParameterFields(index), val)
        End Sub

        Private Shared Sub SetValue(field As ParameterField, val As Object)
            Dim v As New ParameterValues
            v.Add(New ParameterDiscreteValue With {.Value = val})
            field.CurrentValues = v
        End Sub

        ''' <summary>Writes the file: the format on the first line, then one "name=value" line per parameter.</summary>
        Public Sub ExportToDisk(formatType As ExportFormatType, fileName As String)
            Dim lines As New List(Of String) From {formatType.ToString()}
            For Each f In ParameterFields
                lines.Add(f.Name & "=" & String.Join(",", f.CurrentValues))
            Next
            IO.File.WriteAllLines(fileName, lines)
        End Sub
    End Class

End Namespace
