' Helpers for preparing and showing Crystal Reports: they convert lengths between centimetres,
' millimetres, inches and report units, resize report sections and image objects, store images as
' JPEG bytes in DataRow fields, set report parameters, export to PDF or Word, and restyle the
' viewer's tab strip. Each overload that takes a typeSize converts its values to pntCR units
' through ConvertUnit and then calls the matching integer overload. The LoadImage overloads that
' take a file path read a Bitmap and pass it on to the Bitmap overload, which does the actual
' storing and sizing. The module keeps no mutable state; only the two constants are shared.
Imports System
Imports System.IO
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Management


Imports SyveRen.Numeri._Numeri

Imports CrystalDecisions
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.Windows.Forms


Namespace Stampe
    Public Module _Stampe
        ''' <summary>
        ''' A width and height whose meaning depends on unit; they are converted to pntCR units
        ''' before use.
        ''' </summary>
        Public Structure typeSize
            Public unit As typeUnit
            Public width As Integer
            Public height As Integer
        End Structure

        Public Enum typeUnit
            cm = 0
            mm = 1
            inch = 2
            pntCR = 3
        End Enum

        ''' <summary>
        ''' Millimetres per inch.
        ''' </summary>
        Public Const MM_INCH As Double = 25.4
        ''' <summary>
        ''' pntCR units per millimetre, the factor ConvertUnit uses for every conversion to or from
        ''' pntCR.
        ''' </summary>
        Public Const PNTCR_MM As Double = 56.9

        Public Sub ModifySectionHeight(ByVal section As CrystalDecisions.CrystalReports.Engine.Section, ByVal dimension As typeSize)
            ' Example: a height of 2 cm becomes 2 * 10 * 56.9 = 1138 pntCR units before it is
            ' applied to the section.
            ModifySectionHeight(section, CInt(ConvertUnit(dimension.unit, typeUnit.pntCR, dimension.height)))
        End Sub

        ''' <summary>
        ''' Each height the section rejects is raised by 10 units and tried again until one is
        ''' accepted; after 3200 refusals (32000 units, over 56 cm) the section's own error is
        ''' thrown. Zero or negative heights leave the section unchanged.
        ''' </summary>
        Public Sub ModifySectionHeight(ByRef section As CrystalDecisions.CrystalReports.Engine.Section, ByVal height As Integer)
            ' Leaves i counting the refusals, so the throw happens on the 3200th failed attempt.
            If height > 0 Then
                Dim result As Boolean = False
                Dim i As Integer = 0

                While Not result
                    Try
                        section.Height = height
                        result = True
                    Catch ex As Exception
                        height += 10
                        i += 1
                        result = False
                        ' Throw with no argument rethrows the section's last exception with its
                        ' stack trace.
                        If i = 3200 Then Throw
                    End Try
                End While
            End If


        End Sub

        Public Sub LoadImage(ByRef dr As DataRow, ByVal fieldName As String, ByVal imagePath As String)
            LoadImage(dr, fieldName, imagePath, Nothing, -1, -1)
        End Sub

        Public Sub LoadImage(ByRef dr As DataRow, ByVal fieldName As String, ByVal img As Bitmap)
            LoadImage(dr, fieldName, img, Nothing, -1, -1)
        End Sub

        Public Sub LoadImage(ByRef dr As DataRow, ByVal fieldName As String, ByVal imagePath As String, ByRef crObject As CrystalDecisions.CrystalReports.Engine.ReportObject)
            LoadImage(dr, fieldName, imagePath, crObject, -1, -1)
        End Sub

        Public Sub LoadImage(ByRef dr As DataRow, ByVal fieldName As String, ByVal img As Bitmap, ByRef crObject As CrystalDecisions.CrystalReports.Engine.ReportObject)
            LoadImage(dr, fieldName, img, crObject, -1, -1)
        End Sub

        ''' <summary>
        ''' Both dimensions are truncated to Integer by CInt after conversion, so they become the
        ''' maxWidth/maxHeight limits of the integer overload.
        ''' </summary>
        Public Sub LoadImage(ByRef dr As DataRow, ByVal fieldName As String, ByVal imagePath As String, ByRef crObject As CrystalDecisions.CrystalReports.Engine.ReportObject, ByVal dimension As typeSize)
            Dim width, height As Integer

            width = CInt(ConvertUnit(dimension.unit, typeUnit.pntCR, dimension.width))
            height = CInt(ConvertUnit(dimension.unit, typeUnit.pntCR, dimension.height))
            LoadImage(dr, fieldName, imagePath, crObject, width, height)
        End Sub

        Public Sub LoadImage(ByRef dr As DataRow, ByVal fieldName As String, ByVal img As Bitmap, ByRef crObject As CrystalDecisions.CrystalReports.Engine.ReportObject, ByVal dimension As typeSize)
            Dim width, height As Integer

            width = CInt(ConvertUnit(dimension.unit, typeUnit.pntCR, dimension.width))
            height = CInt(ConvertUnit(dimension.unit, typeUnit.pntCR, dimension.height))
            LoadImage(dr, fieldName, img, crObject, width, height)
        End Sub

        Public Sub LoadImage(ByRef dr As DataRow, ByVal fieldName As String, ByVal imagePath As String, ByRef crObject As CrystalDecisions.CrystalReports.Engine.ReportObject, ByVal maxWidth As Integer, ByVal maxHeight As Integer)
            ' When the file is missing, the field is set to Nothing and crObject keeps its current
            ' size.
            If File.Exists(imagePath) Then
                Dim newImg As Bitmap
                Dim sr As New StreamReader(imagePath)

                Try
                    ' The Bitmap reads from the open stream, so it must be used and disposed
                    ' before sr is closed; the Finally still closes the stream if loading or
                    ' storing throws.
                    newImg = New Bitmap(sr.BaseStream)
                    LoadImage(dr, fieldName, newImg, crObject, maxWidth, maxHeight)
                    ' Dispose is skipped if the inner call throws, because it is outside the
                    ' Finally.
                    newImg.Dispose()
                Finally
                    sr.Close()
                End Try
            Else
                dr(fieldName) = Nothing
            End If


        End Sub

        ''' <summary>
        ''' The image is stored as JPEG bytes whatever its source format. When crObject is given, it
        ''' is sized to the image's physical size, scaled down proportionally if that exceeds a
        ''' positive limit.
        ''' </summary>
        Public Sub LoadImage(ByRef dr As DataRow, ByVal fieldName As String, ByVal img As Bitmap, ByRef crObject As CrystalDecisions.CrystalReports.Engine.ReportObject, ByVal maxWidth As Integer, ByVal maxHeight As Integer)
            If Not IsNothing(img) Then
                Dim ms As New MemoryStream

                ' Re-encodes the pixels as JPEG, so the bytes written to the field differ from the
                ' source file.
                img.Save(ms, Imaging.ImageFormat.Jpeg)
                dr(fieldName) = ms.ToArray()
                If Not IsNothing(crObject) Then
                    Dim width, height As Integer
                    ' Pixels divided by DPI give inches, then millimetres, then pntCR units.
                    ' Example: 400 px at 96 DPI is 4.1667 in = 105.83 mm = about 6022 units.
                    width = CInt(Round(img.Width / img.HorizontalResolution * MM_INCH * PNTCR_MM, 0))
                    height = CInt(Round(img.Height / img.VerticalResolution * MM_INCH * PNTCR_MM, 0))
                    ' A limit of zero or below means no limit. The height keeps the pixel aspect
                    ' ratio: a 400x300 px image capped at width 3000 gets height 0.75 * 3000 =
                    ' 2250.
                    If maxWidth > 0 AndAlso width > maxWidth Then
                        width = maxWidth
                        height = CInt(Round((img.Height / img.Width) * width, 2))
                    End If
                    ' This runs after the width cap, so a too-tall result shrinks the width again
                    ' and both limits hold at the end.
                    If maxHeight > 0 AndAlso height > maxHeight Then
                        height = maxHeight
                        width = CInt(Round((img.Width / img.Height) * height, 2))
                    End If
                    crObject.Width = width
                    crObject.Height = height
                End If
                ms.Close()
            Else
                dr(fieldName) = Nothing
            End If
        End Sub

        Public Sub ScriviParametro(ByRef crReport As ReportDocument, ByVal ParamName As String, ByVal Value As Object)
            crReport.SetParameterValue(ParamName, Value)
        End Sub

        Public Sub ScriviParametro(ByRef crReport As ReportDocument, ByVal index As Integer, ByVal Value As Object)
            crReport.SetParameterValue(index, Value)
        End Sub

        ''' <summary>
        ''' Parameters are assigned by position: the first list item goes to index 0, the next to 1,
        ''' and so on. The list therefore has to follow the report's parameter order.
        ''' </summary>
        Public Sub ScriviParametri(ByRef crReport As ReportDocument, ByVal myArrayList As ArrayList)
            Dim i As Integer = 0
            Dim value As Object
            For Each value In myArrayList
                ScriviParametro(crReport, i, value)
                i += 1
            Next
        End Sub

        ''' <summary>
        ''' Replaces the parameter's current values with this single discrete value, dropping any
        ''' earlier values. paramFields.Item throws if no parameter has this name.
        ''' </summary>
        Public Sub ScriviParametro(ByRef viewer As CrystalReportViewer, ByVal paramName As String, ByVal value As String)
            Dim paramValue As CrystalDecisions.Shared.ParameterValues
            Dim paramDValue As CrystalDecisions.Shared.ParameterDiscreteValue
            Dim paramField As CrystalDecisions.Shared.ParameterField
            Dim paramFields As CrystalDecisions.Shared.ParameterFields

            paramFields = viewer.ParameterFieldInfo
            paramValue = New CrystalDecisions.Shared.ParameterValues()
            paramDValue = New CrystalDecisions.Shared.ParameterDiscreteValue()
            paramDValue.Value = value
            paramValue.Add(paramDValue)
            paramField = paramFields.Item(paramName)
            paramField.CurrentValues = paramValue
        End Sub

        Public Sub ScriviParametro(ByRef viewer As CrystalReportViewer, ByVal index As Integer, ByVal value As String)
            Dim paramValue As CrystalDecisions.Shared.ParameterValues
            Dim paramDValue As CrystalDecisions.Shared.ParameterDiscreteValue
            Dim paramField As CrystalDecisions.Shared.ParameterField
            Dim paramFields As CrystalDecisions.Shared.ParameterFields

            paramFields = viewer.ParameterFieldInfo
            paramValue = New CrystalDecisions.Shared.ParameterValues()
            paramDValue = New CrystalDecisions.Shared.ParameterDiscreteValue()
            paramDValue.Value = value
            paramValue.Add(paramDValue)
            paramField = paramFields.Item(index)
            paramField.CurrentValues = paramValue
        End Sub

        ''' <summary>
        ''' Each item is turned into a string with CStr before it is assigned by position, so a
        ''' Nothing item is passed as an empty string.
        ''' </summary>
        Public Sub ScriviParametri(ByRef viewer As CrystalReportViewer, ByVal myArrayList As ArrayList)
            Dim i As Integer = 0
            Dim value As Object
            For Each value In myArrayList
                ScriviParametro(viewer, i, CStr(value))
                i += 1
            Next
        End Sub

        ''' <summary>
        ''' Returns Nothing instead of throwing when the lookup by name fails, so callers must check
        ''' the result before using it.
        ''' </summary>
        Public Function FindObject(ByVal section As CrystalDecisions.CrystalReports.Engine.Section, ByVal nomeCampo As String) As CrystalDecisions.CrystalReports.Engine.ReportObject
            Dim result As CrystalDecisions.CrystalReports.Engine.ReportObject

            Try
                result = section.ReportObjects(nomeCampo)
            Catch ex As Exception
                result = Nothing
            End Try
            Return result
        End Function

        ''' <summary>
        ''' The result is a Double boxed as Object, and callers apply CInt to it. Pairs that no Case
        ''' matches fall through to Return Nothing. An unknown resultType throws
        ''' InvalidCastException.
        ''' </summary>
        Public Function ConvertUnit(ByVal originalType As typeUnit, ByVal resultType As typeUnit, ByVal value As Double) As Object
            Select Case resultType
                Case typeUnit.cm
                    Select Case originalType
                        Case typeUnit.cm : Return value
                        Case typeUnit.mm : Return value / 10
                        ' Example: 2 inches gives (2 / 10) * 25.4 = 5.08 cm.
                        Case typeUnit.inch : Return (value / 10) * MM_INCH
                        Case typeUnit.pntCR : Return (value / PNTCR_MM) / 10
                    End Select

                Case typeUnit.mm
                    Select Case originalType
                        Case typeUnit.cm : Return value * 10
                        Case typeUnit.mm : Return value
                        Case typeUnit.inch : Return value * MM_INCH
                        Case typeUnit.pntCR : Return value / PNTCR_MM
                        Case Else : Return value * PNTCR_MM
                    End Select

                Case typeUnit.inch
                    Select Case originalType
                        Case typeUnit.cm : Return value * 10 / MM_INCH
                        Case typeUnit.mm : Return value / MM_INCH
                        Case typeUnit.inch : Return value
                        Case typeUnit.pntCR : Return value / MM_INCH / PNTCR_MM
                        Case Else : Return value * MM_INCH * PNTCR_MM
                    End Select

                Case typeUnit.pntCR
                    Select Case originalType
                        ' Example: 1.5 cm gives 1.5 * 10 * 56.9 = 853.5 units.
                        Case typeUnit.cm : Return value * 10 * PNTCR_MM
                        Case typeUnit.mm : Return value * PNTCR_MM
                        Case typeUnit.inch : Return value * MM_INCH * PNTCR_MM
                        Case typeUnit.pntCR : Return value
                    End Select

                Case Else
                    Throw New InvalidCastException()
            End Select
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns True whenever the export completes; any export error propagates to the caller
        ''' instead of producing False.
        ''' </summary>
        Public Function AvviaStampaPDF(ByVal cr As ReportDocument, ByVal xFile As FileInfo) As Boolean
            cr.ExportToDisk(ExportFormatType.PortableDocFormat, xFile.FullName)
            Return True
        End Function

        Public Function AvviaStampaWord(ByVal cr As ReportDocument, ByVal xFile As FileInfo) As Boolean
            cr.ExportToDisk(ExportFormatType.WordForWindows, xFile.FullName)
            Return True
        End Function

        ''' <summary>
        ''' Hides the tab headers of the report viewer's page view. It returns True when a
        ''' TabControl was found and restyled, and False otherwise.
        ''' </summary>
        Public Function HideTabs(ByVal controls As Control.ControlCollection) As Boolean
            Try
                Dim tc As TabControl
                Dim ctrl As Object
                Dim ctrlFiglio As Object

                tc = Nothing
                For Each ctrl In controls
                    ' Only controls whose exact type is PageView are searched. If several
                    ' TabControl children exist, the last one found is used.
                    If ctrl.GetType() Is GetType(CrystalDecisions.Windows.Forms.PageView) Then
                        For Each ctrlFiglio In ctrl.controls
                            If ctrlFiglio.GetType() Is GetType(TabControl) Then
                                tc = ctrlFiglio
                            End If
                        Next
                    End If
                Next

                ' Exit Try jumps past the Catch to the end of the function, which then returns the
                ' default False.
                If IsNothing(tc) Then Exit Try

                With tc
                    ' A fixed 0x1 item size collapses the tab headers so that only the page area
                    ' remains visible.
                    .ItemSize = New Size(0, 1)
                    .SizeMode = TabSizeMode.Fixed
                    .Dock = DockStyle.None
                    ' Undocking, shifting the control up-left and enlarging it past the parent
                    ' pushes its borders outside the visible area. The anchors keep it stretched
                    ' when the parent is resized.
                    .Left -= 4
                    .Top -= 5
                    .Width = .Parent.Width + 8
                    .Height = .Parent.Height + 9
                    .Anchor = AnchorStyles.Bottom Or AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                    .Appearance = TabAppearance.Buttons
                End With

                ' Only the first tab page is recoloured; TabPages(0) throws if there are no pages,
                ' and the Catch then returns False.
                With tc.TabPages(0)
                    .BackColor = Color.FromArgb(255, 148, 154, 173)
                End With
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Module
End Namespace
