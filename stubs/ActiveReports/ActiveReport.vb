' Stand-in for the report engine: only what RptMT0708A_Out and mFrmRptPrint use.
' A report reads a plain XML layout of sections and controls (sizes in inches), pulls its records
' through FetchData, and lays the sections onto A4 landscape pages of a Document.
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Globalization
Imports System.Xml.Linq

Namespace DataDynamics.ActiveReports

    ''' <summary>
    ''' Has no GrandTotal or PageTotal, which ActiveReports' SummaryType also offers, so a report
    ''' here can only total per group or count pages.
    ''' </summary>
    Public Enum SummaryType
        None
        SubTotal
        PageCount
    End Enum

    Public Enum SummaryRunning
        None
        Group
        All
    End Enum

    Public Enum TextAlignment
        Left
        Center
        Right
    End Enum

    ''' <summary>A control of a section; position and size in inches from the section's top left.</summary>
    Public MustInherit Class ARControl
        Public Property Name As String = ""
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property Visible As Boolean = True
        Public Property DataField As String = ""
    End Class

    Public MustInherit Class TextControl
        Inherits ARControl
        Public Property Text As String = ""
        Public Property Font As Font = New Font("IPAGothic", 9)
        Public Property Alignment As TextAlignment = TextAlignment.Left
    End Class

    Public Class Label
        Inherits TextControl
    End Class

    Public Class TextBox
        Inherits TextControl
        Public Property OutputFormat As String = ""
        Public Property SummaryType As SummaryType = SummaryType.None
        Public Property SummaryRunning As SummaryRunning = SummaryRunning.None
        Friend mdecSum As Decimal
    End Class

    ''' <summary>A line from (Left, Top) to (Left + Width, Top + Height); LineWeight in points.</summary>
    Public Class Line
        Inherits ARControl
        Public Property LineWeight As Single = 1
    End Class

    Public Class Section
        Public Property Name As String = ""
        Public Property Height As Single
        Public Property Visible As Boolean = True
        Public Property BackColor As Color = Color.Transparent
        ''' <summary>On a GroupHeader: the field whose change starts a new group.</summary>
        Public Property DataField As String = ""
        Public ReadOnly Property Controls As New List(Of ARControl)
        Public Event Format As EventHandler
        Friend mlstBookmark As New List(Of String)

        Friend Sub OnFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class PageHeader
        Inherits Section
    End Class

    Public Class PageFooter
        Inherits Section
    End Class

    Public Class GroupHeader
        Inherits Section
    End Class

    Public Class GroupFooter
        Inherits Section
    End Class

    Public Class Detail
        Inherits Section
        ''' <summary>Adds a bookmark to the page this detail lands on; "\" separates levels.</summary>
        Public Sub AddBookmark(ByVal text As String)
            mlstBookmark.Add(text)
        End Sub
    End Class

    Public Class SectionCollection
        Inherits KeyedCollection(Of String, Section)
        Protected Overrides Function GetKeyForItem(ByVal item As Section) As String
            Return item.Name
        End Function
    End Class

    Public Class Field
        Public Property Name As String
        Public Property Value As Object
    End Class

    Public Class FieldCollection
        Inherits KeyedCollection(Of String, Field)
        Public Overloads Function Add(ByVal name As String) As Field
            Dim f As New Field With {.Name = name}
            Add(f)
            Return f
        End Function
        Protected Overrides Function GetKeyForItem(ByVal item As Field) As String
            Return item.Name
        End Function
    End Class

    Public Class ActiveReport
        ''' <summary>
        ''' Page size and margins are fixed constants here, whereas ActiveReports takes them from
        ''' the report's PageSettings, which a report can change.
        ''' </summary>
        Public Const PageWidth As Single = 11.69F
        Public Const PageHeight As Single = 8.27F
        Public Const Margin As Single = 0.4F

        Public Class FetchEventArgs
            Inherits EventArgs
            Public Property EOF As Boolean = True
        End Class

        ''' <summary>
        ''' This stub raises only DataInitialize and FetchData, whereas ActiveReports also raises
        ''' ReportStart, ReportEnd, PageStart, PageEnd and NoData during a run.
        ''' </summary>
        Public Event DataInitialize As EventHandler
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)

        Public ReadOnly Property Sections As New SectionCollection
        Public ReadOnly Property Fields As New FieldCollection
        Public ReadOnly Property Document As New Document

        Private mPage As Page
        Private msngY As Single

        ''' <summary>Reads the layout resource from the assembly of <paramref name="t"/>.</summary>
        Public Sub LoadLayout(ByVal t As Type, ByVal resourceName As String)
            Dim xdoc As XDocument
            Using st = t.Assembly.GetManifestResourceStream(resourceName)
                xdoc = XDocument.Load(st)
            End Using
            For Each xs In xdoc.Root.Elements
                Dim s As Section = NewOf(xs)
                For Each xc In xs.Elements
                    s.Controls.Add(NewOf(xc))
                Next
                Sections.Add(s)
            Next
        End Sub

        ' Creates the element's type (Label, Detail, ...) and sets each attribute as a property.
        Private Shared Function NewOf(ByVal x As XElement) As Object
            Dim o = Activator.CreateInstance(GetType(Section).Assembly.GetType("DataDynamics.ActiveReports." & x.Name.LocalName))
            For Each a In x.Attributes
                Dim p = o.GetType.GetProperty(a.Name.LocalName)
                p.SetValue(o, TypeDescriptor.GetConverter(p.PropertyType).ConvertFromInvariantString(a.Value))
            Next
            Return o
        End Function

        ''' <summary>Pulls every record and lays the sections onto the pages of Document.</summary>
        Public Sub Run()
            Dim gh As Section = Nothing, gf As Section = Nothing, dt As Section = Nothing
            Dim ph As Section = Nothing, pf As Section = Nothing
            For Each s In Sections
                ' Only the first GroupHeader and the first GroupFooter take part, so at most one
                ' level of grouping is laid; ActiveReports nests any number of group header and
                ' footer pairs.
                If TypeOf s Is GroupHeader AndAlso gh Is Nothing Then gh = s
                If TypeOf s Is GroupFooter AndAlso gf Is Nothing Then gf = s
                If TypeOf s Is Detail Then dt = s
                If TypeOf s Is PageHeader Then ph = s
                If TypeOf s Is PageFooter Then pf = s
            Next
            Document.Pages.Clear()
            Document.mlstBookmark.Clear()
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            Dim strGroup As String = Nothing
            Dim blnAny As Boolean = False
            Do
                Dim e As New FetchEventArgs
                RaiseEvent FetchData(Me, e)
                If e.EOF Then Exit Do
                For Each s In Sections
                    For Each c In s.Controls
                        Bind(c)
                    Next
                Next
                If gh IsNot Nothing Then
                    Dim v = Convert.ToString(Fields(gh.DataField).Value)
                    If Not blnAny OrElse v <> strGroup Then
                        If blnAny AndAlso gf IsNot Nothing Then Emit(gf, ph, pf)
                        If gf IsNot Nothing Then
                            ' Every footer sum is zeroed at each new group whatever its
                            ' SummaryRunning, so SummaryRunning All gives no running total across
                            ' groups here, unlike ActiveReports.
                            For Each c In gf.Controls.OfType(Of TextBox)
                                c.mdecSum = 0
                            Next
                        End If
                        strGroup = v
                        Emit(gh, ph, pf)
                    End If
                End If
                blnAny = True
                If dt IsNot Nothing Then Emit(dt, ph, pf)
                If gf IsNot Nothing Then
                    For Each c In gf.Controls.OfType(Of TextBox).Where(Function(t) t.SummaryType = SummaryType.SubTotal)
                        Dim str = Convert.ToString(Fields(c.DataField).Value)
                        If str <> "" Then c.mdecSum += Decimal.Parse(str, NumberStyles.Number)
                    Next
                End If
            Loop
            If blnAny AndAlso gf IsNot Nothing Then Emit(gf, ph, pf)
            If mPage Is Nothing Then NewPage(ph, pf)
            EndPage(pf)
            ' The page numbers are known only now.
            Dim intNo = 0
            For Each p In Document.Pages
                intNo += 1
                For Each it In p.Items.Where(Function(i) i.Box IsNot Nothing AndAlso i.Box.SummaryType = SummaryType.PageCount)
                    it.Text = FormatValue(If(it.Running = SummaryRunning.None, Document.Pages.Count, intNo), it.Box.OutputFormat)
                Next
            Next
            mPage = Nothing
        End Sub

        Private Sub Bind(ByVal c As ARControl)
            If c.DataField = "" OrElse TypeOf c IsNot TextControl Then Exit Sub
            Dim t = TryCast(c, TextBox)
            If t Is Nothing Then
                CType(c, TextControl).Text = Convert.ToString(Fields(c.DataField).Value)
            ElseIf t.SummaryType = SummaryType.None Then
                t.Text = FormatValue(Fields(c.DataField).Value, t.OutputFormat)
            End If
        End Sub

        Private Shared Function FormatValue(ByVal v As Object, ByVal fmt As String) As String
            ' OutputFormat applies only to values that pass IsNumeric here, whereas ActiveReports
            ' also formats dates with it.
            If fmt <> "" AndAlso IsNumeric(v) Then Return CDec(v).ToString(fmt)
            Return Convert.ToString(v)
        End Function

        ' Raises Format, then lays the section on the current page (a new one when it doesn't fit).
        Private Sub Emit(ByVal s As Section, ByVal ph As Section, ByVal pf As Section)
            s.mlstBookmark.Clear()
            s.OnFormat()
            If Not s.Visible Then Exit Sub
            Dim bottom = PageHeight - Margin - If(pf Is Nothing, 0, pf.Height)
            If mPage Is Nothing Then
                NewPage(ph, pf)
            ElseIf msngY + s.Height > bottom Then
                EndPage(pf)
                NewPage(ph, pf)
            End If
            For Each b In s.mlstBookmark
                Document.mlstBookmark.Add(New KeyValuePair(Of String, Integer)(b, Document.Pages.Count - 1))
            Next
            Lay(s, msngY)
            msngY += s.Height
        End Sub

        Private Sub NewPage(ByVal ph As Section, ByVal pf As Section)
            mPage = New Page
            Document.Pages.Add(mPage)
            msngY = Margin
            If ph Is Nothing Then Exit Sub
            ph.OnFormat()
            If Not ph.Visible Then Exit Sub
            Lay(ph, msngY)
            msngY += ph.Height
        End Sub

        Private Sub EndPage(ByVal pf As Section)
            If pf Is Nothing Then Exit Sub
            pf.OnFormat()
            If pf.Visible Then Lay(pf, PageHeight - Margin - pf.Height)
        End Sub

        ' Copies what the section shows now into drawing items of the current page.
        Private Sub Lay(ByVal s As Section, ByVal y As Single)
            If s.BackColor.A <> 0 Then
                mPage.Items.Add(New PageItem With {.Rect = New RectangleF(Margin, y, PageWidth - 2 * Margin, s.Height), .Back = s.BackColor})
            End If
            For Each c In s.Controls
                If Not c.Visible Then Continue For
                Dim it As New PageItem With {.Rect = New RectangleF(Margin + c.Left, y + c.Top, c.Width, c.Height)}
                If TypeOf c Is Line Then
                    it.LineWeight = CType(c, Line).LineWeight
                Else
                    Dim t = CType(c, TextControl)
                    it.Text = t.Text
                    it.Font = t.Font
                    it.Align = t.Alignment
                    it.Box = TryCast(c, TextBox)
                    If it.Box IsNot Nothing Then
                        it.Running = it.Box.SummaryRunning
                        If it.Box.SummaryType = SummaryType.SubTotal Then it.Text = FormatValue(it.Box.mdecSum, it.Box.OutputFormat)
                    End If
                End If
                mPage.Items.Add(it)
            Next
        End Sub
    End Class

End Namespace
