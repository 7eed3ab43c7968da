Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.Windows.Forms
Imports SyveRen.Stampe

Public Class ExcelStampeMailTests
    ''' <summary>
    ''' Each call returns a new empty folder named with a GUID, so tests never share files.
    ''' </summary>
    Private Shared Function TempDir() As String
        Dim d = Path.Combine(Path.GetTempPath(), "syveren_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>
    ''' Cliente sits at index 0 and Anno at index 1, which the positional writers rely on.
    ''' </summary>
    Private Shared Function Report() As ReportDocument
        Dim r As New ReportDocument
        r.ParameterFields.Add(New ParameterField With {.Name = "Cliente"})
        r.ParameterFields.Add(New ParameterField With {.Name = "Anno"})
        Return r
    End Function

    <Fact>
    Public Sub ApriMail_EscapesSubjectAndBody()
        ' Space, ampersand, question mark and hash become %20, %26, %3F and %23, and ApriMail
        ' writes the encoded text back into Oggetto and Testo.
        Dim m As New Mail With {.Oggetto = "Fattura 12 & 13?", .Testo = "Vedi #2"}
        m.Destinatari.Add("mario@example.it")
        ' This Mono cannot hand the link to a mail program, so the call may fail after encoding.
        Try
            m.ApriMail()
        Catch ex As Exception
        End Try
        Assert.Equal("Fattura%2012%20%26%2013%3F", m.Oggetto)
        Assert.Equal("Vedi%20%232", m.Testo)
    End Sub

    <Fact>
    Public Sub SalvaExcel_SavesWorkbookThatReadsBack()
        Dim wb As New Infragistics.Documents.Excel.Workbook
        Dim ws = wb.Worksheets.Add("Fatture")
        ws.Rows(0).Cells(0).Value = "Totale"
        ws.Rows(0).Cells(1).Value = 1234.5
        ws.Rows(0).Cells(1).CellFormat.FormatString = SyveRen.Excel.FormatExcel_Importi
        ' The folder is given without a trailing separator: the file must land inside it.
        Dim dir = Path.Combine(TempDir(), "export")

        ' The export folder does not exist yet, so GetFiles below works only if SalvaExcel creates
        ' it. The saved name starts with the given name and an underscore.
        Assert.True(SyveRen.Excel.SalvaExcel(wb, dir, "fatture", False))

        Dim saved = Directory.GetFiles(dir, "fatture_*.xls").Single()
        Using fs = File.OpenRead(saved)
            Dim book As New NPOI.HSSF.UserModel.HSSFWorkbook(fs)
            Dim row = book.GetSheet("Fatture").GetRow(0)
            Assert.Equal("Totale", row.GetCell(0).StringCellValue)
            Assert.Equal(1234.5, row.GetCell(1).NumericCellValue)
            ' The number format must come back unchanged through NPOI's HSSF reader.
            Assert.Equal(SyveRen.Excel.FormatExcel_Importi, row.GetCell(1).CellStyle.GetDataFormatString())
        End Using
    End Sub

    <Fact>
    Public Sub TrovaLetteraColonna_MapsIndexToLetters()
        ' Columns are numbered from 1 in bijective base 26: 27 = 1×26+1 gives AA, and 702 =
        ' 26×26+26 gives ZZ. With True, 51 gives AZ (2×26), one column past the AY that 51 alone
        ' would give.
        Assert.Equal("A", SyveRen.Excel.TrovaLetteraColonna(1))
        Assert.Equal("Z", SyveRen.Excel.TrovaLetteraColonna(26))
        Assert.Equal("AA", SyveRen.Excel.TrovaLetteraColonna(27))
        Assert.Equal("AZ", SyveRen.Excel.TrovaLetteraColonna(51, True))
        Assert.Equal("ZZ", SyveRen.Excel.TrovaLetteraColonna(702))
    End Sub

    <Fact>
    Public Sub Report_ParametersByNameAndIndex_ExportToPdfAndWord()
        Dim r = Report()
        ' Anno is set by name, then the list fills fields by position, so its single value lands
        ' in Cliente.
        ScriviParametro(r, "Anno", 2023)
        ScriviParametri(r, New ArrayList From {"Rossi"})
        Dim dir = TempDir()
        Dim pdf As New FileInfo(Path.Combine(dir, "r.pdf")), doc As New FileInfo(Path.Combine(dir, "r.doc"))

        Assert.True(AvviaStampaPDF(r, pdf))
        Assert.True(AvviaStampaWord(r, doc))

        ' The export holds the format name and then each field as Name=value, in field order.
        Assert.Equal({"PortableDocFormat", "Cliente=Rossi", "Anno=2023"}, File.ReadAllLines(pdf.FullName))
        Assert.Equal("WordForWindows", File.ReadAllLines(doc.FullName)(0))
    End Sub

    <Fact>
    Public Sub Viewer_ParametersByNameAndIndex()
        Dim v As New CrystalReportViewer
        v.ParameterFieldInfo.Add(New ParameterField With {.Name = "Cliente"})
        v.ParameterFieldInfo.Add(New ParameterField With {.Name = "Anno"})

        ' The positional list overwrites Cliente. Each field ends with a single current value, and
        ' 2024 comes back as a string.
        ScriviParametro(v, "Cliente", "Rossi")
        ScriviParametri(v, New ArrayList From {"Bianchi", 2024})

        Dim valore = Function(i As Integer) DirectCast(v.ParameterFieldInfo(i).CurrentValues.Single(), ParameterDiscreteValue).Value
        Assert.Equal("Bianchi", valore(0))
        Assert.Equal("2024", valore(1))
    End Sub

    <Fact>
    Public Sub LoadImage_StoresJpegAndSizesObjectWithinLimits()
        Dim t As New DataTable
        t.Columns.Add("Logo", GetType(Byte()))
        Dim dr = t.Rows.Add()
        Dim bmp As New Bitmap(300, 150)
        bmp.SetResolution(96, 96)
        Dim file = Path.Combine(TempDir(), "logo.png")
        bmp.Save(file, Imaging.ImageFormat.Png)
        Dim obj As New ReportObject With {.Name = "Logo"}

        ' 300 px at 96 dpi is 4516 units wide; a 4 cm box (2276) shrinks it keeping the ratio.
        LoadImage(dr, "Logo", file, obj, New typeSize With {.unit = typeUnit.cm, .width = 4, .height = 4})

        Dim bytes = DirectCast(dr("Logo"), Byte())
        ' The stored bytes begin with FF D8, the JPEG start marker, although the source file was a
        ' PNG.
        Assert.Equal({&HFF, &HD8}, bytes.Take(2).Select(Function(b) CInt(b)))
        Assert.Equal(2276, obj.Width)
        ' The height keeps the 2:1 ratio of 300×150: 2276 / 2 = 1138.
        Assert.Equal(1138, obj.Height)

        ' A file that does not exist leaves the column DBNull instead of throwing.
        LoadImage(dr, "Logo", Path.Combine(TempDir(), "missing.png"))
        Assert.True(dr.IsNull("Logo"))
    End Sub

    <Fact>
    Public Sub Section_HeightFindObjectAndConvertUnit()
        Dim s As New Section
        s.ReportObjects.Add(New ReportObject With {.Name = "Totale", .Top = 0, .Height = 500})

        ' 2 cm is 2 / 2.54 × 1445.26 = 1138 units, using the inch factor checked below.
        ModifySectionHeight(s, New typeSize With {.unit = typeUnit.cm, .height = 2})
        Assert.Equal(1138, s.Height)
        ' 495 would cut the object off: raised by 10 until the section accepts it.
        ModifySectionHeight(s, 495)
        ' The object ends at Top + Height = 500, so 495 is short and one step of 10 gives 505.
        Assert.Equal(505, s.Height)

        Assert.Same(s.ReportObjects(0), FindObject(s, "Totale"))
        Assert.Null(FindObject(s, "Nessuno"))

        Assert.Equal(1445.26, CDbl(ConvertUnit(typeUnit.inch, typeUnit.pntCR, 1)), 6)
        Assert.Equal(1.0, CDbl(ConvertUnit(typeUnit.cm, typeUnit.inch, 2.54)), 6)
        ' 1445.26 / 25.4 = 56.9 units per mm, and 569 / 56.9 = 10.
        Assert.Equal(10.0, CDbl(ConvertUnit(typeUnit.pntCR, typeUnit.mm, 569)), 6)
    End Sub

    <Fact>
    Public Sub HideTabs_ShrinksTheViewerPageTabs()
        Using f As New Form With {.Width = 400, .Height = 300}
            Dim v As New CrystalReportViewer With {.Dock = DockStyle.Fill}
            f.Controls.Add(v)

            Assert.True(HideTabs(v.Controls))

            Dim tc = v.Controls.OfType(Of PageView)().Single().Controls.OfType(Of TabControl)().Single()
            ' The tab control ends up with tabs one pixel high, button appearance, and a width 8
            ' pixels more than its parent.
            Assert.Equal(1, tc.ItemSize.Height)
            Assert.Equal(TabAppearance.Buttons, tc.Appearance)
            Assert.Equal(tc.Parent.Width + 8, tc.Width)
            Assert.False(HideTabs(f.Controls))
        End Using
    End Sub
End Class
