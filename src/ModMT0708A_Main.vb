Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.OracleClient
Imports System.Xml.Serialization


''' <summary>
''' Shared state for this program, read and written directly by its forms.
''' </summary>
Module ModMT0708A_Main

#Region "メイン制御に使用"

    Public gstrVER As String                            'アプリケーションバージョン

#End Region

#Region "common各種"
    ''' <summary>
    ''' FormClosed sets this to Nothing, so nothing may use it after the main form closes.
    ''' </summary>
    Public gobjCommDB As New clsCommDB.mclsCommDB
    ''' <summary>
    ''' Load either adopts gobjCommDB's connection into this or hands this one over. mblnDBOpen
    ''' records which.
    ''' </summary>
    Public mcnnMate As OracleConnection                 'メイン用コネクション

    '-------------------------------------　初期ファイル読込用
    Public gintIni会社 As Integer                    'iniファイルより取得
    Public gintIni店舗 As Integer                    'iniファイルより取得
    Public gstrIni名称 As String                     'iniファイルより取得
    Public gintIni端末 As Integer                    'iniファイルより取得
    Public gstrIni端末名称 As String                 'iniファイルより取得
    ''' <summary>
    ''' Changed from the range form on exit and saved as five digits on close.
    ''' </summary>
    Public glngIni担当者 As Long                    'iniファイルより取得 変更されるため
    Public gintInt複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String            'iniファイルより取得
    Public gstrIniCSV_READ_PATHLast As String        'iniファイルより取得
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String           'iniファイルより取得
    Public gstrIniCSV_WRITE_PATHLast As String       'iniファイルより取得
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String               'iniファイルより取得
    Public gstrIniPDF_PATH As String                '②ADD 2009/09/08
    Public gstrIniLOG_PATH As String                '②ADD 2009/09/08
    Public gstrIniLOG As String                     '②ADD 2009/09/08

    Public gintIni端末Level As Integer              '②ADD 2009/09/08
    Public gintIni担当Level As Integer              '②ADD 2009/09/08

    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIni検索 As Integer                   'iniファイルより取得
    ''' <summary>
    ''' 99999 lets the user choose stores. Any other value fixes the store filter to that value.
    ''' </summary>
    Public gintIni処理店舗 As Integer               'iniファイルより取得
    Public gintIniメンテMode As Integer             '②ADD 2009/09/08
    Public gintIniPrintNo As Integer                '②ADD 2009/09/08
    Public gstrIniプリンター As String              'iniファイルより取得

    Public gintIni週開始曜日 As Integer              'iniファイルより取得
    ''' <summary>
    ''' 0 leaves the cost columns empty in the CSV.
    ''' </summary>
    Public gintIni下代表示 As Integer              'iniファイルより取得
    Public gintIniTotalPage As Integer              '②ADD 2012/09/13

    '-------------------------------------　システム関係
    Public gobjSystm As clsSYSTM.mclsSYSTM

    '-------------------------------------　店舗関係
    Public gobjTenpo As clsTENPO.mclsTENPO          '....mcls => gobjへ変更

    '-------------------------------------　部門関係
    Public gobjBumon As clsBUMON.mclsBUMON

    '-------------------------------------　担当者関係
    Public gobjTanto As clsTANTO.mclsTANTO

    '-------------------------------------　商品・顧客関係
    Public gobjSyohn As clsSYOHN.mclsSYOHN
    Public gobjKyaku As clsKYAKU.mclsKYAKU

    ''' <summary>
    ''' The company name from SNAME (MAIN 999, SUB 0), header slot 1.
    ''' </summary>
    Public gstrName As String = ""

    ''' <summary>
    ''' One row per store and department or maker; built once by SubgdtbMain_Set.
    ''' </summary>
    Public gdtbMain As New DataTable

    ''' <summary>
    ''' The range form's function panel, which the report moves the progress bar on.
    ''' </summary>
    Public gcntFP As Frmプリント範囲.cntFP

    '-------------------------------------　ファンクションキーの色
    Public gcolB表示 As Color = Color.LightSkyBlue
    Public gcolF表示 As Color = Color.Black
    Public gcolB即印字 As Color = Color.LightGreen
    Public gcolF即印字 As Color = Color.Black
    Public gcolBＰＤＦ As Color = Color.Khaki
    Public gcolFＰＤＦ As Color = Color.Black
    Public gcolBＣＳＶ As Color = Color.PaleGoldenrod
    Public gcolFＣＳＶ As Color = Color.Black

    '-------------------------------------　画面定義
    Public gudtCommandData(5) As Frmプリント範囲.udtCommandData
    Public gudt項目Data(28) As Frmプリント範囲.udt項目Data
    Public gudtチェックボックス項目Data(2) As Frmプリント範囲.udtチェックボックス項目Data
    Public gudtラジオボックス項目Data(3) As Frmプリント範囲.udtラジオボックス項目Data
    Public gudt帳票ヘッダー項目Data(4) As Frmプリント範囲.udt帳票ヘッダー項目Data

    Public gHeaderTitle As String

    '-------------------------------------　商品日計用トランテーブル
    Public gdtb商品日計_Tran As New DataTable
    Public gdtb商品日計_Syy As New DataTable
    '-------------------------------------　訂正用トランテーブル
    Public gdtb訂正 As New DataTable
    Public gdtb訂正_trn As New DataTable

    '-------------------------------------　売上日計　
    Public gdtb売上日計_B1 As New DataTable
    '-------------------------------------　ウインドウズ名称対応
    Public gobjSNAME As clsSNAME.mclsSNAME

    '-------------------------------------　各マスタLINKできるように
    Public gFrmMs_Get As FrmMs_Get.mFrmMs_Get

    '④★★★★各帳票ＦＯＲＭＳ
    Public gFrm集計明細 As Frm集計明細.mFrm集計明細 = Nothing
    ''' <summary>
    ''' Load uses this form without checking it, so it must be assigned before the main form loads.
    ''' </summary>
    Public gFrmプリント範囲 As Frmプリント範囲.mFrmプリント範囲 = Nothing             '..mFrm => gFrmへ変更

#End Region

#Region "共通部各種"

    '-------------------------------------　基本共通ワーク
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer

    Public gobj日付管理 As New Cls日付管理

    Public glngKeyCode As Long
    Public gstrSysADDR As String
    Public gintIniCYOUAI As Integer
    Public gstrSysNM As String
    Public gstrSysTel As String
    Public gintKeyshift As Integer
    Public g定休日区分 As Integer

    Public gintIniStartTeigi As Integer
    Public gintIniEndTeigi As Integer
    Public gintIniCallKBN As Integer

    '伝票一括売上計上
    Public gdtb売上計上_B As New DataTable
    Public gdtb売上計上_Know_B As New DataTable

    '値入・原価修正　（商品情報）
    Public gdtbSyohn_H As New DataTable
    Public gdtbKyaku_H As New DataTable
    Public gFrm共通処理 As Cls共通処理.mCls共通処理

#End Region

#Region "集計用"


    Public gHELP_BOXパス As String
    Public gXls_Parameterパス As String

    Public gint処理タイプ As Integer

    Public gstrKakinRENBAN As String
    Public gintKERR_Maisuu As Integer
    Public gstrKERR_KCD() As String
    Public gyjhtt処理区分() As String

    Public gintWinX As Integer
    Public gintWinY As Integer

    Public gFrm集計条件 As Frm集計明細.mFrm集計明細

    Public gintNextPage As Integer

    Public gFrmPrint As Frmプリント範囲.mFrmプリント範囲

    ''' <summary>
    ''' The summary result: GTENPO, GBUMON or GMAKER, GITAKU and the TOT1_* totals.
    ''' </summary>
    Public gDBTableM As DataTable
    Public gDBTableMenu As DataTable
    Public gDBTableT As DataTable

    '①ADD START 2007.08.02
    Public gintCWindow As Integer
    Public gintKeyCd() As String                       '商品キー項目名
    Public gintSijiMode As Integer
    Public gintJKBamt As Integer
    Public gintJDateckKBN As Integer

    Public gintRbn1_Type As Integer
    Public gintRbn2_Type As Integer
    Public gintRbn3_Type As Integer

    Public gintKikanFrom As Integer
    Public gintKikanTo As Integer

    ''' <summary>
    ''' 1 groups by department and 2 by maker. It sets the CSV columns and the second key.
    ''' </summary>
    Public gintRbnFlag As Integer
    Public gintRbnFlag2 As Integer
    Public gintRbnFlag3 As Integer
    Public gintRbnFlag4 As Integer
    '①ADD END   2007.08.02
#End Region

    Public gintIni棚卸Type As Integer
    Public gintIni棚卸補正 As Integer
    Public gint期首 As Integer
    Public gint締日 As Integer
    Public gint数量少数桁 As Integer
    Public gintPrint000 As Integer
    '②ADD_end 2007.08.30

    Public gint端末 As Integer
    Public gint端末Level As Integer
    Public gint担当者 As Integer
    Public gint担当Level As Integer
    Public gblnIni実行 As Boolean
    Public gintSuperPassWord As Integer

    ''' <summary>
    ''' 1 shows, 2 prints, 3 writes a PDF.
    ''' </summary>
    Public gintPrintType As Integer
    Public gintPrintNo As Integer
    Public gintTotalPage As Integer             '②ADD 2012/09/13

    Public gstrPrinterNm As String              '②ADD 2008.09.04
    Public gintSyohnTenpoLock As Integer        '②ADD 2009.06.17 


    Public gstrHINBANFrom As String              '②ADD 2009/09/11
    Public gstrHINBANTo As String                '②ADD 2009/09/11

    ''' <summary>
    ''' Used in the window title, the CSV and PDF file names, and every CSV write call.
    ''' </summary>
    Public gstrPGMID As String = "MT0708A"

    Public gstrAPL_PATH As String
    Public gstrPass As String                  '②ADD 2009/09/16

    Public gintInITanaErrPrint As Integer       '②ADD 2012/06/08

    ''' <summary>
    ''' Creates the connection, the helper objects and the forms, then runs the hidden main form.
    ''' </summary>
    Public Sub Main()
        mcnnMate = New OracleConnection

        gobjSystm = New clsSYSTM.mclsSYSTM
        gobjTenpo = New clsTENPO.mclsTENPO
        gobjBumon = New clsBUMON.mclsBUMON
        gobjTanto = New clsTANTO.mclsTANTO
        gobjSyohn = New clsSYOHN.mclsSYOHN
        gobjKyaku = New clsKYAKU.mclsKYAKU
        gobjSNAME = New clsSNAME.mclsSNAME
        gFrmMs_Get = New FrmMs_Get.mFrmMs_Get

        gFrm集計明細 = New Frm集計明細.mFrm集計明細
        gFrmプリント範囲 = New Frmプリント範囲.mFrmプリント範囲
        gcntFP = gFrmプリント範囲.CntFP

        ' The designer disables the host form, and Mono ignores Close on a disabled form: the host
        ' is enabled before it loads, so that each of its Me.Close() ends the program. Mono's nested
        ' modal loop takes the host's quit, so the host's close ends the thread's loop itself.
        Dim frmMain As New mFrmMT0708A
        Dim frmRange As Frmプリント範囲.mFrmプリント範囲 = gFrmプリント範囲
        frmMain.Enabled = True
        AddHandler frmMain.FormClosed, Sub() Application.ExitThread()
        Application.Run(frmMain)
        ' A message box shown over the range form stays owned by it. Left to Mono's finalizers at
        ' exit, its Dispose lays the range form out with an already finalized Font; disposing the
        ' range form while all is alive lets its owned forms go first.
        frmRange.Dispose()
    End Sub

End Module
