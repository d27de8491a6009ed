Imports System.Drawing.Printing
Imports System.Xml.Serialization

''' <summary>
''' The settings of this report: the printer F6 prints on. OK keeps the choice in gstrPrinterNm
''' and as Xmlプリンター in the screen definition file, and shows it in header slot 11.
''' </summary>
Public Class FrmMT0708A_設定
    Inherits Form

    Private WithEvents cboPrinter As New ComboBox
    Private WithEvents btnOK As New Button
    Private btnCancel As New Button

    Public Sub New()
        Text = gstrPGMID & " 設定"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(420, 110)
        MaximizeBox = False
        MinimizeBox = False

        Dim lbl As New Label With {.Text = "プリンター", .Location = New Point(12, 18), .AutoSize = True}
        cboPrinter.DropDownStyle = ComboBoxStyle.DropDownList
        cboPrinter.SetBounds(100, 14, 300, 24)
        For Each strPrinter As String In PrinterSettings.InstalledPrinters
            cboPrinter.Items.Add(strPrinter)
        Next
        ' Until a printer is chosen, F6 prints on the default one.
        cboPrinter.SelectedItem = If(gstrPrinterNm <> "", gstrPrinterNm, New PrinterSettings().PrinterName)

        btnOK.Text = "OK"
        btnOK.SetBounds(220, 64, 85, 30)
        btnCancel.Text = "キャンセル"
        btnCancel.SetBounds(315, 64, 85, 30)
        btnCancel.DialogResult = DialogResult.Cancel
        AcceptButton = btnOK
        CancelButton = btnCancel
        Controls.AddRange(New Control() {lbl, cboPrinter, btnOK, btnCancel})
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        If cboPrinter.SelectedItem Is Nothing Then Exit Sub

        gstrPrinterNm = CStr(cboPrinter.SelectedItem)

        ' The screen definition keeps the printer for the next start.
        Dim strFile As String = gstrAPL_PATH & gFrmプリント範囲.mstr画面定義_File
        Dim Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Dim serializer As New XmlSerializer(GetType(mFrmMT0708A.XmlData))
        Dim udtXml As mFrmMT0708A.XmlData
        Using sr As New IO.StreamReader(strFile, Shift_JIS)
            udtXml = CType(serializer.Deserialize(sr), mFrmMT0708A.XmlData)
        End Using
        udtXml.Xmlプリンター = gstrPrinterNm
        Using sw As New IO.StreamWriter(strFile, False, Shift_JIS)
            serializer.Serialize(sw, udtXml)
        End Using

        gFrmプリント範囲.CntHP.mcntHP_NAME(11) = gstrPrinterNm
        gFrmプリント範囲.CntHP.mcntHP_Disp()

        DialogResult = DialogResult.OK
    End Sub

End Class
