' Stand-in for the report engine's preview control: shows one page of a Document at a time, with
' buttons and PageUp/PageDown/Home/End to page through it and a tree of its bookmarks.
Namespace DataDynamics.ActiveReports.Viewer

    ''' <summary>
    ''' The only tools are for paging through the document; there is no zoom, find or print button,
    ''' all of which ActiveReports' Viewer toolbar provides.
    ''' </summary>
    Public Class Viewer
        Inherits UserControl

        Private Class Canvas
            Inherits Panel
            Public Sub New()
                DoubleBuffered = True
                BackColor = Color.Gray
            End Sub
        End Class

        Private mDoc As DataDynamics.ActiveReports.Document
        Private mintPage As Integer
        Private WithEvents mpnlPage As New Canvas With {.Dock = DockStyle.Fill}
        Private WithEvents mtvwMark As New TreeView With {.Dock = DockStyle.Left, .Width = 220, .Visible = False}
        Private mlblPage As New System.Windows.Forms.Label With {.AutoSize = True, .Padding = New Padding(0, 6, 0, 0)}
        Private WithEvents mbtnFirst As New Button With {.Text = "|<", .Width = 40}
        Private WithEvents mbtnPrev As New Button With {.Text = "<", .Width = 40}
        Private WithEvents mbtnNext As New Button With {.Text = ">", .Width = 40}
        Private WithEvents mbtnLast As New Button With {.Text = ">|", .Width = 40}

        Public Sub New()
            Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 32}
            bar.Controls.AddRange(New Control() {mbtnFirst, mbtnPrev, mlblPage, mbtnNext, mbtnLast})
            Controls.Add(mpnlPage)
            Controls.Add(mtvwMark)
            Controls.Add(bar)
        End Sub

        Public Property Document As DataDynamics.ActiveReports.Document
            Get
                Return mDoc
            End Get
            Set(ByVal value As DataDynamics.ActiveReports.Document)
                mDoc = value
                mtvwMark.Nodes.Clear()
                For Each bm In mDoc.mlstBookmark
                    Dim col = mtvwMark.Nodes
                    For Each part In bm.Key.Split("\"c)
                        If Not col.ContainsKey(part) Then col.Add(part, part).Tag = bm.Value
                        col = col(part).Nodes
                    Next
                Next
                mtvwMark.Visible = mtvwMark.Nodes.Count > 0
                ShowPage(0)
            End Set
        End Property

        Private Sub ShowPage(ByVal index As Integer)
            If mDoc Is Nothing Then Exit Sub
            mintPage = Math.Max(0, Math.Min(index, mDoc.Pages.Count - 1))
            mlblPage.Text = (mintPage + 1) & " / " & mDoc.Pages.Count
            mpnlPage.Invalidate()
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            Select Case keyData
                Case Keys.PageUp : ShowPage(mintPage - 1)
                Case Keys.PageDown : ShowPage(mintPage + 1)
                Case Keys.Home : ShowPage(0)
                Case Keys.End : ShowPage(Integer.MaxValue)
                Case Else : Return MyBase.ProcessCmdKey(msg, keyData)
            End Select
            Return True
        End Function

        Private Sub Buttons_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mbtnFirst.Click, mbtnPrev.Click, mbtnNext.Click, mbtnLast.Click
            ShowPage(If(sender Is mbtnFirst, 0, If(sender Is mbtnPrev, mintPage - 1, If(sender Is mbtnNext, mintPage + 1, Integer.MaxValue))))
        End Sub

        Private Sub mtvwMark_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles mtvwMark.AfterSelect
            ShowPage(CInt(e.Node.Tag))
        End Sub

        Private Sub mpnlPage_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles mpnlPage.Resize
            mpnlPage.Invalidate()
        End Sub

        ' The page fits the panel whole, centred on grey.
        Private Sub mpnlPage_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles mpnlPage.Paint
            If mDoc Is Nothing OrElse mDoc.Pages.Count = 0 Then Exit Sub
            Dim W = ActiveReport.PageWidth, H = ActiveReport.PageHeight
            Dim sngPx = Math.Max(1.0F, Math.Min((mpnlPage.Width - 16) / W, (mpnlPage.Height - 16) / H))
            Dim x = (mpnlPage.Width - W * sngPx) / 2, y = (mpnlPage.Height - H * sngPx) / 2
            e.Graphics.FillRectangle(Brushes.White, x, y, W * sngPx, H * sngPx)
            mDoc.Draw(e.Graphics, mintPage, x, y, sngPx)
        End Sub
    End Class

End Namespace
