''' <summary>
''' Builds a grouped ActiveReports listing from the shared table gdtbMain, with one detail record
''' per table row carrying codes, names and three sets of quantity and amount figures (plain, _ITAK
''' and _TANA). DataInitialize runs first: it adjusts the page-number labels, fills the criteria and
''' column headings of the GrpHTENPO header from gFrmプリント範囲 and the radio-box and header globals,
''' declares the report Fields and sets the values that stay fixed for the whole report. FetchData
''' then walks gdtbMain through the index mintI, formatting each row into the Fields and updating
''' the gcntFP progress slots, until mintI passes mintDitailMax. While rendering, Detail_Format adds
''' a bookmark per record and alternates the row shading through mintShadeCnt, which
''' GrpFTENPO_Format zeroes at every group footer.
''' </summary>
Public Class RptMT0708A_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' Zero-based index of the gdtbMain row that the next FetchData call reads. DataInitialize
    ''' resets it to 0 whatever this initializer says, so each run starts at the first row.
    ''' </summary>
    Dim mintI As Integer = 1
    ''' <summary>
    ''' Parity counter for detail shading. DataInitialize and GrpFTENPO_Format set it to 0, and
    ''' Detail_Format raises it by one for each formatted detail row.
    ''' </summary>
    Dim mintShadeCnt As Integer = 1
    Dim mintGyo As Integer
    Dim mintDataMax As Integer
    ''' <summary>
    ''' Index of the last gdtbMain row, taken once when the report object is constructed. gdtbMain
    ''' must therefore hold its final rows before New runs, because rows added later are never
    ''' fetched. An empty table gives -1, so the first FetchData call already ends the data.
    ''' Example: 3 rows give 2, and indices 0, 1 and 2 are fetched.
    ''' </summary>
    Dim mintDitailMax As Integer = gdtbMain.Rows.Count - 1
    Dim mintMaxPage As Integer
    Dim mintPage As Integer
    Dim mbln1LinePrint As Boolean
    Dim mintSeq As Integer
    Dim mintTenpo As Integer
    Dim mintInitFlag As Integer
    Dim Row_M As DataRow


#Region "ActiveReport デザイナで生成されたコード"
    ''' <summary>
    ''' Clears the section references, then lets InitializeReport load the layout and bind them
    ''' again. The InitializeReport call has to stay here, because every other member reads sections
    ''' and controls that only it assigns.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' The sections hold nothing until InitializeReport finds them by name in the loaded
        ' layout.
        PageHeader = Nothing
        GrpHTENPO = Nothing
        Detail = Nothing
        GrpFTENPO = Nothing
        PageFooter = Nothing
        '変更の可能性があるため常にこの呼び出しをそのままに
        InitializeReport()
        mintGyo = 0

    End Sub

    ''' <summary>
    ''' These are declared WithEvents, so the Handles Detail.Format and Handles GrpFTENPO.Format
    ''' clauses below attach to whatever section object InitializeReport assigns to Detail and
    ''' GrpFTENPO.
    ''' </summary>
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader
    Private WithEvents GrpHTENPO As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail
    Private WithEvents GrpFTENPO As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter

    '注意: 次のプロシージャは ActiveReports デザイナで必要です。
    '変更するには、ActiveReports デザイナを使ってください。
    Private txtHead As DataDynamics.ActiveReports.TextBox
    Private Label1 As DataDynamics.ActiveReports.Label
    Private Label3 As DataDynamics.ActiveReports.Label
    Private Label4 As DataDynamics.ActiveReports.Label
    Private txtPGMID As DataDynamics.ActiveReports.TextBox
    Private txtVer As DataDynamics.ActiveReports.TextBox
    Private txtSEQ As DataDynamics.ActiveReports.TextBox
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private txtPage As DataDynamics.ActiveReports.TextBox
    Private txtTotalPage As DataDynamics.ActiveReports.TextBox
    Private Label5 As DataDynamics.ActiveReports.Label
    Private Label6 As DataDynamics.ActiveReports.Label
    Private Line1 As DataDynamics.ActiveReports.Line
    Private Label19 As DataDynamics.ActiveReports.Label
    Private lblTENPOCD As DataDynamics.ActiveReports.Label
    Private lblTENPONM As DataDynamics.ActiveReports.Label
    Private lblH1 As DataDynamics.ActiveReports.Label
    Private lblH2 As DataDynamics.ActiveReports.Label
    Private lblH3 As DataDynamics.ActiveReports.Label
    Private lblH4 As DataDynamics.ActiveReports.Label
    Private lblH5 As DataDynamics.ActiveReports.Label
    Private lblH6 As DataDynamics.ActiveReports.Label
    Private lblH7 As DataDynamics.ActiveReports.Label
    Private lblH8 As DataDynamics.ActiveReports.Label
    Private lblH9 As DataDynamics.ActiveReports.Label
    Private lblH10 As DataDynamics.ActiveReports.Label
    Private lblH11 As DataDynamics.ActiveReports.Label
    Private lblH12 As DataDynamics.ActiveReports.Label
    Private lblH13 As DataDynamics.ActiveReports.Label
    Private lblH14 As DataDynamics.ActiveReports.Label
    Private lbl1 As DataDynamics.ActiveReports.Label
    Private lbl2 As DataDynamics.ActiveReports.Label
    Private lbl3 As DataDynamics.ActiveReports.Label
    Private lbl4 As DataDynamics.ActiveReports.Label
    Private lbl5 As DataDynamics.ActiveReports.Label
    Private lbl6 As DataDynamics.ActiveReports.Label
    Private lbl1Kara As DataDynamics.ActiveReports.Label
    Private lbl2Kara As DataDynamics.ActiveReports.Label
    Private lbl4Kara As DataDynamics.ActiveReports.Label
    Private lbl3Kara As DataDynamics.ActiveReports.Label
    Private lbl1From As DataDynamics.ActiveReports.Label
    Private lbl1To As DataDynamics.ActiveReports.Label
    Private lbl2From As DataDynamics.ActiveReports.Label
    Private lbl2To As DataDynamics.ActiveReports.Label
    Private lbl3From As DataDynamics.ActiveReports.Label
    Private lbl4From As DataDynamics.ActiveReports.Label
    Private lbl3To As DataDynamics.ActiveReports.Label
    Private lbl4To As DataDynamics.ActiveReports.Label
    Private lbl5Kara As DataDynamics.ActiveReports.Label
    Private lbl6Kara As DataDynamics.ActiveReports.Label
    Private lbl5From As DataDynamics.ActiveReports.Label
    Private lbl6From As DataDynamics.ActiveReports.Label
    Private lbl5To As DataDynamics.ActiveReports.Label
    Private lbl6To As DataDynamics.ActiveReports.Label
    Private lbl7 As DataDynamics.ActiveReports.Label
    Private lbl8 As DataDynamics.ActiveReports.Label
    Private lbl7Kara As DataDynamics.ActiveReports.Label
    Private lbl8Kara As DataDynamics.ActiveReports.Label
    Private lbl7From As DataDynamics.ActiveReports.Label
    Private lbl8From As DataDynamics.ActiveReports.Label
    Private lbl7To As DataDynamics.ActiveReports.Label
    Private lbl8To As DataDynamics.ActiveReports.Label
    Private lbl9 As DataDynamics.ActiveReports.Label
    Private lbl10 As DataDynamics.ActiveReports.Label
    Private lbl9Kara As DataDynamics.ActiveReports.Label
    Private lbl9From As DataDynamics.ActiveReports.Label
    Private lbl10From As DataDynamics.ActiveReports.Label
    Private lbl9To As DataDynamics.ActiveReports.Label
    Private lbl10To As DataDynamics.ActiveReports.Label
    Private lbl10Kara As DataDynamics.ActiveReports.Label
    Private LineHead As DataDynamics.ActiveReports.Line
    Private lbl12 As DataDynamics.ActiveReports.Label
    Private lbl11 As DataDynamics.ActiveReports.Label
    Private lbl13 As DataDynamics.ActiveReports.Label
    Private lblCD As DataDynamics.ActiveReports.Label
    Private lblNM As DataDynamics.ActiveReports.Label
    Private lblKOSU As DataDynamics.ActiveReports.Label
    Private lblMT0304_SEQ As DataDynamics.ActiveReports.Label
    Private lblTENPO As DataDynamics.ActiveReports.Label
    Private lblDKEI As DataDynamics.ActiveReports.Label
    Private lblUKEI As DataDynamics.ActiveReports.Label
    Private lblKOSU_ITAK As DataDynamics.ActiveReports.Label
    Private lblDKEI_ITAK As DataDynamics.ActiveReports.Label
    Private lblUKEI_ITAK As DataDynamics.ActiveReports.Label
    Private lblKOSU_TANA As DataDynamics.ActiveReports.Label
    Private lblDKEI_TANA As DataDynamics.ActiveReports.Label
    Private lblUKEI_TANA As DataDynamics.ActiveReports.Label
    Private TextBox10 As DataDynamics.ActiveReports.TextBox
    Private TextBox9 As DataDynamics.ActiveReports.TextBox
    Private TextBox8 As DataDynamics.ActiveReports.TextBox
    Private Label2 As DataDynamics.ActiveReports.Label
    Private TextBox7 As DataDynamics.ActiveReports.TextBox
    Private TextBox6 As DataDynamics.ActiveReports.TextBox
    Private TextBox5 As DataDynamics.ActiveReports.TextBox
    Private TextBox4 As DataDynamics.ActiveReports.TextBox
    Private TextBox3 As DataDynamics.ActiveReports.TextBox
    Private TextBox2 As DataDynamics.ActiveReports.TextBox
    Private Line As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' Loads the layout from the embedded resource MT0708A.RptMT0708A_Out.rpx, finds the five
    ''' sections by name and binds each control field by its position in its section's Controls
    ''' collection. The casts depend on that order. Adding, removing or reordering a control in the
    ''' layout shifts every later index, which either fails a CType with an InvalidCastException or
    ''' quietly binds a field to a different control of the same type.
    ''' </summary>
    Public Sub InitializeReport()
        Me.LoadLayout(Me.GetType, "MT0708A.RptMT0708A_Out.rpx")
        Me.PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        Me.GrpHTENPO = CType(Me.Sections("GrpHTENPO"), DataDynamics.ActiveReports.GroupHeader)
        Me.Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        Me.GrpFTENPO = CType(Me.Sections("GrpFTENPO"), DataDynamics.ActiveReports.GroupFooter)
        Me.PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
        ' Page header controls 0 to 11. Of these, txtPage, txtTotalPage, Label5 and Label6 are the
        ' ones DataInitialize changes for a one-page report.
        Me.txtHead = CType(Me.PageHeader.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.Label1 = CType(Me.PageHeader.Controls(1), DataDynamics.ActiveReports.Label)
        Me.Label3 = CType(Me.PageHeader.Controls(2), DataDynamics.ActiveReports.Label)
        Me.Label4 = CType(Me.PageHeader.Controls(3), DataDynamics.ActiveReports.Label)
        Me.txtPGMID = CType(Me.PageHeader.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtVer = CType(Me.PageHeader.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtSEQ = CType(Me.PageHeader.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.lblDATE = CType(Me.PageHeader.Controls(7), DataDynamics.ActiveReports.Label)
        Me.txtPage = CType(Me.PageHeader.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtTotalPage = CType(Me.PageHeader.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.Label5 = CType(Me.PageHeader.Controls(10), DataDynamics.ActiveReports.Label)
        Me.Label6 = CType(Me.PageHeader.Controls(11), DataDynamics.ActiveReports.Label)
        ' Group header controls 0 to 61 must keep this order. lbl1 to lbl10, with their From, To
        ' and Kara labels, receive up to ten search criteria in Sub検索条件設定. lbl11 to lbl13 receive
        ' the radio-box choices, and lblH1 to lblH14 receive the column headings.
        Me.Line1 = CType(Me.GrpHTENPO.Controls(0), DataDynamics.ActiveReports.Line)
        Me.Label19 = CType(Me.GrpHTENPO.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblTENPOCD = CType(Me.GrpHTENPO.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblTENPONM = CType(Me.GrpHTENPO.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblH1 = CType(Me.GrpHTENPO.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblH2 = CType(Me.GrpHTENPO.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblH3 = CType(Me.GrpHTENPO.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblH4 = CType(Me.GrpHTENPO.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lblH5 = CType(Me.GrpHTENPO.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lblH6 = CType(Me.GrpHTENPO.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lblH7 = CType(Me.GrpHTENPO.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lblH8 = CType(Me.GrpHTENPO.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lblH9 = CType(Me.GrpHTENPO.Controls(12), DataDynamics.ActiveReports.Label)
        Me.lblH10 = CType(Me.GrpHTENPO.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lblH11 = CType(Me.GrpHTENPO.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lblH12 = CType(Me.GrpHTENPO.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lblH13 = CType(Me.GrpHTENPO.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lblH14 = CType(Me.GrpHTENPO.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lbl1 = CType(Me.GrpHTENPO.Controls(18), DataDynamics.ActiveReports.Label)
        Me.lbl2 = CType(Me.GrpHTENPO.Controls(19), DataDynamics.ActiveReports.Label)
        Me.lbl3 = CType(Me.GrpHTENPO.Controls(20), DataDynamics.ActiveReports.Label)
        Me.lbl4 = CType(Me.GrpHTENPO.Controls(21), DataDynamics.ActiveReports.Label)
        Me.lbl5 = CType(Me.GrpHTENPO.Controls(22), DataDynamics.ActiveReports.Label)
        Me.lbl6 = CType(Me.GrpHTENPO.Controls(23), DataDynamics.ActiveReports.Label)
        Me.lbl1Kara = CType(Me.GrpHTENPO.Controls(24), DataDynamics.ActiveReports.Label)
        Me.lbl2Kara = CType(Me.GrpHTENPO.Controls(25), DataDynamics.ActiveReports.Label)
        Me.lbl4Kara = CType(Me.GrpHTENPO.Controls(26), DataDynamics.ActiveReports.Label)
        Me.lbl3Kara = CType(Me.GrpHTENPO.Controls(27), DataDynamics.ActiveReports.Label)
        Me.lbl1From = CType(Me.GrpHTENPO.Controls(28), DataDynamics.ActiveReports.Label)
        Me.lbl1To = CType(Me.GrpHTENPO.Controls(29), DataDynamics.ActiveReports.Label)
        Me.lbl2From = CType(Me.GrpHTENPO.Controls(30), DataDynamics.ActiveReports.Label)
        Me.lbl2To = CType(Me.GrpHTENPO.Controls(31), DataDynamics.ActiveReports.Label)
        Me.lbl3From = CType(Me.GrpHTENPO.Controls(32), DataDynamics.ActiveReports.Label)
        Me.lbl4From = CType(Me.GrpHTENPO.Controls(33), DataDynamics.ActiveReports.Label)
        Me.lbl3To = CType(Me.GrpHTENPO.Controls(34), DataDynamics.ActiveReports.Label)
        Me.lbl4To = CType(Me.GrpHTENPO.Controls(35), DataDynamics.ActiveReports.Label)
        Me.lbl5Kara = CType(Me.GrpHTENPO.Controls(36), DataDynamics.ActiveReports.Label)
        Me.lbl6Kara = CType(Me.GrpHTENPO.Controls(37), DataDynamics.ActiveReports.Label)
        Me.lbl5From = CType(Me.GrpHTENPO.Controls(38), DataDynamics.ActiveReports.Label)
        Me.lbl6From = CType(Me.GrpHTENPO.Controls(39), DataDynamics.ActiveReports.Label)
        Me.lbl5To = CType(Me.GrpHTENPO.Controls(40), DataDynamics.ActiveReports.Label)
        Me.lbl6To = CType(Me.GrpHTENPO.Controls(41), DataDynamics.ActiveReports.Label)
        Me.lbl7 = CType(Me.GrpHTENPO.Controls(42), DataDynamics.ActiveReports.Label)
        Me.lbl8 = CType(Me.GrpHTENPO.Controls(43), DataDynamics.ActiveReports.Label)
        Me.lbl7Kara = CType(Me.GrpHTENPO.Controls(44), DataDynamics.ActiveReports.Label)
        Me.lbl8Kara = CType(Me.GrpHTENPO.Controls(45), DataDynamics.ActiveReports.Label)
        Me.lbl7From = CType(Me.GrpHTENPO.Controls(46), DataDynamics.ActiveReports.Label)
        Me.lbl8From = CType(Me.GrpHTENPO.Controls(47), DataDynamics.ActiveReports.Label)
        Me.lbl7To = CType(Me.GrpHTENPO.Controls(48), DataDynamics.ActiveReports.Label)
        Me.lbl8To = CType(Me.GrpHTENPO.Controls(49), DataDynamics.ActiveReports.Label)
        Me.lbl9 = CType(Me.GrpHTENPO.Controls(50), DataDynamics.ActiveReports.Label)
        Me.lbl10 = CType(Me.GrpHTENPO.Controls(51), DataDynamics.ActiveReports.Label)
        Me.lbl9Kara = CType(Me.GrpHTENPO.Controls(52), DataDynamics.ActiveReports.Label)
        Me.lbl9From = CType(Me.GrpHTENPO.Controls(53), DataDynamics.ActiveReports.Label)
        Me.lbl10From = CType(Me.GrpHTENPO.Controls(54), DataDynamics.ActiveReports.Label)
        Me.lbl9To = CType(Me.GrpHTENPO.Controls(55), DataDynamics.ActiveReports.Label)
        Me.lbl10To = CType(Me.GrpHTENPO.Controls(56), DataDynamics.ActiveReports.Label)
        Me.lbl10Kara = CType(Me.GrpHTENPO.Controls(57), DataDynamics.ActiveReports.Label)
        Me.LineHead = CType(Me.GrpHTENPO.Controls(58), DataDynamics.ActiveReports.Line)
        Me.lbl12 = CType(Me.GrpHTENPO.Controls(59), DataDynamics.ActiveReports.Label)
        Me.lbl11 = CType(Me.GrpHTENPO.Controls(60), DataDynamics.ActiveReports.Label)
        Me.lbl13 = CType(Me.GrpHTENPO.Controls(61), DataDynamics.ActiveReports.Label)
        ' Detail controls 0 to 12. Detail_Format reads lblTENPO, lblCD and lblNM for the bookmark
        ' text, and DataInitialize may hide the three DKEI labels.
        Me.lblCD = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.Label)
        Me.lblNM = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblKOSU = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblMT0304_SEQ = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblTENPO = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblDKEI = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblUKEI = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblKOSU_ITAK = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lblDKEI_ITAK = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lblUKEI_ITAK = CType(Me.Detail.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lblKOSU_TANA = CType(Me.Detail.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lblDKEI_TANA = CType(Me.Detail.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lblUKEI_TANA = CType(Me.Detail.Controls(12), DataDynamics.ActiveReports.Label)
        ' Group footer controls. DataInitialize hides TextBox4, TextBox7 and TextBox9 together
        ' with the DKEI columns.
        Me.TextBox10 = CType(Me.GrpFTENPO.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.TextBox9 = CType(Me.GrpFTENPO.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.TextBox8 = CType(Me.GrpFTENPO.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.Label2 = CType(Me.GrpFTENPO.Controls(3), DataDynamics.ActiveReports.Label)
        Me.TextBox7 = CType(Me.GrpFTENPO.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.TextBox6 = CType(Me.GrpFTENPO.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.TextBox5 = CType(Me.GrpFTENPO.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.TextBox4 = CType(Me.GrpFTENPO.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.TextBox3 = CType(Me.GrpFTENPO.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.TextBox2 = CType(Me.GrpFTENPO.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.Line = CType(Me.GrpFTENPO.Controls(10), DataDynamics.ActiveReports.Line)
    End Sub

#End Region
    'DataInitialize
    '-----------------------------------------------------------------------
    '機能：データ初期化イベント
    '引数：sender       As Object    :イベントソース
    '      e            As EventArgs :イベント引数
    '備考：データ初期処理
    '-----------------------------------------------------------------------
    Private Sub RptMT0708A_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize

        'total pages no printing when  1page only
        If gintIniTotalPage = 1 Then
            ' With a one-page total, the current page number and Label5 are hidden and Label6
            ' moves to a fixed left position. txtTotalPage then summarizes over the whole report
            ' through SummaryRunning.All.
            Label6.Left = 9.66
            txtTotalPage.SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.All
            txtPage.Visible = False
            Label5.Visible = False
        End If

        ' Sets the criteria and heading labels of the group header before any section is
        ' formatted. The routine writes only controls and never Fields, so it does not depend on
        ' the Fields.Add calls below.
        Call sub検索条件設定処理()


        ' Forces the group footer visible whatever the layout says.
        Me.GrpFTENPO.Visible = True

        ' When gintIni下代表示 is 0, every DKEI column is hidden at once: the headings lblH7, lblH10
        ' and lblH13 (filled from mstrHeaderNm2, mstrHeaderNm5 and mstrHeaderNm8 of header entry
        ' 1), the detail labels lblDKEI, lblDKEI_ITAK and lblDKEI_TANA, and the footer boxes
        ' TextBox4, TextBox7 and TextBox9. Any other value leaves them as the layout sets them.
        If gintIni下代表示 = 0 Then
            Me.lblH7.Visible = False
            Me.lblH10.Visible = False
            Me.lblH13.Visible = False

            Me.lblDKEI.Visible = False
            Me.lblDKEI_ITAK.Visible = False
            Me.lblDKEI_TANA.Visible = False

            Me.TextBox4.Visible = False
            Me.TextBox7.Visible = False
            Me.TextBox9.Visible = False


        End If


        ' Declares the unbound fields that the layout controls read. Each name that FetchData or
        ' this handler assigns has to be added here before that assignment runs.
        Fields.Add("PGMID")
        Fields.Add("VER")
        Fields.Add("SEQ")
        Fields.Add("DATE")
        Fields.Add("TITLE")
        Fields.Add("TENPO")
        Fields.Add("TENPOCD")
        Fields.Add("TENPONM")
        Fields.Add("CD")
        Fields.Add("NM")
        Fields.Add("KOSU")
        Fields.Add("DKEI")
        Fields.Add("UKEI")

        ' Each quantity and amount trio appears three times and is fed from different source
        ' columns in FetchData. The plain names come from KKOSU, KDKEI and KUKEI, the _ITAK names
        ' from IKOSU, IDKEI and IUKEI, and the _TANA names from KOSU, DKEI and UKEI.
        Fields.Add("KOSU_ITAK")
        Fields.Add("DKEI_ITAK")
        Fields.Add("UKEI_ITAK")
        Fields.Add("KOSU_TANA")
        Fields.Add("DKEI_TANA")
        Fields.Add("UKEI_TANA")

        ' Resets the row index and the shading counter read by FetchData and Detail_Format.
        ' Fetching therefore starts at gdtbMain row 0, and the first detail row is white.
        mintShadeCnt = 0
        mintPage = 0
        mintGyo = 0
        mintI = 0
        mbln1LinePrint = True
        ' These header values are written once here and keep the same value on every page, because
        ' FetchData never touches them.
        Me.Fields("TITLE").Value = gHeaderTitle
        Me.Fields("PGMID").Value = gstrPGMID
        Me.Fields("VER").Value = gstrVER
        ' The format "#######0" prints the number with no grouping and at least one digit. For
        ' example, 42 gives "42" and 0 gives "0".
        Me.Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")
        ' Only the tokens yyyy, MM, dd, HH, mm and ss are replaced with the current local time.
        ' The other characters of the pattern print as written.
        Me.Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")


        ' Slot 0 of gcntFP.mcntFPintPbar gets the last row index, and FetchData writes the current
        ' index into slot 1 before each cntsubFP_Disp(6) call. For an empty gdtbMain, slot 0
        ' receives -1.
        gcntFP.mcntFPintPbar(0) = mintDitailMax
    End Sub

    ''' <summary>
    ''' The engine calls this once per record until EOF is set. Each call copies gdtbMain row mintI
    ''' into the Fields, reports progress and then advances mintI. Example with 2 rows
    ''' (mintDitailMax 1): the calls with mintI 0 and 1 return rows, and the third call sees 2 &gt;
    ''' 1 and sets EOF.
    ''' </summary>
    Private Sub RptMT0708A_Out2_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData

        Dim Row_M As DataRow

        ' Ends the data once the index has passed the last row. With an empty gdtbMain the first
        ' call already stops here, and no detail record is produced.
        If mintI > mintDitailMax Then    'mstrMeisaiMID

            eArgs.EOF = True
            Exit Sub

        End If

        ' Every column read below must hold a value that CInt or CStr can convert. A DBNull makes
        ' the conversion throw and stops the run, and a number outside the Integer range
        ' overflows. CInt rounds halves to the nearest even integer, so 2.5 becomes 2 and 3.5
        ' becomes 4.
        Row_M = gdtbMain.Rows(mintI) 'mintI

        ' TENPO and TENPOCD receive the same text from column TENPO. "#0" gives no leading zeros
        ' and no grouping, so 7 prints as "7" and 12345 as "12345".
        Fields("TENPO").Value = Format(CInt(Row_M("TENPO")), "#0")
        Fields("TENPOCD").Value = Format(CInt(Row_M("TENPO")), "#0")
        Fields("TENPONM").Value = CStr(Row_M("TNM"))

        ' CD is formatted like the TENPO code, while the names CNM and TNM are copied as plain
        ' strings.
        Fields("CD").Value = Format(CInt(Row_M("CD")), "#0")
        Fields("NM").Value = CStr(Row_M("CNM"))

        ' Amounts use "###,##0", which adds thousands separators and keeps at least one digit. For
        ' example, 1234567 gives "1,234,567", 0 gives "0" and -1500 gives "-1,500".
        Fields("KOSU").Value = Format(CInt(Row_M("KKOSU")), "###,##0")
        Fields("DKEI").Value = Format(CInt(Row_M("KDKEI")), "###,##0")
        Fields("UKEI").Value = Format(CInt(Row_M("KUKEI")), "###,##0")

        Fields("KOSU_ITAK").Value = Format(CInt(Row_M("IKOSU")), "###,##0")
        Fields("DKEI_ITAK").Value = Format(CInt(Row_M("IDKEI")), "###,##0")
        Fields("UKEI_ITAK").Value = Format(CInt(Row_M("IUKEI")), "###,##0")

        Fields("KOSU_TANA").Value = Format(CInt(Row_M("KOSU")), "###,##0")
        Fields("DKEI_TANA").Value = Format(CInt(Row_M("DKEI")), "###,##0")
        Fields("UKEI_TANA").Value = Format(CInt(Row_M("UKEI")), "###,##0")




        ' Progress reports the index of the row just filled, before the increment. The last update
        ' is therefore mintDitailMax, the same value DataInitialize put in slot 0.
        gcntFP.mcntFPintPbar(1) = mintI
        gcntFP.cntsubFP_Disp(6)
        ' The index advances only after the Fields are filled, so the next call reads the
        ' following row. Setting EOF to False tells the engine that this call produced a record.
        mintI += 1
        eArgs.EOF = False

    End Sub

    '-----------------------------------------------------------------------
    '機能：Detail_Formatイベント
    '起数：sender       As Object    :イベントソース
    '      e            As eventargs :イベント引数
    '戻値：なし
    '機能：指定されたデータを表示する
    '-----------------------------------------------------------------------
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format

        ' Adds one bookmark per detail row, built from the current label texts. The backslash
        ' splits the entry into two levels: the 店舗 part, then the item part. gintRbnFlag 1 takes
        ' the item caption from mstrchkNm1 of radio entry 1 and gintRbnFlag 2 from mstrchkNm2; any
        ' other value adds no bookmark. lblTENPONM belongs to the group header. Example: labels 3,
        ' A, 10 and B with flag 1 and caption X give "(店舗：3)A\(X：10)B".
        If gintRbnFlag = 1 Then

            Me.Detail.AddBookmark("(店舗：" & lblTENPO.Text & ")" & lblTENPONM.Text & "\(" & gudtラジオボックス項目Data(1).mstrchkNm1 & "：" & lblCD.Text & ")" & lblNM.Text)

        ElseIf gintRbnFlag = 2 Then

            Me.Detail.AddBookmark("(店舗：" & lblTENPO.Text & ")" & lblTENPONM.Text & "\(" & gudtラジオボックス項目Data(1).mstrchkNm2 & "：" & lblCD.Text & ")" & lblNM.Text)

        End If

        ' Even counts get White and odd counts get WhiteSmoke. Because the footer resets the
        ' counter, the first detail row after each GrpFTENPO footer is white. Example: 0, 1, 2
        ' gives White, WhiteSmoke, White.
        If mintShadeCnt Mod 2 = 0 Then
            Detail.BackColor = Color.White
        Else
            Detail.BackColor = Color.WhiteSmoke
        End If


        mintShadeCnt += 1

    End Sub

    '-----------------------------------------------------------------------
    '機能：GrpFTENPO_Formatイベント
    '起数：sender       As Object    :イベントソース
    '      e            As eventargs :イベント引数
    '戻値：なし
    '機能：指定されたデータを表示する
    '-----------------------------------------------------------------------
    Private Sub GrpFTENPO_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrpFTENPO.Format

        ' Only this handler and DataInitialize zero the counter. The field initializer sets 1, so
        ' it is DataInitialize's reset that makes the very first row of the report white.
        mintShadeCnt = 0


    End Sub


#Region "検索条件設定処理"
    ''' <summary>
    ''' Fills the search-criteria area and the column headings of the group header. Sub検索条件格納
    ''' collects the criteria rows into a table and leaves intJ at the index of the last row added,
    ''' or -1 if none. The rows are then reordered by POSY, so that order, not the item number,
    ''' decides which lbl1 to lbl10 slot each criterion lands in. Finally they go to Sub検索条件設定 with
    ''' intJ as the upper bound.
    ''' </summary>
    Private Sub sub検索条件設定処理()
        Dim dtbTitle As New DataTable
        Dim intJ As Integer
        Dim dtbJyoken As DataTable
        Dim dtbView As DataView
        Dim mstrView As String = " POSY "

        subdtbTilet_New_Set(dtbTitle)  '帳票タイトルのデータを読込む

        '********************
        '２．選択された条件NO.の読込
        '********************
        intJ = -1
        ' intJ starts at -1 and is passed ByRef. Sub検索条件格納 adds 1 for each row it appends, so
        ' afterwards intJ equals the row count minus one. Example: three criteria appended leave
        ' intJ at 2.
        Sub検索条件格納(dtbTitle, intJ)

        ' ＤｔａｂｌｅをＤＴＶｉｅｗに変換
        dtbView = dtbTitle.DefaultView
        ' Clone copies only the schema, column defaults included. The sorted copy therefore starts
        ' empty, and ImportRow then appends the rows in the view's order.
        dtbJyoken = dtbTitle.Clone

        ' 項目Y座標の昇順にソート
        dtbView.Sort = mstrView

        ' Copying through the sorted view turns the view order into physical row order, which
        ' Sub検索条件設定 relies on because it reads Rows by index. Example: rows with POSY 30, 10 and
        ' 20 end up in the order 10, 20, 30 and fill lbl1, lbl2 and lbl3.
        For Each drv As DataRowView In dtbView
            dtbJyoken.ImportRow(drv.Row)
        Next

        ' The unsorted table is emptied and its variable now refers to the sorted copy, so
        ' everything after this step uses the POSY order.
        dtbTitle.Clear()
        dtbTitle = dtbJyoken
        ' intJ still matches the row count of the sorted copy, because sorting neither adds nor
        ' removes rows.
        Call Sub検索条件設定(dtbTitle, intJ) '印字条件をセットする。

        '終了処理
        dtbTitle = Nothing

        Dim intN As Integer


        ' Radio entry 2 drives lbl11 through gintRbn2_Type, entry 1 drives lbl12 through
        ' gintRbn1_Type, and entry 3 drives lbl13 through gintRbn3_Type. A label is made visible
        ' only when its entry's mintFlag is 1; otherwise it keeps the visibility and text the
        ' layout gives it.
        intN = 2
        If gudtラジオボックス項目Data(intN).mintFlag = 1 Then
            lbl11.Visible = True

            ' The type selects which of mstrchkNm1 to mstrchkNm8 follows the group name, joined by
            ' two spaces. For example, type 3 gives mstrGbxNm, two spaces, then mstrchkNm3. A type
            ' outside 1 to 8 leaves the label visible but with its layout text.
            Select Case gintRbn2_Type
                'レジ
                Case 1
                    Me.lbl11.Text = gudtラジオボックス項目Data(intN).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intN).mstrchkNm1
                    'レポート
                Case 2
                    Me.lbl11.Text = gudtラジオボックス項目Data(intN).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intN).mstrchkNm2
                Case 3
                    Me.lbl11.Text = gudtラジオボックス項目Data(intN).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intN).mstrchkNm3
                Case 4
                    Me.lbl11.Text = gudtラジオボックス項目Data(intN).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intN).mstrchkNm4
                Case 5
                    Me.lbl11.Text = gudtラジオボックス項目Data(intN).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intN).mstrchkNm5
                Case 6
                    Me.lbl11.Text = gudtラジオボックス項目Data(intN).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intN).mstrchkNm6
                Case 7
                    Me.lbl11.Text = gudtラジオボックス項目Data(intN).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intN).mstrchkNm7
                Case 8
                    Me.lbl11.Text = gudtラジオボックス項目Data(intN).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intN).mstrchkNm8
            End Select

        End If

        intN = 1
        If gudtラジオボックス項目Data(intN).mintFlag = 1 Then
            lbl12.Visible = True
            ' Same selection as for lbl11, but using radio entry 1 and gintRbn1_Type.
            Select Case gintRbn1_Type
                'レジ
                Case 1
                    Me.lbl12.Text = gudtラジオボックス項目Data(intN).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intN).mstrchkNm1
                    'レポート
                Case 2

                    Me.lbl12.Text = gudtラジオボックス項目Data(intN).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intN).mstrchkNm2
                Case 3
                    Me.lbl12.Text = gudtラジオボックス項目Data(intN).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intN).mstrchkNm3

                Case 4
                    Me.lbl12.Text = gudtラジオボックス項目Data(intN).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intN).mstrchkNm4

                Case 5
                    Me.lbl12.Text = gudtラジオボックス項目Data(intN).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intN).mstrchkNm5

                Case 6
                    Me.lbl12.Text = gudtラジオボックス項目Data(intN).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intN).mstrchkNm6

                Case 7
                    Me.lbl12.Text = gudtラジオボックス項目Data(intN).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intN).mstrchkNm7

                Case 8
                    Me.lbl12.Text = gudtラジオボックス項目Data(intN).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intN).mstrchkNm8

            End Select

        End If

        intN = 3
        If gudtラジオボックス項目Data(intN).mintFlag = 1 Then
            lbl13.Visible = True
            ' Same selection again, using radio entry 3 and gintRbn3_Type.
            Select Case gintRbn3_Type
                'レジ
                Case 1
                    Me.lbl13.Text = gudtラジオボックス項目Data(intN).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intN).mstrchkNm1
                    'レポート
                Case 2
                    Me.lbl13.Text = gudtラジオボックス項目Data(intN).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intN).mstrchkNm2
                Case 3


                    Me.lbl13.Text = gudtラジオボックス項目Data(intN).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intN).mstrchkNm3

                Case 4

                    Me.lbl13.Text = gudtラジオボックス項目Data(intN).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intN).mstrchkNm4

                Case 5

                    Me.lbl13.Text = gudtラジオボックス項目Data(intN).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intN).mstrchkNm5

                Case 6


                    Me.lbl13.Text = gudtラジオボックス項目Data(intN).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intN).mstrchkNm6

                Case 7

                    Me.lbl13.Text = gudtラジオボックス項目Data(intN).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intN).mstrchkNm7

                Case 8


                    Me.lbl13.Text = gudtラジオボックス項目Data(intN).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intN).mstrchkNm8

            End Select

        End If

        intN = 3

        ' Column headings: lblH1 to lblH3 come from header entry 3 and lblH6 to lblH14 from header
        ' entry 1. lblH4 and lblH5 come from the radio option chosen by gintRbnFlag.
        lblH1.Text = gudt帳票ヘッダー項目Data(intN).mstrHeaderNm1
        lblH2.Text = gudt帳票ヘッダー項目Data(intN).mstrHeaderNm2
        lblH3.Text = gudt帳票ヘッダー項目Data(intN).mstrHeaderNm3


        ' The option caption has every ":" and "*" removed and is trimmed, and the name heading
        ' appends 名称 to it. Example: "*ABC :" becomes "ABC" and "ABC名称". With gintRbnFlag other
        ' than 1 or 2, both headings keep their layout text. The same flag selects the caption
        ' used in the Detail_Format bookmarks.
        Select Case gintRbnFlag
            Case 1
                lblH4.Text = Replace(Replace(gudtラジオボックス項目Data(1).mstrchkNm1, ":", ""), "*", "").Trim()
                lblH5.Text = lblH4.Text & "名称"
            Case 2
                lblH4.Text = Replace(Replace(gudtラジオボックス項目Data(1).mstrchkNm2, ":", ""), "*", "").Trim()
                lblH5.Text = lblH4.Text & "名称"

        End Select

        intN = 1
        lblH6.Text = gudt帳票ヘッダー項目Data(intN).mstrHeaderNm1
        lblH7.Text = gudt帳票ヘッダー項目Data(intN).mstrHeaderNm2
        lblH8.Text = gudt帳票ヘッダー項目Data(intN).mstrHeaderNm3
        lblH9.Text = gudt帳票ヘッダー項目Data(intN).mstrHeaderNm4
        lblH10.Text = gudt帳票ヘッダー項目Data(intN).mstrHeaderNm5
        lblH11.Text = gudt帳票ヘッダー項目Data(intN).mstrHeaderNm6
        lblH12.Text = gudt帳票ヘッダー項目Data(intN).mstrHeaderNm7
        lblH13.Text = gudt帳票ヘッダー項目Data(intN).mstrHeaderNm8
        lblH14.Text = gudt帳票ヘッダー項目Data(intN).mstrHeaderNm9


        Exit Sub
    End Sub
