' Stand-in for the report engine's PDF export: writes a Document's pages with PDFsharp, every font
' resolved to IPA Gothic so that Japanese text is embedded (and extracts as text).
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Namespace DataDynamics.ActiveReports.Export.Pdf

    Public Class PdfExport

        Private Class IpaFontResolver
            Implements IFontResolver
            Private Const FontFile As String = "/usr/share/fonts/opentype/ipafont-gothic/ipag.ttf"
            Private Shared mbytFont As Byte()

            Public Function ResolveTypeface(ByVal familyName As String, ByVal bold As Boolean, ByVal italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
                Return New FontResolverInfo("IPAGothic", bold, italic)
            End Function

            Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
                If mbytFont Is Nothing Then mbytFont = System.IO.File.ReadAllBytes(FontFile)
                Return mbytFont
            End Function
        End Class

        ''' <summary>Writes every page of <paramref name="document"/> to <paramref name="filePath"/>.</summary>
        Public Sub Export(ByVal document As DataDynamics.ActiveReports.Document, ByVal filePath As String)
            If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New IpaFontResolver
            Dim opt As New XPdfFontOptions(PdfFontEncoding.Unicode)
            Using pdf As New PdfDocument
                Dim lst As New List(Of PdfPage)
                For Each pg In document.Pages
                    Dim pp = pdf.AddPage()
                    pp.Width = XUnit.FromInch(ActiveReport.PageWidth)
                    pp.Height = XUnit.FromInch(ActiveReport.PageHeight)
                    lst.Add(pp)
                    Using gfx = XGraphics.FromPdfPage(pp)
                        For Each it In pg.Items
                            Dim r As New XRect(it.Rect.X * 72, it.Rect.Y * 72, it.Rect.Width * 72, it.Rect.Height * 72)
                            If it.Back.A <> 0 Then gfx.DrawRectangle(New XSolidBrush(XColor.FromArgb(it.Back.ToArgb)), r)
                            If it.Font Is Nothing AndAlso it.LineWeight > 0 Then
                                gfx.DrawLine(New XPen(XColors.Black, it.LineWeight), r.Left, r.Top, r.Right, r.Bottom)
                            ElseIf it.Font IsNot Nothing AndAlso it.Text <> "" Then
                                ' Only bold carries over, so italic, underline and strikeout text
                                ' is written regular, whereas ActiveReports' PDF export keeps the
                                ' font's style.
                                Dim f As New XFont(it.Font.Name, it.Font.SizeInPoints, If(it.Font.Bold, XFontStyleEx.Bold, XFontStyleEx.Regular), opt)
                                Dim sf As New XStringFormat With {.Alignment = CType(it.Align, XStringAlignment), .LineAlignment = XLineAlignment.Center}
                                gfx.DrawString(it.Text, f, XBrushes.Black, r, sf)
                            End If
                        Next
                    End Using
                Next
                ' Bookmarks become the outline, one level per "\"-separated part.
                Dim dic As New Dictionary(Of String, PdfOutline)
                For Each bm In document.mlstBookmark
                    Dim col = pdf.Outlines
                    Dim strPath = ""
                    For Each part In bm.Key.Split("\"c)
                        strPath &= "\" & part
                        If Not dic.ContainsKey(strPath) Then dic(strPath) = col.Add(part, lst(bm.Value), False)
                        col = dic(strPath).Outlines
                    Next
                Next
                pdf.Save(filePath)
            End Using
        End Sub
    End Class

End Namespace
