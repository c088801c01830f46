' Stand-in for DevExpress XtraGrid exports: the visible columns (captions as headers) and the visible rows,
' in grid order, to xlsx/xls (NPOI), pdf (PDFsharp, fonts read from TTF files), html and delimited text.
Imports System.IO
Imports DevExpress.XtraGrid.Views.Grid
Imports NPOI.SS.UserModel
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts

Namespace Global.DevExpress.XtraGrid

    Partial Public Class GridControl

        ' Header captions and the rows' values (DBNull as Nothing, pictures left out).
        Private Function DatiExport(ByRef titoli As List(Of String)) As List(Of Object())
            Dim v = CType(MainView, GridView)
            v.CloseEditor()
            Dim cols = v.VisibleColumns()
            titoli = cols.Select(Function(c) c.GetCaption()).ToList
            Dim righe As New List(Of Object())
            For h = 0 To v.RowCount - 1
                Dim r = v.GetDataRow(h)
                righe.Add(cols.Select(Function(c) As Object
                                          ' A column whose FieldName is not in the table exports
                                          ' as empty cells: this stub has no unbound-column data,
                                          ' which DevExpress fills in for such columns through its
                                          ' unbound-column events.
                                          If Not r.Table.Columns.Contains(c.FieldName) Then Return Nothing
                                          Dim x = r(c.FieldName)
                                          Return If(IsDBNull(x) OrElse TypeOf x Is Byte(), Nothing, x)
                                      End Function).ToArray)
            Next
            Return righe
        End Function

        Private Shared Function Testo(x As Object) As String
            Return If(x Is Nothing, "", Convert.ToString(x))
        End Function

        Public Sub ExportToXlsx(filePath As String)
            ScriviFoglio(New NPOI.XSSF.UserModel.XSSFWorkbook, filePath)
        End Sub

        Public Sub ExportToXls(filePath As String)
            ScriviFoglio(New NPOI.HSSF.UserModel.HSSFWorkbook, filePath)
        End Sub

        ''' <summary>
        ''' Columns keep the sheet's default width, and cells get no number or date format. A
        ''' DateTime is written as its string text here, while the DevExpress xlsx export writes
        ''' dates as date values and carries over the grid's column widths.
        ''' </summary>
        Private Sub ScriviFoglio(wb As IWorkbook, filePath As String)
            Dim titoli As List(Of String) = Nothing
            Dim righe = DatiExport(titoli)
            Dim sh = wb.CreateSheet("Sheet")
            Dim bold = wb.CreateCellStyle()
            Dim f = wb.CreateFont()
            f.IsBold = True
            bold.SetFont(f)
            Dim hr = sh.CreateRow(0)
            For i = 0 To titoli.Count - 1
                Dim c = hr.CreateCell(i)
                c.SetCellValue(titoli(i))
                c.CellStyle = bold
            Next
            For n = 0 To righe.Count - 1
                Dim xr = sh.CreateRow(n + 1)
                For i = 0 To righe(n).Length - 1
                    Dim x = righe(n)(i)
                    If x Is Nothing Then Continue For
                    Dim c = xr.CreateCell(i)
                    If TypeOf x Is Boolean Then
                        c.SetCellValue(CBool(x))
                    ElseIf TypeOf x Is String OrElse TypeOf x Is DateTime OrElse TypeOf x Is Char Then
                        Dim s = Testo(x)
                        c.SetCellValue(If(s.Length > 32767, s.Substring(0, 32767), s))
                    ElseIf IsNumeric(x) Then
                        c.SetCellValue(Convert.ToDouble(x))
                    Else
                        c.SetCellValue(Testo(x))
                    End If
                Next
            Next
            Using fs As New FileStream(filePath, FileMode.Create, FileAccess.Write)
                wb.Write(fs)
            End Using
        End Sub

        Public Sub ExportToHtml(filePath As String)
            Dim titoli As List(Of String) = Nothing
            Dim righe = DatiExport(titoli)
            Dim enc = Function(x As Object) Net.WebUtility.HtmlEncode(Testo(x)).Replace(vbLf, "<br>")
            Dim sb As New Text.StringBuilder
            sb.AppendLine("<!DOCTYPE html><html><head><meta charset=""utf-8"">")
            sb.AppendLine("<style>table{border-collapse:collapse;font-family:sans-serif;font-size:10pt}th,td{border:1px solid #999;padding:2px 4px}th{background:#ddd}</style></head><body><table>")
            sb.AppendLine("<tr>" & String.Concat(titoli.Select(Function(t) "<th>" & enc(t) & "</th>")) & "</tr>")
            For Each r In righe
                sb.AppendLine("<tr>" & String.Concat(r.Select(Function(x) "<td>" & enc(x) & "</td>")) & "</tr>")
            Next
            sb.AppendLine("</table></body></html>")
            File.WriteAllText(filePath, sb.ToString, New Text.UTF8Encoding(False))
        End Sub

        ' Values holding the separator, quotes or line breaks are quoted.
        Public Sub ExportToText(filePath As String, separator As String)
            Dim titoli As List(Of String) = Nothing
            Dim righe = DatiExport(titoli)
            Dim q = Function(x As Object) As String
                        Dim s = Testo(x)
                        If s.Contains(separator) OrElse s.Contains("""") OrElse s.Contains(vbCr) OrElse s.Contains(vbLf) Then s = """" & s.Replace("""", """""") & """"
                        Return s
                    End Function
            Dim sb As New Text.StringBuilder
            sb.AppendLine(String.Join(separator, titoli.Select(q)))
            For Each r In righe
                sb.AppendLine(String.Join(separator, r.Select(q)))
            Next
            File.WriteAllText(filePath, sb.ToString, New Text.UTF8Encoding(True))
        End Sub

        ' A table on A4 pages (landscape when there are many columns), the header repeated on every page.
        Public Sub ExportToPdf(filePath As String)
            Dim titoli As List(Of String) = Nothing
            Dim righe = DatiExport(titoli)
            If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New FontFile
            Dim doc As New PdfSharp.Pdf.PdfDocument
            Dim fn As New XFont("Sans", 8), fb As New XFont("Sans", 8, XFontStyleEx.Bold)
            Dim cols = CType(MainView, GridView).VisibleColumns()
            Dim larghe = cols.Count > 6
            Const marg As Double = 30, alt As Double = 14
            Dim page As PdfSharp.Pdf.PdfPage = Nothing, g As XGraphics = Nothing, y As Double = 0, pesi As Double() = Nothing, lw As Double = 0
            Dim riga = Sub(valori As IList(Of Object), font As XFont, sfondo As Boolean)
                           If page Is Nothing OrElse y + alt > page.Height.Point - marg Then
                               If g IsNot Nothing Then g.Dispose()
                               page = doc.AddPage()
                               If larghe Then page.Orientation = PdfSharp.PageOrientation.Landscape
                               g = XGraphics.FromPdfPage(page)
                               lw = page.Width.Point - 2 * marg
                               Dim tot = Math.Max(1, cols.Sum(Function(c) Math.Max(20, c.Width)))
                               pesi = cols.Select(Function(c) lw * Math.Max(20, c.Width) / tot).ToArray
                               y = marg
                               If font IsNot fb Then
                                   Dim x0 = marg
                                   For i = 0 To titoli.Count - 1
                                       g.DrawRectangle(XPens.Gray, XBrushes.LightGray, x0, y, pesi(i), alt)
                                       g.DrawString(Taglia(g, titoli(i), fb, pesi(i) - 4), fb, XBrushes.Black, New XRect(x0 + 2, y, pesi(i) - 4, alt), XStringFormats.CenterLeft)
                                       x0 += pesi(i)
                                   Next
                                   y += alt
                               End If
                           End If
                           Dim x = marg
                           For i = 0 To valori.Count - 1
                               If sfondo Then g.DrawRectangle(XPens.Gray, XBrushes.LightGray, x, y, pesi(i), alt) Else g.DrawRectangle(XPens.Gray, x, y, pesi(i), alt)
                               g.DrawString(Taglia(g, Testo(valori(i)).Replace(vbCr, " ").Replace(vbLf, " "), font, pesi(i) - 4), font, XBrushes.Black, New XRect(x + 2, y, pesi(i) - 4, alt), XStringFormats.CenterLeft)
                               x += pesi(i)
                           Next
                           y += alt
                       End Sub
            riga(titoli.Cast(Of Object).ToList, fb, True)
            For Each r In righe
                riga(r, fn, False)
            Next
            If g IsNot Nothing Then g.Dispose()
            doc.Save(filePath)
        End Sub

        ' Cuts the text to the cell width.
        Private Shared Function Taglia(g As XGraphics, s As String, f As XFont, w As Double) As String
            If s.Length > 300 Then s = s.Substring(0, 300)
            If g.MeasureString(s, f).Width <= w Then Return s
            Do While s.Length > 0 AndAlso g.MeasureString(s & "...", f).Width > w
                s = s.Substring(0, s.Length - 1)
            Loop
            Return s & "..."
        End Function

        ' Every family maps to one sans-serif TTF: DejaVu Sans where installed (Linux), else Arial from the Windows fonts folder.
        Private Class FontFile
            Implements IFontResolver
            Public Function ResolveTypeface(familyName As String, bold As Boolean, italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
                Return New FontResolverInfo(If(bold, "B", "R"))
            End Function
            Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
                Dim b = faceName = "B"
                For Each p In {"/usr/share/fonts/truetype/dejavu/DejaVuSans" & If(b, "-Bold", "") & ".ttf",
                               Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Fonts), If(b, "arialbd.ttf", "arial.ttf"))}
                    If File.Exists(p) Then Return File.ReadAllBytes(p)
                Next
                Throw New FileNotFoundException("No TrueType font found for the PDF export")
            End Function
        End Class
    End Class

End Namespace