#End Region

#Region "帳票のタイトルデータをセット"
    ''' <summary>
    ''' Gives a table the five columns used for criteria rows. The defaults matter: rows whose TO or
    ''' TOFLAG is never assigned still read "" and 0, so Sub検索条件設定 can convert TOFLAG with CInt and
    ''' shows no range end. The table passed in must not already have these columns, because adding
    ''' a duplicate column name throws.
    ''' </summary>
    Private Sub subdtbTilet_New_Set(ByRef dtbtitle As DataTable)
        dtbtitle.Clear()
        dtbtitle.Columns.Add("NAME", GetType(String))   '項目名称
        dtbtitle.Columns.Add("POSY", GetType(Integer))  '項目名称Y座標(並び替え用)
        dtbtitle.Columns.Add("FROM", GetType(String))   '(FROM)
        ' Rows later write to "TO". A DataTable resolves column names case-insensitively when
        ' there is no exact match, so those writes reach this "To" column.
        dtbtitle.Columns.Add("To", GetType(String))     '(TO)
        dtbtitle.Columns.Add("TOFLAG", GetType(Integer))    'ＴＯ文字列有無フラグ

        dtbtitle.Columns("NAME").DefaultValue = ""
        dtbtitle.Columns("POSY").DefaultValue = 0
        dtbtitle.Columns("FROM").DefaultValue = ""
        dtbtitle.Columns("To").DefaultValue = ""
        dtbtitle.Columns("TOFLAG").DefaultValue = 0


    End Sub
