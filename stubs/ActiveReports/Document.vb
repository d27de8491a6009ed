' Stand-in for the report engine: the document of laid-out pages, drawn with System.Drawing onto
' the viewer or a printer.
Imports System.Drawing.Printing

Namespace DataDynamics.ActiveReports

    ''' <summary>One thing to draw on a page; Rect in inches from the page's top left.</summary>
    Friend Class PageItem
        Friend Rect As RectangleF
        Friend Text As String      ' Nothing for a line or a fill
        Friend Font As Font
        Friend Back As Color = Color.Transparent
        Friend Align As TextAlignment
        Friend LineWeight As Single
        Friend Box As TextBox      ' the TextBox it came from, for page numbers
        Friend Running As SummaryRunning
    End Class

    Public Class Page
        Friend ReadOnly Items As New List(Of PageItem)
    End Class

    Public Class Printer
        ''' <summary>"" or Nothing prints on the default printer.</summary>
        Public Property PrinterName As String
    End Class

    Public Class Document
        Public ReadOnly Property Pages As New List(Of Page)
        Public ReadOnly Property Printer As New Printer
        ''' <summary>Bookmark text ("\" between levels) and the index of its page.</summary>
        Friend ReadOnly mlstBookmark As New List(Of KeyValuePair(Of String, Integer))

        ''' <summary>Prints every page on Printer.PrinterName, A4 landscape, without a print dialog.</summary>
        Public Function Print(ByVal showPrintDialog As Boolean, ByVal showPrintProgressDialog As Boolean) As Boolean
            Using pd As New PrintDocument
                If Printer.PrinterName <> "" Then pd.PrinterSettings.PrinterName = Printer.PrinterName
                If Not showPrintProgressDialog Then pd.PrintController = New StandardPrintController
                Dim ps = pd.DefaultPageSettings
                ps.Landscape = True
                ps.PaperSize = If(pd.PrinterSettings.PaperSizes.Cast(Of PaperSize).FirstOrDefault(Function(p) p.Kind = PaperKind.A4), New PaperSize("A4", 827, 1169))
                Dim intNo = 0
                AddHandler pd.PrintPage,
                    Sub(sender, e)
                        ' Mono loses text drawn into a layout rectangle on a printer, so the page goes as a 200 dpi picture.
                        Using bmp As New Bitmap(CInt(ActiveReport.PageWidth * 200), CInt(ActiveReport.PageHeight * 200)), gb = Graphics.FromImage(bmp)
                            gb.Clear(Color.White)
                            Draw(gb, intNo, 0, 0, 200)
                            e.Graphics.PageUnit = GraphicsUnit.Display
                            e.Graphics.DrawImage(bmp, New RectangleF(-e.PageSettings.HardMarginX, -e.PageSettings.HardMarginY, ActiveReport.PageWidth * 100, ActiveReport.PageHeight * 100))
                        End Using
                        intNo += 1
                        e.HasMorePages = intNo < Pages.Count
                    End Sub
                If Pages.Count > 0 Then pd.Print()
            End Using
            Return True
        End Function

        ''' <summary>Draws page <paramref name="index"/> in pixels: its top left at (x, y), <paramref name="dpi"/> pixels an inch.</summary>
        Friend Sub Draw(ByVal g As Graphics, ByVal index As Integer, ByVal x As Single, ByVal y As Single, ByVal dpi As Single)
            g.PageUnit = GraphicsUnit.Pixel
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            For Each it In Pages(index).Items
                Dim r As New RectangleF(x + it.Rect.X * dpi, y + it.Rect.Y * dpi, it.Rect.Width * dpi, it.Rect.Height * dpi)
                If it.Back.A <> 0 Then
                    Using b As New SolidBrush(it.Back)
                        g.FillRectangle(b, r)
                    End Using
                End If
                If it.Font Is Nothing AndAlso it.LineWeight > 0 Then
                    Using p As New Pen(Color.Black, it.LineWeight * dpi / 72)
                        g.DrawLine(p, r.Left, r.Top, r.Right, r.Bottom)
                    End Using
                ElseIf it.Font IsNot Nothing AndAlso it.Text <> "" Then
                    Using b As New SolidBrush(Color.Black), sf As New StringFormat(StringFormatFlags.NoWrap),
                          f As New Font(it.Font.FontFamily, it.Font.SizeInPoints * dpi / 72, it.Font.Style, GraphicsUnit.Pixel)
                        sf.Alignment = CType(it.Align, StringAlignment)
                        sf.LineAlignment = StringAlignment.Center
                        g.DrawString(it.Text, f, b, r, sf)
                    End Using
                End If
            Next
        End Sub
    End Class

End Namespace
