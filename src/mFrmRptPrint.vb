''' <summary>
''' Runs the report on gdtbMain and, by gintPrintType, shows it (1), prints it on gstrPrinterNm or
''' the default printer (2) or writes it as a PDF to the file chosen in the save dialog (3).
''' </summary>
Public Class mFrmRptPrint
    Inherits Form

    Private mRpt As RptMT0708A_Out

    Public Sub New()
        Text = gstrPGMID & " " & gHeaderTitle
        StartPosition = FormStartPosition.CenterScreen
        Size = New Size(1100, 800)
        KeyPreview = True
    End Sub

    ''' <summary>
    ''' The report is made here, after the data is fetched, since it counts gdtbMain's rows when
    ''' it is constructed.
    ''' </summary>
    Private Sub mFrmRptPrint_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        mRpt = New RptMT0708A_Out
        mRpt.Run()

        Select Case gintPrintType
            Case 1
                Dim viewer As New DataDynamics.ActiveReports.Viewer.Viewer
                viewer.Dock = DockStyle.Fill
                Controls.Add(viewer)
                viewer.Document = mRpt.Document
            Case 2
                mRpt.Document.Printer.PrinterName = gstrPrinterNm
                mRpt.Document.Print(False, False)
            Case 3
                Dim pdf As New DataDynamics.ActiveReports.Export.Pdf.PdfExport
                pdf.Export(mRpt.Document, gobjCommDB.mstrCSV_Write_File_Name)
        End Select
    End Sub

    ''' <summary>
    ''' Printing and the PDF close the window as soon as it is up (a modal form closes on its
    ''' DialogResult).
    ''' </summary>
    Private Sub mFrmRptPrint_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        If gintPrintType <> 1 Then DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' The preview closes with F1 or Escape as well as with the window's own button.
    ''' </summary>
    Private Sub mFrmRptPrint_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F1 OrElse e.KeyCode = Keys.Escape Then Close()
    End Sub

End Class