#End Region
#Region "条件データを格納する"
    '-----------------------------------------------------------------------
    '機能：条件データを格納する
    '引数：dtbTitle     As DataTable 
    '                               :検索条件が格納されているデータテーブル
    '      intJ         As Integer   :
    '                               :
    '戻値：なし
    '機能：項目を表示する
    '備考：
    '-----------------------------------------------------------------------
    Private Sub Sub検索条件格納(ByRef dtbTitle As DataTable, ByRef intJ As Integer)

        ' Appends one row per active criterion of gFrmプリント範囲, looping over item numbers 1 to 28.
        ' Numbers 24, 25, 26 and 28 have no branch and never add a row. Each row takes POSY and
        ' the item name (with "*" removed) from gudt項目Data(i), FROM and TO from the matching form
        ' text boxes, and TOFLAG from mintToTxtFlag. intJ is raised once per appended row, so it
        ' stays one less than the row count.
        Dim drow As DataRow
        Dim mFrmPrint As Frmプリント範囲.mFrmプリント範囲

        For i As Integer = 1 To 28

            ' mFrmPrint is assigned again on every pass. Item flags and positions are read through
            ' it, and text box contents through gFrmプリント範囲.
            mFrmPrint = gFrmプリント範囲


            Select Case i

                Case 1  '店舗
                    ' Item 1 is added when its flag is 1 or when gintIni処理店舗 is anything other
                    ' than 99999. TO and TOFLAG are filled only for 99999; otherwise the row keeps
                    ' the defaults "" and 0 and prints just the FROM text. Example: gintIni処理店舗 =
                    ' 5 adds a row even with flag 0, showing txt店舗From alone.
                    If mFrmPrint.gudt項目Data(i).mintFlag = 1 Or gintIni処理店舗 <> 99999 Then

                        intJ += 1

                        drow = dtbTitle.NewRow
                        ' POSY is the sort key, so it decides the slot among lbl1 to lbl10; the
                        ' item number i does not.
                        drow("POSY") = mFrmPrint.gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(mFrmPrint.gudt項目Data(i).mstrName, "*", "") ' 項目名称
                        drow("FROM") = gFrmプリント範囲.txt店舗From.Text 'from
                        '(TO)
                        If gintIni処理店舗 = 99999 Then
                            drow("TO") = gFrmプリント範囲.txt店舗To.Text
                            drow("TOFLAG") = mFrmPrint.gudt項目Data(i).mintToTxtFlag     'ＴＯフラグ
                        End If

                        dtbTitle.Rows.Add(drow) ' DataTable へ Rowを追加
                    End If
                    '自由指定
                    If mFrmPrint.gudt項目Data(i).mintFlag = 10 Or mFrmPrint.gudt項目Data(i).mintFlag = 11 Then

                        intJ += 1

                        drow = dtbTitle.NewRow
                        drow("POSY") = mFrmPrint.gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(mFrmPrint.gudt項目Data(i).mstrName, "*", "") ' 項目名称
                        ' Free selection has no range to print. TOFLAG is written as 0, so
                        ' Sub検索条件設定 shows only the name and 自由選択.
                        drow("FROM") = "自由選択" 'from
                        '(TO)

                        drow("TO") = ""
                        drow("TOFLAG") = 0     'ＴＯフラグ


                        dtbTitle.Rows.Add(drow) ' DataTable へ Rowを追加
                    End If

                Case 2  '年月
                    ' Item 2 depends on whether lbl年月 is visible on the form, not on its flag, and
                    ' always copies both ends of the range.
                    If gFrmプリント範囲.lbl年月.Visible Then

                        intJ += 1

                        drow = dtbTitle.NewRow
                        drow("POSY") = mFrmPrint.gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(mFrmPrint.gudt項目Data(i).mstrName, "*", "") ' 項目名称
                        drow("FROM") = gFrmプリント範囲.txt年月From.Text 'from
                        '(TO)
                        drow("TO") = gFrmプリント範囲.txt年月To.Text
                        drow("TOFLAG") = mFrmPrint.gudt項目Data(i).mintToTxtFlag     'ＴＯフラグ

                        dtbTitle.Rows.Add(drow) ' DataTable へ Rowを追加
                    End If

                Case 3  '日付
                    If mFrmPrint.gudt項目Data(i).mintFlag = 1 Then

                        intJ += 1

                        drow = dtbTitle.NewRow
                        drow("POSY") = mFrmPrint.gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(mFrmPrint.gudt項目Data(i).mstrName, "*", "") ' 項目名称
                        drow("FROM") = gFrmプリント範囲.txt日付From.Text 'from
                        '(TO)
                        If gFrmプリント範囲.txt日付To.Visible Then

                            drow("TO") = gFrmプリント範囲.txt日付To.Text
                            drow("TOFLAG") = mFrmPrint.gudt項目Data(i).mintToTxtFlag     'ＴＯフラグ

                        End If

                        dtbTitle.Rows.Add(drow) ' DataTable へ Rowを追加
                    End If

                    '"大分類"
                Case 4
                    ' Items 4 to 23 and item 27 follow one pattern: flag 1 adds a row with both
                    ' range ends from that item's From and To boxes. TOFLAG is copied from the
                    ' item, so a mintToTxtFlag of 0 still hides the end.
                    If mFrmPrint.gudt項目Data(i).mintFlag = 1 Then

                        intJ += 1

                        drow = dtbTitle.NewRow
                        drow("POSY") = mFrmPrint.gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(mFrmPrint.gudt項目Data(i).mstrName, "*", "") ' 項目名称
                        drow("FROM") = gFrmプリント範囲.txt大分類From.Text 'from
                        '(TO)

                        drow("TO") = gFrmプリント範囲.txt大分類To.Text
                        drow("TOFLAG") = mFrmPrint.gudt項目Data(i).mintToTxtFlag     'ＴＯフラグ


                        dtbTitle.Rows.Add(drow) ' DataTable へ Rowを追加
                    End If

                    '分類
                Case 5

                    If mFrmPrint.gudt項目Data(i).mintFlag = 1 Then

                        intJ += 1

                        drow = dtbTitle.NewRow
                        drow("POSY") = mFrmPrint.gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(mFrmPrint.gudt項目Data(i).mstrName, "*", "") ' 項目名称
                        drow("FROM") = gFrmプリント範囲.txt分類From.Text 'from
                        '(TO)

                        drow("TO") = gFrmプリント範囲.txt分類To.Text
                        drow("TOFLAG") = mFrmPrint.gudt項目Data(i).mintToTxtFlag     'ＴＯフラグ


                        dtbTitle.Rows.Add(drow) ' DataTable へ Rowを追加
                    End If

                    '部門
                Case 6

                    If mFrmPrint.gudt項目Data(i).mintFlag = 1 Then

                        intJ += 1

                        drow = dtbTitle.NewRow
                        drow("POSY") = mFrmPrint.gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(mFrmPrint.gudt項目Data(i).mstrName, "*", "") ' 項目名称
                        drow("FROM") = gFrmプリント範囲.txt部門From.Text 'from
                        '(TO)

                        drow("TO") = gFrmプリント範囲.txt部門To.Text
                        drow("TOFLAG") = mFrmPrint.gudt項目Data(i).mintToTxtFlag     'ＴＯフラグ


                        dtbTitle.Rows.Add(drow) ' DataTable へ Rowを追加
                    End If
                    '自由
                    If mFrmPrint.gudt項目Data(i).mintFlag = 10 Or mFrmPrint.gudt項目Data(i).mintFlag = 11 Then

                        intJ += 1

                        drow = dtbTitle.NewRow
                        drow("POSY") = mFrmPrint.gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(mFrmPrint.gudt項目Data(i).mstrName, "*", "") ' 項目名称
                        drow("FROM") = "自由選択" 'from
                        '(TO)

                        drow("TO") = ""
                        drow("TOFLAG") = 0     'ＴＯフラグ


                        dtbTitle.Rows.Add(drow) ' DataTable へ Rowを追加
                    End If


                    '仕入先
                Case 7

                    If mFrmPrint.gudt項目Data(i).mintFlag = 1 Then

                        intJ += 1

                        drow = dtbTitle.NewRow
                        drow("POSY") = mFrmPrint.gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(mFrmPrint.gudt項目Data(i).mstrName, "*", "") ' 項目名称
                        drow("FROM") = gFrmプリント範囲.txt仕入先From.Text 'from
                        '(TO)

                        drow("TO") = gFrmプリント範囲.txt仕入先To.Text
                        drow("TOFLAG") = mFrmPrint.gudt項目Data(i).mintToTxtFlag     'ＴＯフラグ


                        dtbTitle.Rows.Add(drow) ' DataTable へ Rowを追加
                    End If
                    '自由
                    If mFrmPrint.gudt項目Data(i).mintFlag = 10 Or mFrmPrint.gudt項目Data(i).mintFlag = 11 Then

                        intJ += 1

                        drow = dtbTitle.NewRow
                        drow("POSY") = mFrmPrint.gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(mFrmPrint.gudt項目Data(i).mstrName, "*", "") ' 項目名称
                        drow("FROM") = "自由選択" 'from
                        '(TO)

                        drow("TO") = ""
                        drow("TOFLAG") = 0     'ＴＯフラグ


                        dtbTitle.Rows.Add(drow) ' DataTable へ Rowを追加
                    End If

                    'メーカー
                Case 8
                    If mFrmPrint.gudt項目Data(i).mintFlag = 1 Then

                        intJ += 1

                        drow = dtbTitle.NewRow
                        drow("POSY") = mFrmPrint.gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(mFrmPrint.gudt項目Data(i).mstrName, "*", "") ' 項目名称
                        drow("FROM") = gFrmプリント範囲.txtメーカーFrom.Text 'from
                        '(TO)

                        drow("TO") = gFrmプリント範囲.txtメーカーTo.Text
                        drow("TOFLAG") = mFrmPrint.gudt項目Data(i).mintToTxtFlag     'ＴＯフラグ


                        dtbTitle.Rows.Add(drow) ' DataTable へ Rowを追加
                    End If
                    '自由
                    If mFrmPrint.gudt項目Data(i).mintFlag = 10 Or mFrmPrint.gudt項目Data(i).mintFlag = 11 Then

                        intJ += 1

                        drow = dtbTitle.NewRow
                        drow("POSY") = mFrmPrint.gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(mFrmPrint.gudt項目Data(i).mstrName, "*", "") ' 項目名称
                        drow("FROM") = "自由選択" 'from
                        '(TO)

                        drow("TO") = ""
                        drow("TOFLAG") = 0     'ＴＯフラグ


                        dtbTitle.Rows.Add(drow) ' DataTable へ Rowを追加
                    End If


                    '商品
                Case 9

                    If mFrmPrint.gudt項目Data(i).mintFlag = 1 Then

                        intJ += 1

                        drow = dtbTitle.NewRow
                        drow("POSY") = mFrmPrint.gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(mFrmPrint.gudt項目Data(i).mstrName, "*", "") ' 項目名称
                        drow("FROM") = gFrmプリント範囲.txt商品From.Text 'from
                        '(TO)

                        drow("TO") = gFrmプリント範囲.txt商品To.Text
                        drow("TOFLAG") = mFrmPrint.gudt項目Data(i).mintToTxtFlag     'ＴＯフラグ


                        dtbTitle.Rows.Add(drow) ' DataTable へ Rowを追加
                    End If

                    '得意先
                Case 10
                    If mFrmPrint.gudt項目Data(i).mintFlag = 1 Then

                        intJ += 1

                        drow = dtbTitle.NewRow
                        drow("POSY") = mFrmPrint.gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(mFrmPrint.gudt項目Data(i).mstrName, "*", "") ' 項目名称
                        drow("FROM") = gFrmプリント範囲.txt得意先From.Text 'from
                        '(TO)

                        drow("TO") = gFrmプリント範囲.txt得意先To.Text
                        drow("TOFLAG") = mFrmPrint.gudt項目Data(i).mintToTxtFlag     'ＴＯフラグ


                        dtbTitle.Rows.Add(drow) ' DataTable へ Rowを追加
                    End If

                    '担当者
                Case 11
                    If mFrmPrint.gudt項目Data(i).mintFlag = 1 Then

                        intJ += 1

                        drow = dtbTitle.NewRow
                        drow("POSY") = mFrmPrint.gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(mFrmPrint.gudt項目Data(i).mstrName, "*", "") ' 項目名称
                        drow("FROM") = gFrmプリント範囲.txt担当者From.Text 'from
                        '(TO)

                        drow("TO") = gFrmプリント範囲.txt担当者To.Text
                        drow("TOFLAG") = mFrmPrint.gudt項目Data(i).mintToTxtFlag     'ＴＯフラグ


                        dtbTitle.Rows.Add(drow) ' DataTable へ Rowを追加
                    End If

                    'クラス
                Case 12
                    If mFrmPrint.gudt項目Data(i).mintFlag = 1 Then

                        intJ += 1

                        drow = dtbTitle.NewRow
                        drow("POSY") = mFrmPrint.gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(mFrmPrint.gudt項目Data(i).mstrName, "*", "") ' 項目名称
                        drow("FROM") = gFrmプリント範囲.txtクラスFrom.Text 'from
                        '(TO)

                        drow("TO") = gFrmプリント範囲.txtクラスTo.Text
                        drow("TOFLAG") = mFrmPrint.gudt項目Data(i).mintToTxtFlag     'ＴＯフラグ


                        dtbTitle.Rows.Add(drow) ' DataTable へ Rowを追加
                    End If

                    '委託
                Case 13
                    If mFrmPrint.gudt項目Data(i).mintFlag = 1 Then

                        intJ += 1

                        drow = dtbTitle.NewRow
                        drow("POSY") = mFrmPrint.gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(mFrmPrint.gudt項目Data(i).mstrName, "*", "") ' 項目名称
                        drow("FROM") = gFrmプリント範囲.txt委託From.Text 'from
                        '(TO)

                        drow("TO") = gFrmプリント範囲.txt委託To.Text
                        drow("TOFLAG") = mFrmPrint.gudt項目Data(i).mintToTxtFlag     'ＴＯフラグ


                        dtbTitle.Rows.Add(drow) ' DataTable へ Rowを追加
                    End If

                    'レポート
                Case 14
                    If mFrmPrint.gudt項目Data(i).mintFlag = 1 Then

                        intJ += 1

                        drow = dtbTitle.NewRow
                        drow("POSY") = mFrmPrint.gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(mFrmPrint.gudt項目Data(i).mstrName, "*", "") ' 項目名称
                        drow("FROM") = gFrmプリント範囲.txtレポートFrom.Text 'from
                        '(TO)

                        drow("TO") = gFrmプリント範囲.txtレポートTo.Text
                        drow("TOFLAG") = mFrmPrint.gudt項目Data(i).mintToTxtFlag     'ＴＯフラグ


                        dtbTitle.Rows.Add(drow) ' DataTable へ Rowを追加
                    End If

                    'レジ
                Case 15
                    If mFrmPrint.gudt項目Data(i).mintFlag = 1 Then

                        intJ += 1

                        drow = dtbTitle.NewRow
                        drow("POSY") = mFrmPrint.gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(mFrmPrint.gudt項目Data(i).mstrName, "*", "") ' 項目名称
                        drow("FROM") = gFrmプリント範囲.txtレジFrom.Text 'from
                        '(TO)

                        drow("TO") = gFrmプリント範囲.txtレジTo.Text
                        drow("TOFLAG") = mFrmPrint.gudt項目Data(i).mintToTxtFlag     'ＴＯフラグ


                        dtbTitle.Rows.Add(drow) ' DataTable へ Rowを追加
                    End If

                    '品番
                Case 16

                    If mFrmPrint.gudt項目Data(i).mintFlag = 1 Then

                        intJ += 1

                        drow = dtbTitle.NewRow
                        drow("POSY") = mFrmPrint.gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(mFrmPrint.gudt項目Data(i).mstrName, "*", "") ' 項目名称
                        drow("FROM") = gFrmプリント範囲.txt品番From.Text 'from
                        '(TO)

                        drow("TO") = gFrmプリント範囲.txt品番to.Text
                        drow("TOFLAG") = mFrmPrint.gudt項目Data(i).mintToTxtFlag     'ＴＯフラグ


                        dtbTitle.Rows.Add(drow) ' DataTable へ Rowを追加
                    End If
                    '"カラー
                Case 17

                    If mFrmPrint.gudt項目Data(i).mintFlag = 1 Then

                        intJ += 1

                        drow = dtbTitle.NewRow
                        drow("POSY") = mFrmPrint.gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(mFrmPrint.gudt項目Data(i).mstrName, "*", "") ' 項目名称
                        drow("FROM") = gFrmプリント範囲.txtカラーFrom.Text 'from
                        '(TO)

                        drow("TO") = gFrmプリント範囲.txtカラーTo.Text
                        drow("TOFLAG") = mFrmPrint.gudt項目Data(i).mintToTxtFlag     'ＴＯフラグ


                        dtbTitle.Rows.Add(drow) ' DataTable へ Rowを追加
                    End If
                    '　サイズ
                Case 18

                    If mFrmPrint.gudt項目Data(i).mintFlag = 1 Then

                        intJ += 1

                        drow = dtbTitle.NewRow
                        drow("POSY") = mFrmPrint.gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(mFrmPrint.gudt項目Data(i).mstrName, "*", "") ' 項目名称
                        drow("FROM") = gFrmプリント範囲.txtサイズFrom.Text 'from
                        '(TO)

                        drow("TO") = gFrmプリント範囲.txtサイズTo.Text
                        drow("TOFLAG") = mFrmPrint.gudt項目Data(i).mintToTxtFlag     'ＴＯフラグ


                        dtbTitle.Rows.Add(drow) ' DataTable へ Rowを追加
                    End If

                    '　季節
                Case 19
                    If mFrmPrint.gudt項目Data(i).mintFlag = 1 Then


                        intJ += 1

                        drow = dtbTitle.NewRow
                        drow("POSY") = mFrmPrint.gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(mFrmPrint.gudt項目Data(i).mstrName, "*", "") ' 項目名称
                        drow("FROM") = gFrmプリント範囲.txt季節From.Text 'from
                        '(TO)

                        drow("TO") = gFrmプリント範囲.txt季節To.Text
                        drow("TOFLAG") = mFrmPrint.gudt項目Data(i).mintToTxtFlag     'ＴＯフラグ


                        dtbTitle.Rows.Add(drow) ' DataTable へ Rowを追加
                    End If

                    '自由
                    If mFrmPrint.gudt項目Data(i).mintFlag = 10 Or mFrmPrint.gudt項目Data(i).mintFlag = 11 Then

                        intJ += 1

                        drow = dtbTitle.NewRow
                        drow("POSY") = mFrmPrint.gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(mFrmPrint.gudt項目Data(i).mstrName, "*", "") ' 項目名称
                        drow("FROM") = "自由選択" 'from
                        '(TO)

                        drow("TO") = ""
                        drow("TOFLAG") = 0     'ＴＯフラグ


                        dtbTitle.Rows.Add(drow) ' DataTable へ Rowを追加
                    End If

                ' Items 20 to 23 each use their own pair of date boxes on the form: 年月日, 年月日２,
                ' 年月日３ and 年月日４.
                Case 20  '年月日

                    If mFrmPrint.gudt項目Data(i).mintFlag = 1 Then

                        intJ += 1

                        drow = dtbTitle.NewRow
                        drow("POSY") = mFrmPrint.gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(mFrmPrint.gudt項目Data(i).mstrName, "*", "") ' 項目名称
                        drow("FROM") = gFrmプリント範囲.txt年月日From.Text 'from
                        '(TO)
                        drow("TO") = gFrmプリント範囲.txt年月日To.Text
                        drow("TOFLAG") = mFrmPrint.gudt項目Data(i).mintToTxtFlag     'ＴＯフラグ


                        dtbTitle.Rows.Add(drow) ' DataTable へ Rowを追加
                    End If

                Case 21  '年月日
                    If mFrmPrint.gudt項目Data(i).mintFlag = 1 Then

                        intJ += 1

                        drow = dtbTitle.NewRow
                        drow("POSY") = mFrmPrint.gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(mFrmPrint.gudt項目Data(i).mstrName, "*", "") ' 項目名称
                        drow("FROM") = gFrmプリント範囲.txt年月日２From.Text 'from
                        '(TO)
                        drow("TO") = gFrmプリント範囲.txt年月日２To.Text
                        drow("TOFLAG") = mFrmPrint.gudt項目Data(i).mintToTxtFlag     'ＴＯフラグ


                        dtbTitle.Rows.Add(drow) ' DataTable へ Rowを追加
                    End If


                Case 22 '年月日

                    If mFrmPrint.gudt項目Data(i).mintFlag = 1 Then

                        intJ += 1

                        drow = dtbTitle.NewRow
                        drow("POSY") = mFrmPrint.gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(mFrmPrint.gudt項目Data(i).mstrName, "*", "") ' 項目名称
                        drow("FROM") = gFrmプリント範囲.txt年月日３From.Text 'from
                        '(TO)
                        drow("TO") = gFrmプリント範囲.txt年月日３To.Text
                        drow("TOFLAG") = mFrmPrint.gudt項目Data(i).mintToTxtFlag     'ＴＯフラグ


                        dtbTitle.Rows.Add(drow) ' DataTable へ Rowを追加
                    End If

                Case 23  '年月日
                    If mFrmPrint.gudt項目Data(i).mintFlag = 1 Then

                        intJ += 1

                        drow = dtbTitle.NewRow
                        drow("POSY") = mFrmPrint.gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(mFrmPrint.gudt項目Data(i).mstrName, "*", "") ' 項目名称
                        drow("FROM") = gFrmプリント範囲.txt年月日４From.Text 'from
                        '(TO)
                        drow("TO") = gFrmプリント範囲.txt年月日４To.Text
                        drow("TOFLAG") = mFrmPrint.gudt項目Data(i).mintToTxtFlag     'ＴＯフラグ


                        dtbTitle.Rows.Add(drow) ' DataTable へ Rowを追加
                    End If

                ' Item 27 reads txt店舗１From and txt店舗１To, a pair separate from item 1's boxes, and
                ' depends only on its own flag.
                Case 27 '店舗
                    If mFrmPrint.gudt項目Data(i).mintFlag = 1 Then

                        intJ += 1

                        drow = dtbTitle.NewRow
                        drow("POSY") = mFrmPrint.gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(mFrmPrint.gudt項目Data(i).mstrName, "*", "") ' 項目名称
                        drow("FROM") = gFrmプリント範囲.txt店舗１From.Text 'from
                        '(TO)

                        drow("TO") = gFrmプリント範囲.txt店舗１To.Text
                        drow("TOFLAG") = mFrmPrint.gudt項目Data(i).mintToTxtFlag     'ＴＯフラグ

                        dtbTitle.Rows.Add(drow) ' DataTable へ Rowを追加
                    End If


            End Select

        Next
    End Sub


#End Region
#Region "検索条件の表示"
    '-----------------------------------------------------------------------
    '機能：項目を表示する
    '引数：dtbTitle     As DataTable 
    '                               :帳票項目名称が格納されているデータテーブル
    '戻値：なし
    '機能：項目を表示する
    '備考：
    '-----------------------------------------------------------------------
    Private Sub Sub検索条件設定(ByVal dtbTitle As DataTable, ByVal intmax As Integer)   'dtbTitle

        ' Copies sorted criteria rows 0 to intmax into the ten label groups lbl1 to lbl10, with
        ' slot n taking row n-1. intmax must not exceed the last row index, which the intJ from
        ' Sub検索条件格納 guarantees; with -1 the loop body never runs. Rows from index 10 on match no
        ' Case and are not shown, so at most ten criteria appear.
        Dim drow As DataRow
        Dim intI As Integer
        For intI = 0 To intmax

            ' Rows are read by position, so the caller must pass rows already in display order.
            drow = dtbTitle.Rows(intI)

            Select Case intI
                '項目1
                Case 0

                    ' Each slot always shows its name and FROM text. The Kara label and the TO
                    ' text become visible only when TOFLAG is 1. Slots with TOFLAG 0, and slots
                    ' beyond the row count, keep the visibility the layout gives them.
                    If CInt(drow("TOFLAG")) = 1 Then

                        lbl1Kara.Visible = True
                        lbl1To.Visible = True
                        Me.lbl1To.Text = drow("TO")

                    End If
                    lbl1.Visible = True
                    lbl1From.Visible = True
                    ' Name and FROM are written whatever TOFLAG is, so an empty FROM still makes
                    ' the label visible, with no text.
                    Me.lbl1.Text = drow("NAME")
                    Me.lbl1From.Text = drow("FROM")

                    '項目2
                Case 1

                    ' Slots 2 to 10 repeat slot 1's steps with their own numbered labels.
                    If CInt(drow("TOFLAG")) = 1 Then

                        lbl2Kara.Visible = True
                        lbl2To.Visible = True
                        lbl2To.Text = drow("TO")

                    End If
                    lbl2.Visible = True
                    lbl2From.Visible = True
                    Me.lbl2.Text = drow("NAME")
                    Me.lbl2From.Text = drow("FROM")

                    '項目3
                Case 2

                    If CInt(drow("TOFLAG")) = 1 Then

                        lbl3Kara.Visible = True
                        lbl3To.Visible = True
                        Me.lbl3To.Text = drow("TO")

                    End If
                    lbl3.Visible = True
                    lbl3From.Visible = True
                    Me.lbl3.Text = drow("NAME")
                    Me.lbl3From.Text = drow("FROM")

                    '項目4
                Case 3

                    If CInt(drow("TOFLAG")) = 1 Then

                        lbl4Kara.Visible = True
                        lbl4To.Visible = True
                        Me.lbl4To.Text = drow("TO")

                    End If
                    lbl4.Visible = True
                    lbl4From.Visible = True
                    Me.lbl4.Text = drow("NAME")
                    Me.lbl4From.Text = drow("FROM")

                    '項目5
                Case 4

                    If CInt(drow("TOFLAG")) = 1 Then

                        lbl5Kara.Visible = True
                        lbl5To.Visible = True
                        Me.lbl5To.Text = drow("TO")

                    End If
                    lbl5.Visible = True
                    lbl5From.Visible = True
                    Me.lbl5.Text = drow("NAME")
                    Me.lbl5From.Text = drow("FROM")

                    '項目6
                Case 5

                    If CInt(drow("TOFLAG")) = 1 Then

                        lbl6Kara.Visible = True
                        lbl6To.Visible = True
                        Me.lbl6To.Text = drow("TO")

                    End If

                    lbl6.Visible = True
                    lbl6From.Visible = True
                    Me.lbl6.Text = drow("NAME")
                    Me.lbl6From.Text = drow("FROM")

                    '項目7
                Case 6

                    If CInt(drow("TOFLAG")) = 1 Then

                        lbl7Kara.Visible = True
                        lbl7To.Visible = True
                        Me.lbl7To.Text = drow("TO")

                    End If
                    lbl7.Visible = True
                    lbl7From.Visible = True
                    Me.lbl7.Text = drow("NAME")
                    Me.lbl7From.Text = drow("FROM")

                    '項目8
                Case 7

                    If CInt(drow("TOFLAG")) = 1 Then

                        lbl8Kara.Visible = True
                        lbl8To.Visible = True

                        Me.lbl8To.Text = drow("TO")

                    End If

                    lbl8.Visible = True
                    lbl8From.Visible = True
                    Me.lbl8.Text = drow("NAME")
                    Me.lbl8From.Text = drow("FROM")

                    '項目9
                Case 8

                    If CInt(drow("TOFLAG")) = 1 Then

                        lbl9Kara.Visible = True
                        lbl9To.Visible = True

                        Me.lbl9To.Text = drow("TO")

                    End If
                    lbl9.Visible = True
                    lbl9From.Visible = True
                    Me.lbl9.Text = drow("NAME")
                    Me.lbl9From.Text = drow("FROM")

                    '項目10
                Case 9

                    If CInt(drow("TOFLAG")) = 1 Then

                        lbl10Kara.Visible = True
                        lbl10To.Visible = True
                        Me.lbl10To.Text = drow("TO")

                    End If

                    lbl10.Visible = True
                    lbl10From.Visible = True
                    Me.lbl10.Text = drow("NAME")
                    Me.lbl10From.Text = drow("FROM")

            End Select
        Next

    End Sub
#End Region


End Class
