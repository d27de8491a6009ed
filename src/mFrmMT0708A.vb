' Runs the stocktake total report behind a hidden host form. Load connects to the database, gives
' that connection and the common DB object to every helper, copies the initial settings into
' module globals and reads the screen definition XML. Shown then wires the range form's events,
' fills its header and function-key panels and shows it modally. Each output key runs the
' aggregation form with filters taken from the range form, folds its rows into gdtbMain by store
' and department or maker, and passes the result to the report form, a PDF or a CSV. Closing the
' range form closes this form, whose FormClosed saves settings and releases the globals.
Option Strict Off
Option Explicit On
Imports System.Xml.Serialization

Public Class mFrmMT0708A

    ''' <summary>
    ''' True only when Load opened the database itself through gobjCommDB. FormClosed closes the
    ''' connection only in that case. A connection that was already open when Load ran is left open,
    ''' and a close that happens before Load reached the database closes nothing.
    ''' </summary>
    Private mblnDBOpen As Boolean      '①ADD 2010/02/10

#Region " フォームが閉じられる時 "

    ''' <summary>
    ''' Runs when the host closes, either after the range form's modal loop returns or after F1. It
    ''' writes the staff number, the staff level and the last CSV folder into gobjCommDB's settings,
    ''' then calls psb共通終了, and only then closes the connection and drops the shared objects.
    ''' </summary>
    Private Sub mFrmMT0708A_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        ' Format pads to five digits, so 42 becomes "00042". glngIni担当者 may have been replaced
        ' from the range form when key 1 was handled in gFrmプリント範囲_Out.
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")

        ' Holds the folder of the last CSV export that fully succeeded, set in subＣＳＶ書出処理. The
        ' next run starts its dialog there when gintIniCSV_WRITE_Last is 1.
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        gobjCommDB.psb共通終了()

        'パスワード入れて苦ＤＢに行き着く前に閉じる時があるので
        '行き着く前あったら閉じるしない時は閉じない
        'ローカルＤＢ閉じる
        '①START 2010/02/10

        If mblnDBOpen Then gobjCommDB.mcnnMate.Close()
        '①END   2010/02/10

        gobjCommDB = Nothing


        ' Each shared helper is set to Nothing once the connection is done with. Handlers that can
        ' still fire, such as gFrmプリント範囲_Lost, check gFrmプリント範囲 for Nothing before using it.
        gobjTenpo = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        gobjSystm = Nothing
        gobjSyohn = Nothing
        gobjKyaku = Nothing
        gobjSNAME = Nothing
        gFrmMs_Get = Nothing

        gFrm集計明細 = Nothing
        gFrmプリント範囲 = Nothing

    End Sub

#End Region

#Region " フォームが呼ばれる時 "

    ''' <summary>
    ''' Order matters here. The start path goes to gobjCommDB before pfc共通開始. The connection is
    ''' handed to every helper before any master lookup. The screen definition is read before the
    ''' system and name masters are queried. If start-up or the connection fails, the code shows a
    ''' message and ends the process with End, so nothing after it runs.
    ''' </summary>
    Private Sub mFrmMT0708A_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Header slot 2 of the range form shows this string.
        gstrVER = "Ver " & ProductVersion         'アプリケーションのバージョンを取得

        gstrAPL_PATH = Application.StartupPath  'アプリケーションの開始パスを取得

        gobjCommDB.mstrPATH = gstrAPL_PATH

        If gobjCommDB.pfc共通開始() = False Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
            Exit Sub
        End If

        'DB状況の取得
        If mcnnMate.State = ConnectionState.Closed Then
            ' A closed connection is opened by gobjCommDB, and gobjCommDB's connection then
            ' replaces the module one; Main creates a new, closed connection, so this branch runs
            ' there. An open connection is handed to gobjCommDB instead. Either way, mcnnMate and
            ' gobjCommDB.mcnnMate end up as one object.
            If gobjCommDB.pfcDBOpen() = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
                Exit Sub
            End If
            mcnnMate = gobjCommDB.mcnnMate
            mblnDBOpen = True                       '②ADD 2010/02/10
        Else
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False                      '②ADD 2010/02/10
        End If

        ' Every helper and both child forms share this one connection and, below, the common DB
        ' object. Both must be in place before any fnc…_get call, such as the system master read
        ' further down.
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjKyaku.mcnnMate = gobjCommDB.mcnnMate
        gobjSNAME.mcnnMate = gobjCommDB.mcnnMate
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate

        gobjTenpo.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjKyaku.mobjcommDB = gobjCommDB
        gobjSNAME.mobjcommDB = gobjCommDB
        gFrmプリント範囲.gobjCommDB = gobjCommDB


        'パラメータセット
        gobjCommDB.pfcGetSysdate()
        ' These start stamps come from the database clock. They are replaced by local clock values
        ' near the end of Load.
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        ' Each initial setting is copied into a module global, and later code reads only the
        ' globals. FormClosed writes the staff number, the level and the last CSV folder back from
        ' the globals.
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        gintInt複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last

        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last

        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH                '②ADD 2009/09/08
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH                '②ADD 2009/09/08
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG                          '②ADD 2009/09/08

        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level              '②ADD 2009/09/08
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level              '②ADD 2009/09/08
        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode            'ADD 2009/09/08

        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック          'ADD 2009/09/08
        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord      'ADD 2009/09/08
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo                  'ADD 2009/09/08

        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター

        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日
        gintIni下代表示 = gobjCommDB.Xml初期設定.Xml下代表示
        gintIniTotalPage = gobjCommDB.Xml初期設定.XmlTotalPage

        ' Command returns the command-line arguments as one string. subXml_to_項目Data splits it on
        ' commas into gudtCommandData, and subCommand_処理 turns the first field into gint処理タイプ.
        mstrCommand = Command()

        '画面定義XMLファイルの読込
        Call subXml_画面定義_Read()
        ' A definition that can't be read has closed the form, and FormClosed has let the helpers go.
        If IsDisposed Then Exit Sub

        ' Clearing first and then setting only the company means fncシステム_get reads the record for
        ' gintIni会社 into mudtSYSTM(0). gint期首 and gint締日 taken from it later feed gobj日付管理.
        gobjSystm.subシステム_Clear_All()
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社

        'システムマスタを取得する
        gobjSystm.fncシステム_get()

        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME

        ' Trim drops the padding from each part, so the address is the two lines joined without a
        ' separator.
        gstrSysADDR = gobjSystm.mudtSYSTM(0).mstrADDR1.Trim & gobjSystm.mudtSYSTM(0).mstrADDR2.Trim
        gstrSysNM = gobjSystm.mudtSYSTM(0).mstrNM
        gstrSysTel = gobjSystm.mudtSYSTM(0).mstrTEL

        ' Each name-master value starts at 0 and keeps 0 when fncその他名_get finds no row. A found
        ' row gives VALUE1, which Convert.ToInt32 rounds half to even, so 2.5 becomes 2.
        gintIniCYOUAI = 0

        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            ' Every lookup in this group uses company gintIni会社 and MAIN 999 and changes only SUB
            ' between calls. Fields of mudtSNAME(0) that are not set again keep their values from
            ' the previous call.
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 28              '長相合計チェック
            If .fncその他名_get() = True Then
                gintIniCYOUAI = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)
            End If
            .mudtSNAME(0).mlngSUB = 34
            If .fncその他名_get() = True Then
                gint数量少数桁 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)
            End If
        End With

        gintSyohnTenpoLock = 0
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 40                                      '商品マスタ店舗一括更新項目を凍結
            If .fncその他名_get() = True Then
                gintSyohnTenpoLock = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)
            End If
        End With
        ' The lock value goes into the product helper as well as into the global.
        gobjSyohn.mintSyohnTenpoLock = gintSyohnTenpoLock

        gintInITanaErrPrint = 0
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 30                                      '棚卸在庫超過リスト番号
            If .fncその他名_get() = True Then
                gintInITanaErrPrint = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)
            End If
        End With

        gintIni棚卸Type = 0
        gintIni棚卸補正 = 0
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 11                                      '棚卸処理番号
            ' gintIni棚卸Type decides which stock figures Fncデータ取得実行 requests. A value of 1 asks for
            ' gPara取得(32), and any other value asks for gPara取得(31).
            If .fncその他名_get() = True Then
                gintIni棚卸Type = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)
            End If
            .mudtSNAME(0).mlngSUB = 12                                      '棚卸補正
            If .fncその他名_get() = True Then
                gintIni棚卸補正 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)
            End If
        End With

        ' The date manager is a module-wide object, so it keeps the week start, gint期首 and gint締日
        ' for the rest of the run.
        gobj日付管理.mint週開始 = gintIni週開始曜日
        gobj日付管理.mint期首 = gint期首
        gobj日付管理.mint締日 = gint締日

        ' Replaces the database start stamps read earlier with the local clock, as an 8-digit
        ' yyyyMMdd integer and a 6-digit HHmmss integer. For example, 2:05:09 pm gives 140509.
        gintSTART_Date = CInt(Format(Now, "yyyyMMdd"))
        gintSTART_Time = CInt(Format(Now, "HHmmss"))

        ' Removes any rows left in the two shared tables. Clear keeps their columns.
        gdtbSyohn_H.Clear()
        gdtbKyaku_H.Clear()
    End Sub
#End Region

#Region " フォームが表示される時 "

    ''' <summary>
    ''' Everything the user does happens while the ShowDialog below is open. This handler subscribes
    ''' to the range form's events, copies the definition arrays to it, fills its header and key
    ''' panels and builds gdtbMain. It then blocks until the range form closes and closes this host
    ''' afterwards.
    ''' </summary>
    Private Sub FrmMT0708A_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim intI As Integer

        ' Mono raises Shown even when Load has closed the form.
        If IsDisposed Then Exit Sub

        '子画面の場所を設定
        With gFrmプリント範囲
            ' Each range-form event goes to a handler in this class. gFrmプリント範囲_Out is the one
            ' that runs data retrieval and output; the focus handlers keep only small state.
            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo
            AddHandler .Frmプリント範囲_Disp_New_Go, AddressOf gFrmプリント範囲_Disp_New_Go
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out
            AddHandler .Frmプリント範囲_TxtIn, AddressOf gFrmプリント範囲_TxtIn
            AddHandler .Frmプリント範囲_Lost, AddressOf gFrmプリント範囲_Lost
            AddHandler .Frmプリント範囲_Got, AddressOf gFrmプリント範囲_Got
            AddHandler .Frmプリント範囲_Txtchg, AddressOf gFrmプリント範囲_TxtChg
            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf gFrmプリント範囲_Rbn1Chg
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf gFrmプリント範囲_Rbn2Chg
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf gFrmプリント範囲_Rbn3Chg
            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf gFrmプリント範囲_Chk1Chg
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf gFrmプリント範囲_Chk2Chg

            ' The range form receives the definition file path and the parsed arrays. This copy
            ' needs Load's subXml_画面定義_Read to have filled them already.
            .mstr画面定義_File = mstr画面定義_File

            ' The assignment after each ReDim points the range form's field at the module's array
            ' itself. Both sides therefore see each other's changes. For example, the radio flag
            ' set below is the one fncCSV_Write_Title reads through the module array.
            ReDim .gudtCommandData(gudtCommandData.Length)
            .gudtCommandData = gudtCommandData

            ReDim .gudtチェックボックス項目Data(gudtチェックボックス項目Data.Length)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data
            ReDim .gudtラジオボックス項目Data(gudtラジオボックス項目Data.Length)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data
            ReDim .gudt項目Data(gudt項目Data.Length)
            .gudt項目Data = gudt項目Data

            ' The title is item 0's Memo1 with trailing spaces removed; the built-in definition
            ' gives "棚 卸 合 計 表". The window text drops both full-width and ASCII spaces, which
            ' gives "MT0708A棚卸合計表".
            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd
            .Text = gstrPGMID & Replace(Replace(gHeaderTitle, "　", ""), " ", "")

            ' Header slots hold: 0 the title, 1 the company name, 2 the version, 3 to 8 the store,
            ' terminal and staff labels with their numbers. Slot 11 holds the definition's printer
            ' when it is not blank. "####0" shows 7 as "7".
            .CntHP.mcntHP_Init()
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_NAME(1) = gstrName
            .CntHP.mcntHP_NAME(2) = gstrVER
            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
            If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            .CntHP.mcntHP_Disp()

            ' Each function-key slot gets a label, a caption and colours. gFrmプリント範囲_Out acts on
            ' the values 1, 5, 6, 7, 8 and 17, which match slots captioned here.
            .CntFP.mcntFP_Init()
            .CntFP.mcntFPintF_FUNC(0) = True
            .CntFP.mcntFPintF_FUNC(1) = True
            .CntFP.mcntFPstrL_NAME(1) = "F1"
            .CntFP.mcntFPstrB_NAME(1) = "終了"
            .CntFP.mcntFPcolBColor(1) = Color.LightCoral
            .CntFP.mcntFPcolFColor(1) = Color.Black
            .CntFP.mcntFPintF_FUNC(3) = 0
            .CntFP.mcntFPstrL_NAME(3) = "F3"
            .CntFP.mcntFPstrB_NAME(3) = "中止"
            .CntFP.mcntFPcolBColor(3) = Color.LightPink
            .CntFP.mcntFPcolFColor(3) = Color.Red
            .CntFP.mcntFPintF_FUNC(5) = 1
            .CntFP.mcntFPstrL_NAME(5) = "F5"
            .CntFP.mcntFPstrB_NAME(5) = "表示"
            .CntFP.mcntFPcolBColor(5) = gcolB表示
            .CntFP.mcntFPcolFColor(5) = gcolF表示
            .CntFP.mcntFPintF_FUNC(6) = True
            .CntFP.mcntFPstrL_NAME(6) = "F6"
            .CntFP.mcntFPstrB_NAME(6) = "即印字"
            .CntFP.mcntFPcolBColor(6) = gcolB即印字
            .CntFP.mcntFPcolFColor(6) = gcolF即印字
            .CntFP.mcntFPintF_FUNC(7) = True
            .CntFP.mcntFPstrL_NAME(7) = "F7"
            .CntFP.mcntFPstrB_NAME(7) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(7) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(7) = gcolFＰＤＦ
            .CntFP.mcntFPintF_FUNC(8) = True
            .CntFP.mcntFPstrL_NAME(8) = "F8"
            .CntFP.mcntFPstrB_NAME(8) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(8) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(8) = gcolFＣＳＶ
            .CntFP.mcntFPintF_FUNC(9) = 0
            .CntFP.mcntFPstrL_NAME(9) = "F9"
            .CntFP.mcntFPstrB_NAME(9) = "再分析"
            .CntFP.mcntFPcolBColor(9) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(9) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(12) = 0
            .CntFP.mcntFPstrL_NAME(12) = "F12"
            .CntFP.mcntFPstrB_NAME(12) = "実行"
            .CntFP.mcntFPcolBColor(12) = Color.White
            .CntFP.mcntFPcolFColor(12) = Color.Black

            .CntFP.mcntFPintF_FUNC(13) = 0
            .CntFP.mcntFPstrL_NAME(13) = "F1 "
            .CntFP.mcntFPstrB_NAME(13) = "担当者"
            .CntFP.mcntFPcolBColor(13) = Color.LightGray
            .CntFP.mcntFPcolFColor(13) = Color.Black

            .CntFP.mcntFPintF_FUNC(17) = 0
            .CntFP.mcntFPstrL_NAME(17) = "F5 "
            .CntFP.mcntFPstrB_NAME(17) = "設定"
            .CntFP.mcntFPcolBColor(17) = Color.LightGray
            .CntFP.mcntFPcolFColor(17) = Color.Black

            ' Copies the panel's enable values into the range form's Fkey array for keys 1 to 24.
            ' The explicit assignments further down then override the keys this program uses, so
            ' F12 ends up off and slots 13 and 17 on.
            For intI = 1 To 24
                .Fkey(intI) = .CntFP.mcntFPintF_FUNC(intI)
            Next
            .CntFP.cntsubFP_Disp(1)

            .mblnChk_Cancel = False
            ' Slot 8 is shown again with leading zeros, so 42 becomes "00042", replacing the plain
            ' format set above.
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            .CntHP.mcntHP_Disp()

            .Fkey(1) = True
            .Fkey(3) = True
            .Fkey(5) = True
            .Fkey(6) = True
            .Fkey(7) = True
            .Fkey(8) = True
            .Fkey(12) = False
            .Fkey(13) = True
            .Fkey(17) = True

            .subFkey_Function() './FKeyDisp
            '⑥MOD_end
            Call subCommand_処理()

            ' Sets the first option's check flag of radio group 1. It is the same array the module
            ' holds, because of the assignment above.
            .gudtラジオボックス項目Data(1).mblnchkNm1_Chk = True

            .gblnSNAME_Home_get = True
            Call subGetSnameNM()

            ' Adds gdtbMain's columns and key. It must run only once, because adding a column name
            ' that already exists throws. It must also run before any output key reaches
            ' sub出力データ編集処理.
            SubgdtbMain_Set()
            '⑥ADD_end 2007.08.06

            '非表示でフォーム表示
            .ShowDialog()

            '終わり
            Me.Close()
        End With
    End Sub

    ''' <summary>
    ''' gint処理タイプ comes from the first command-line field. An empty field gives 0; otherwise Val
    ''' reads the leading number, so "3" gives 3 and "abc" gives 0.
    ''' </summary>
    Private Sub subCommand_処理()

        If gudtCommandData(1).mstrConnand = "" Then
            gint処理タイプ = 0
        Else
            gint処理タイプ = CInt(Val(gudtCommandData(1).mstrConnand))
        End If

        '①MOD_end 2007.08.29

    End Sub
#End Region

#Region "イベントプロシージャ定義"
    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)
        Select Case e
        Case -1
        Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Raised when the range form is shown. It limits both register boxes to 0 or 1 and hides their
    ''' combo boxes, sets the date range to its widest text, shows the header title again and puts
    ''' focus on the store box.
    ''' </summary>
    Public Sub gFrmプリント範囲_ShownGo()

        With gFrmプリント範囲
            .txtレジFrom.NnsMinValue = 0
            .txtレジFrom.NnsMaxValue = 1
            .txtレジFrom.NnsOnlyChar = "01"
            .cboレジFrom.Visible = False
            .txtレジFrom.NnsMsg = "入力数値は 0or1 です。"
            .txtレジTo.NnsMinValue = 0
            .txtレジTo.NnsMaxValue = 1
            .txtレジTo.NnsOnlyChar = "01"
            .cboレジTo.Visible = False
            .txtレジTo.NnsMsg = "入力数値は 0or1 です。"

            .txt日付From.Text = "0000/00/00"
            .txt日付To.Text = "9999/99/99"

            '①ADD START 2007.08.22
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_Disp()
            '①ADD END   2007.08.22

            .txt店舗From.Focus()
        End With


    End Sub

    ''' <summary>
    ''' Chooses where the cursor goes for new input. It is the store box only when the store setting
    ''' is 99999 and item 1's flag is 1, and the date box in every other case.
    ''' </summary>
    Public Sub gFrmプリント範囲_Disp_New_Go()
        Dim mFrmPrint As Frmプリント範囲.mFrmプリント範囲


        mFrmPrint = gFrmプリント範囲
        With mFrmPrint

            '①ADD START 2007.08.09
            If gintIni処理店舗 = 99999 Then
                '①ADD END   2007.08.09
                If .gudt項目Data(1).mintFlag = 1 Then
                    .txt店舗From.Focus()
                    .txt店舗From.SelectAll()
                Else
                    .txt日付From.Focus()
                    .txt日付From.SelectAll()
                End If
            Else
                .txt日付From.Focus()        '②ADD 2008/04/01
                .txt日付From.SelectAll()    '②ADD 2008/04/01
                '①ADD START 2007.08.09
            End If
            '①ADD END   2007.08.09

        End With

    End Sub

    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)
        Dim mFrmPrint As Frmプリント範囲.mFrmプリント範囲

        mFrmPrint = gFrmプリント範囲
        Select Case e
        Case Else
        End Select

    End Sub

    ''' <summary>
    ''' Clears mblnChk_Cancel on every focus loss. The Nothing check covers events that arrive after
    ''' FormClosed has released the range form.
    ''' </summary>
    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)
        Dim mFrmPrint As Frmプリント範囲.mFrmプリント範囲

        If gFrmプリント範囲 Is Nothing Then Exit Sub
        mFrmPrint = gFrmプリント範囲
        With mFrmPrint
            If Not .mblnChk_Cancel Then
            End If

            .mblnChk_Cancel = False
        End With

    End Sub

    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)

        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub

    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub

    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub

    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)

        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub

    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub

    ''' <summary>
    ''' Last index passed to gFrmプリント範囲_Got. A repeat of the same index is ignored, and a new index
    ''' replaces the stored one.
    ''' </summary>
    Private mintBakGot_e As Integer '中でチェックする

    Public Sub gFrmプリント範囲_Got(ByVal e As Integer)
        Dim mFrmPrint As Frmプリント範囲.mFrmプリント範囲

        If mintBakGot_e <> e Then
            mintBakGot_e = e
            mFrmPrint = gFrmプリント範囲
            With mFrmPrint
            End With
        Else
        End If


    End Sub

    ''' <summary>
    ''' Shows message 26 and fills gobjCommDB's save-dialog fields, then runs pfcCSV_Write_Main,
    ''' whose status picks the outcome. Only status 0 writes the head line, the title line and one
    ''' line per gdtbMain row. Only a run that writes every line stores the chosen folder in
    ''' gstrIniCSV_WRITE_PATHLast.
    ''' </summary>
    Private Sub subＣＳＶ書出処理()
        With gobjCommDB
            If .FncGET_MSG(26, 26) = True Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
        End With
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        ' With the built-in title, the dialog title becomes "棚卸合計表ＣＳＶ書出し" and the suggested file
        ' name "棚卸合計表_MT0708A.csv".
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"

        ' A setting of 1 starts the dialog in the folder of the last export. Any other value
        ' starts it in the fixed CSV folder.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If

        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"

        'ローカルアクセス処理
        gobjCommDB.pfcCSV_Write_Main()
        ' Status 0 goes on to write. Status 1, 2 and any other value only show messages 21, 22 and
        ' 20 on the panel, and the remembered folder stays as it was.
        Select Case gobjCommDB.mintCSV_Write_Status
            Case 0
                With gobjCommDB
                    If .FncGET_MSG(26, 26) = True Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                If fncCSV_Write_Head() = True Then
                    If fncCSV_Write_Item() = True Then
                        With gobjCommDB
                            If .FncGET_MSG(27, 27) = True Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                        End With
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                        gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                    End If
                End If
            Case 1
                With gobjCommDB
                    If .FncGET_MSG(21, 21) = True Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With
            Case 2
                With gobjCommDB
                    If .FncGET_MSG(22, 22) = True Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With
            Case Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With
        End Select

    End Sub

    ''' <summary>
    ''' The first line is the title without spaces plus the program ID, for example
    ''' "棚卸合計表(MT0708A)". It is the only write that passes False to pfcCSV_Write_Item. A failure
    ''' shows message 20 and stops before the title line.
    ''' </summary>
    Private Function fncCSV_Write_Head() As Boolean
        Dim strData As String

        strData = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbCrLf
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strData) = True Then
            If fncCSV_Write_Title() = True Then
                fncCSV_Write_Head = True
            Else
                fncCSV_Write_Head = False
            End If
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then MsgBox(.mstrMsg_1)
            End With
            fncCSV_Write_Head = False
        End If

    End Function

    ''' <summary>
    ''' Writes the column titles. They are the store and its name, then the grouping code and its
    ''' name, named after radio group 1's first or second option. Nine value titles from header row
    ''' A follow, in the groups 買取, 委託 and 棚卸合計, and this order must match fncCSV_Write_Item. With
    ''' the built-in definition and department grouping the line begins "店舗,店舗名称,部門,部門名称,買取商品_数量,…".
    ''' </summary>
    Private Function fncCSV_Write_Title() As Boolean
        Dim strData As String = ""

        strData = "店舗,店舗名称,"

        Dim intRecCont As Integer = 1
        ' When gintRbnFlag is neither 1 nor 2, no grouping columns are written.
        If gintRbnFlag = 1 Then
            strData = strData & gudtラジオボックス項目Data(intRecCont).mstrchkNm1.Trim & ","
            strData = strData & gudtラジオボックス項目Data(intRecCont).mstrchkNm1.Trim & "名称,"

        ElseIf gintRbnFlag = 2 Then
            strData = strData & gudtラジオボックス項目Data(intRecCont).mstrchkNm2.Trim & ","
            strData = strData & gudtラジオボックス項目Data(intRecCont).mstrchkNm2.Trim & "名称,"
        End If


        intRecCont = 3
        strData = strData & "買取商品_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm1.Trim & ","
        strData = strData & "買取商品_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm2.Trim & ","
        strData = strData & "買取商品_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm3.Trim & ","
        strData = strData & "委託商品_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm4.Trim & ","
        strData = strData & "委託商品_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm5.Trim & ","
        strData = strData & "委託商品_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm6.Trim & ","
        strData = strData & "棚卸合計_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm7.Trim & ","
        strData = strData & "棚卸合計_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm8.Trim & ","
        strData = strData & "棚卸合計_" & gudt帳票ヘッダー項目Data(1).mstrHeaderNm9.Trim & ","


        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then
            fncCSV_Write_Title = True
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then MsgBox(.mstrMsg_1)
            End With
            fncCSV_Write_Title = False
        End If


    End Function

    ''' <summary>
    ''' Writes one line per gdtbMain row and moves the progress bar toward the row count. The first
    ''' failed write shows message 20 and returns False. No later rows are written, and the caller
    ''' then skips the success message and keeps the old folder.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean
        Dim strData As String
        Dim mintRecCount As Integer

        mintRecCount = 0
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = gdtbMain.Rows.Count
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = mintRecCount
        fncCSV_Write_Item = True
        With gdtbMain
            Dim intCntRow As Integer
            Dim mrow As DataRow

            For intCntRow = 0 To .Rows.Count - 1
                mrow = .Rows(intCntRow)


                mintRecCount = mintRecCount + 1
                gFrmプリント範囲.CntFP.mcntFPintPbar(1) = mintRecCount
                gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

                strData = ""
                ' CInt turns each Decimal sum into a whole number, rounding half to even, so 2.5
                ' becomes 2. A value beyond the Integer range throws OverflowException.
                strData = strData & Format(CInt(mrow("TENPO")), "#0") & ","
                strData = strData & CStr(mrow("TNM")) & ","
                strData = strData & Format(CInt(mrow("CD")), "#0") & ","
                strData = strData & CStr(mrow("CNM")) & ","

                ' With gintIni下代表示 at 0 the DKEI-type columns are written empty (",,"), so each
                ' line still has nine value fields under the nine titles. Any other value fills
                ' all three columns per group. Both branches write the K (買取), I (委託) and total
                ' columns in that order.
                If gintIni下代表示 = 0 Then

                    strData = strData & Format(CInt(mrow("KKOSU")), "#0") & ",,"
                    strData = strData & Format(CInt(mrow("KUKEI")), "#0") & ","

                    strData = strData & Format(CInt(mrow("IKOSU")), "#0") & ",,"
                    strData = strData & Format(CInt(mrow("IUKEI")), "#0") & ","

                    strData = strData & Format(CInt(mrow("KOSU")), "#0") & ",,"
                    strData = strData & Format(CInt(mrow("UKEI")), "#0") & ","

                Else

                    strData = strData & Format(CInt(mrow("KKOSU")), "#0") & ","
                    strData = strData & Format(CInt(mrow("KDKEI")), "#0") & ","
                    strData = strData & Format(CInt(mrow("KUKEI")), "#0") & ","

                    strData = strData & Format(CInt(mrow("IKOSU")), "#0") & ","
                    strData = strData & Format(CInt(mrow("IDKEI")), "#0") & ","
                    strData = strData & Format(CInt(mrow("IUKEI")), "#0") & ","

                    strData = strData & Format(CInt(mrow("KOSU")), "#0") & ","
                    strData = strData & Format(CInt(mrow("DKEI")), "#0") & ","
                    strData = strData & Format(CInt(mrow("UKEI")), "#0") & ","

                End If


                If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then
                Else
                    With gobjCommDB
                        If .FncGET_MSG(20, 20) = True Then MsgBox(.mstrMsg_1)
                    End With
                    fncCSV_Write_Item = False
                    Exit Function
                End If
            Next


        End With
    End Function

    Private Function FncCSV_Write(ByVal strData As String) As Boolean

        FncCSV_Write = True
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then MsgBox(.mstrMsg_1)
            End With
            FncCSV_Write = False
        End If
    End Function

    ''' <summary>
    ''' Handles the range form's function keys. Every press first resets the progress bar to 0 of 20
    ''' and clears the message. Values 5 to 8 each check for input errors and fetch data, and go on
    ''' only when both succeed. Before the report form opens, gintPrintType is set to 1 for 5, 2 for
    ''' 6 and 3 for 7; value 8 writes a CSV instead.
    ''' </summary>
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)
        Dim mRptFrm As New mFrmRptPrint
        Dim intPDF_Out As Integer
        Dim mfrmSet As FrmMT0708A_設定
        Dim mFrmPrint As Frmプリント範囲.mFrmプリント範囲

        mFrmPrint = gFrmプリント範囲
        With mFrmPrint
            .CntFP.mcntFPintPbar(0) = 20
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

            Select Case e
                ' Value 17 opens the settings dialog modally and redraws the panel once it closes.
                Case 17
                    mfrmSet = New FrmMT0708A_設定
                    mfrmSet.ShowDialog()
                    mfrmSet = Nothing
                    .CntFP.cntsubFP_Disp(1)
                Case 1
                    ' Value 1 takes the staff number back from the range form, so that FormClosed
                    ' saves it, and then closes both forms.
                    glngIni担当者 = .glngIni担当者
                    Call .Close()
                    Me.Close()
                Case 5
                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then
                            gintPrintType = 1
                            Call mRptFrm.ShowDialog()
                            mRptFrm = Nothing
                        End If
                    End If

                Case 6

                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then
                            gintPrintType = 2

                            ' Printing shows message 24 before the report form opens and message
                            ' 25 after it closes. Refresh paints the panel so that the first
                            ' message is visible while the report runs.
                            With gobjCommDB
                                If .FncGET_MSG(24, 24) = True Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                            gFrmプリント範囲.CntFP.Refresh()
                            Call mRptFrm.ShowDialog()

                            mRptFrm = Nothing
                            With gobjCommDB
                                If .FncGET_MSG(25, 25) = True Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                        End If
                    End If

                Case 7

                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then
                            '②ADD START 2007.04.05
                            With gobjCommDB
                                If .FncGET_MSG(28, 28) = True Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                            '②ADD END

                            intPDF_Out = subPDFFile_Out()

                            ' The report form opens only when the save dialog returned status 0.
                            ' Other statuses have already put their message on the panel.
                            If intPDF_Out = 0 Then
                                gintPrintType = 3
                                Call mRptFrm.ShowDialog()

                                mRptFrm = Nothing
                            End If
                        Else
                            With gobjCommDB
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = "" '②ADD 2007.04.10
                            End With
                            .CntFP.cntsubFP_Disp(5)
                        End If
                    End If
                Case 8

                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then

                            subＣＳＶ書出処理()

                        End If
                    End If
            End Select
        End With
        e = 0

    End Sub

    ''' <summary>
    ''' Returns False and shows message 17 on the panel while the range form reports an input error
    ''' through mblnERR_On. Otherwise it returns True.
    ''' </summary>
    Private Function fnc実行条件チェック() As Boolean
        Dim mFrmPrint As Frmプリント範囲.mFrmプリント範囲

        fnc実行条件チェック = True

        'チェック
        mFrmPrint = gFrmプリント範囲
        With mFrmPrint
            If .mblnERR_On Then
                With gobjCommDB
                    If .FncGET_MSG(17, 17) = True Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End With
                .CntFP.cntsubFP_Disp(5)
                fnc実行条件チェック = False
                Exit Function
            End If


        End With


    End Function

    ''' <summary>
    ''' Turns the range form's inputs into filters in the aggregation form's gPara基本. For an active
    ''' item, a From of 0 with a To at or above the field's maximum means no filter; otherwise the
    ''' range is set. When the item's ToTxtFlag is not 1, From is used for both ends. Flags 10 and
    ''' 11 take the codes ticked in a selection form instead. CLng throws on non-numeric box text.
    ''' </summary>
    Private Sub sub共通項目作成()
        Dim mFrm集計 As Frm集計明細.mFrm集計明細

        mFrm集計 = gFrm集計明細

        '---------------- 共通部項目移送処理
        If gudt項目Data(1).mintFlag <> 0 Then
            ' Store filter: with the store setting at 99999 the range form decides. Any other
            ' setting always filters to that one store, so a setting of 12 gives the range 12 to
            ' 12.
            If gintIni処理店舗 = 99999 Then
                If gudt項目Data(1).mintFlag = 10 Or gudt項目Data(1).mintFlag = 11 Then

                    Call sub店舗_範囲_To_集計()

                Else
                    ' A From of 0 with a To of 99999 clears the store filter. A From of 5 with a
                    ' To of 99999 keeps the range 5 to 99999.
                    If CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
                        mFrm集計.gPara基本(3).blnWhereFlag = False
                    Else
                        mFrm集計.gPara基本(3).blnWhereFlag = True
                        mFrm集計.gPara基本(3).lngFrom = gFrmプリント範囲.txt店舗From.Text
                        mFrm集計.gPara基本(3).lngTo = gFrmプリント範囲.txt店舗To.Text
                    End If
                End If
            Else
                mFrm集計.gPara基本(3).blnWhereFlag = True
                mFrm集計.gPara基本(3).lngFrom = gintIni処理店舗
                mFrm集計.gPara基本(3).lngTo = gintIni処理店舗
            End If
        End If

        ' Items map to parameter slots as 4→4, 5→5, 6→6, 7→7, 8→8, 12→9, 9→10, 11→11, 13→19,
        ' 14→15, 16→26, 17→27, 18→28 and 19→29. Items 4, 5, 11, 12, 13, 14, 16, 17 and 18 need a
        ' flag of exactly 1; items 1, 6, 7, 8, 9 and 19 need any non-zero flag.
        If gudt項目Data(4).mintFlag = 1 Then
            If CLng(gFrmプリント範囲.txt大分類From.Text) = 0 And CLng(gFrmプリント範囲.txt大分類To.Text) >= 9999 Then
            Else
                mFrm集計.gPara基本(4).blnWhereFlag = True

                If gudt項目Data(4).mintToTxtFlag = 1 Then
                    mFrm集計.gPara基本(4).lngFrom = gFrmプリント範囲.txt大分類From.Text
                    mFrm集計.gPara基本(4).lngTo = gFrmプリント範囲.txt大分類To.Text
                Else
                    mFrm集計.gPara基本(4).lngFrom = gFrmプリント範囲.txt大分類From.Text
                    ' In the single-value case only From is read, so a From of 3 gives the range 3
                    ' to 3 whatever To holds.
                    mFrm集計.gPara基本(4).lngTo = gFrmプリント範囲.txt大分類From.Text
                End If

            End If

        End If

        If gudt項目Data(5).mintFlag = 1 Then
            If CLng(gFrmプリント範囲.txt分類From.Text) = 0 And CLng(gFrmプリント範囲.txt分類To.Text) >= 9999 Then
            Else
                mFrm集計.gPara基本(5).blnWhereFlag = True
                If gudt項目Data(5).mintToTxtFlag = 1 Then
                    mFrm集計.gPara基本(5).lngFrom = gFrmプリント範囲.txt分類From.Text
                    mFrm集計.gPara基本(5).lngTo = gFrmプリント範囲.txt分類To.Text
                Else
                    mFrm集計.gPara基本(5).lngFrom = gFrmプリント範囲.txt分類From.Text
                    mFrm集計.gPara基本(5).lngTo = gFrmプリント範囲.txt分類From.Text
                End If
            End If

        End If

        If gudt項目Data(6).mintFlag <> 0 Then

            If gudt項目Data(6).mintFlag = 10 Or gudt項目Data(6).mintFlag = 11 Then

                Call sub部門_範囲_To_集計()

            Else
                If CLng(gFrmプリント範囲.txt部門From.Text) = 0 And CLng(gFrmプリント範囲.txt部門To.Text) >= 9999 Then
                Else
                    mFrm集計.gPara基本(6).blnWhereFlag = True

                    If gudt項目Data(6).mintToTxtFlag = 1 Then
                        mFrm集計.gPara基本(6).lngFrom = gFrmプリント範囲.txt部門From.Text
                        mFrm集計.gPara基本(6).lngTo = gFrmプリント範囲.txt部門To.Text
                    Else
                        mFrm集計.gPara基本(6).lngFrom = gFrmプリント範囲.txt部門From.Text
                        mFrm集計.gPara基本(6).lngTo = gFrmプリント範囲.txt部門From.Text
                    End If

                End If

            End If
        End If

        If gudt項目Data(7).mintFlag <> 0 Then
            If gudt項目Data(7).mintFlag = 10 Or gudt項目Data(7).mintFlag = 11 Then

                Call sub仕入先_範囲_To_集計()

            Else
                If CLng(gFrmプリント範囲.txt仕入先From.Text) = 0 And CLng(gFrmプリント範囲.txt仕入先To.Text) >= 999999 Then
                Else
                    mFrm集計.gPara基本(7).blnWhereFlag = True
                    If gudt項目Data(7).mintToTxtFlag = 1 Then
                        mFrm集計.gPara基本(7).lngFrom = gFrmプリント範囲.txt仕入先From.Text
                        mFrm集計.gPara基本(7).lngTo = gFrmプリント範囲.txt仕入先To.Text
                    Else
                        mFrm集計.gPara基本(7).lngFrom = gFrmプリント範囲.txt仕入先From.Text
                        mFrm集計.gPara基本(7).lngTo = gFrmプリント範囲.txt仕入先From.Text
                    End If

                End If

            End If
        End If

        If gudt項目Data(8).mintFlag <> 0 Then
            If gudt項目Data(8).mintFlag = 10 Or gudt項目Data(8).mintFlag = 11 Then

                Call subメーカー_範囲_To_集計()

            Else
                If CLng(gFrmプリント範囲.txtメーカーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtメーカーTo.Text) >= 999999999 Then
                Else

                    mFrm集計.gPara基本(8).blnWhereFlag = True
                    If gudt項目Data(8).mintToTxtFlag = 1 Then
                        mFrm集計.gPara基本(8).lngFrom = gFrmプリント範囲.txtメーカーFrom.Text
                        mFrm集計.gPara基本(8).lngTo = gFrmプリント範囲.txtメーカーTo.Text
                    Else
                        mFrm集計.gPara基本(8).lngFrom = gFrmプリント範囲.txtメーカーFrom.Text
                        mFrm集計.gPara基本(8).lngTo = gFrmプリント範囲.txtメーカーFrom.Text
                    End If

                End If
            End If
        End If

        If gudt項目Data(12).mintFlag = 1 Then
            If CLng(gFrmプリント範囲.txtクラスFrom.Text) = 0 And CLng(gFrmプリント範囲.txtクラスTo.Text) >= 9999 Then
            Else
                mFrm集計.gPara基本(9).blnWhereFlag = True
                If gudt項目Data(12).mintToTxtFlag = 1 Then
                    mFrm集計.gPara基本(9).lngFrom = gFrmプリント範囲.txtクラスFrom.Text
                    mFrm集計.gPara基本(9).lngTo = gFrmプリント範囲.txtクラスTo.Text
                Else
                    mFrm集計.gPara基本(9).lngFrom = gFrmプリント範囲.txtクラスFrom.Text
                    mFrm集計.gPara基本(9).lngTo = gFrmプリント範囲.txtクラスFrom.Text
                End If
            End If
        End If

        If gudt項目Data(9).mintFlag <> 0 Then
            If CLng(gFrmプリント範囲.txt商品From.Text) = 0 And CLng(gFrmプリント範囲.txt商品To.Text) >= 9999999999999 Then
            Else
                mFrm集計.gPara基本(10).blnWhereFlag = True
                If gudt項目Data(9).mintToTxtFlag = 1 Then
                    mFrm集計.gPara基本(10).lngFrom = gFrmプリント範囲.txt商品From.Text
                    mFrm集計.gPara基本(10).lngTo = gFrmプリント範囲.txt商品To.Text
                Else
                    mFrm集計.gPara基本(10).lngFrom = gFrmプリント範囲.txt商品From.Text
                    mFrm集計.gPara基本(10).lngTo = gFrmプリント範囲.txt商品From.Text
                End If
            End If
        End If

        If gudt項目Data(11).mintFlag = 1 Then
            If CLng(gFrmプリント範囲.txt担当者From.Text) = 0 And CLng(gFrmプリント範囲.txt担当者To.Text) >= 9999999999999 Then
            Else
                mFrm集計.gPara基本(11).blnWhereFlag = True
                If gudt項目Data(11).mintToTxtFlag = 1 Then
                    mFrm集計.gPara基本(11).lngFrom = gFrmプリント範囲.txt担当者From.Text
                    mFrm集計.gPara基本(11).lngTo = gFrmプリント範囲.txt担当者To.Text
                Else
                    mFrm集計.gPara基本(11).lngFrom = gFrmプリント範囲.txt担当者From.Text
                    mFrm集計.gPara基本(11).lngTo = gFrmプリント範囲.txt担当者From.Text
                End If
            End If
        End If


        If gudt項目Data(13).mintFlag = 1 Then
            ' Unlike the other items, only a To exactly equal to 999999999 counts as the full
            ' range here. A larger To still sets a filter.
            If CLng(gFrmプリント範囲.txt委託From.Text) = 0 And CLng(gFrmプリント範囲.txt委託To.Text) = 999999999 Then
            Else
                mFrm集計.gPara基本(19).blnWhereFlag = True
                If gudt項目Data(13).mintToTxtFlag = 1 Then
                    mFrm集計.gPara基本(19).lngFrom = gFrmプリント範囲.txt委託From.Text
                    mFrm集計.gPara基本(19).lngTo = gFrmプリント範囲.txt委託To.Text
                Else
                    mFrm集計.gPara基本(19).lngFrom = gFrmプリント範囲.txt委託From.Text
                    mFrm集計.gPara基本(19).lngTo = gFrmプリント範囲.txt委託From.Text
                End If
            End If
        End If

        If gudt項目Data(14).mintFlag = 1 Then
            If CLng(gFrmプリント範囲.txtレポートFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレポートTo.Text) >= 9999 Then
            Else
                mFrm集計.gPara基本(15).blnWhereFlag = True
                If gudt項目Data(14).mintToTxtFlag = 1 Then
                    mFrm集計.gPara基本(15).lngFrom = gFrmプリント範囲.txtレポートFrom.Text
                    mFrm集計.gPara基本(15).lngTo = gFrmプリント範囲.txtレポートTo.Text
                Else
                    mFrm集計.gPara基本(15).lngFrom = gFrmプリント範囲.txtレポートFrom.Text
                    mFrm集計.gPara基本(15).lngTo = gFrmプリント範囲.txtレポートFrom.Text
                End If
            End If
        End If

        If gudt項目Data(16).mintFlag = 1 Then
            ' Part numbers compare as text. A blank From with a To that sorts at or after
            ' "zzzzzzzzzzzzzzz" means no filter. A chosen range goes to gstrHINBANFrom and
            ' gstrHINBANTo rather than to lngFrom and lngTo.
            If gFrmプリント範囲.txt品番From.Text.Trim = "" And gFrmプリント範囲.txt品番to.Text >= "zzzzzzzzzzzzzzz" Then
            Else
                mFrm集計.gPara基本(26).blnWhereFlag = True
                If gudt項目Data(16).mintToTxtFlag = 1 Then
                    mFrm集計.gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
                    mFrm集計.gstrHINBANTo = gFrmプリント範囲.txt品番to.Text

                Else
                    mFrm集計.gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
                    mFrm集計.gstrHINBANTo = gFrmプリント範囲.txt品番From.Text
                End If
            End If
        End If

        If gudt項目Data(17).mintFlag = 1 Then
            If CLng(gFrmプリント範囲.txtカラーFrom.Text) = 0 And _
               CLng(gFrmプリント範囲.txtカラーTo.Text) >= 999 Then
            Else
                mFrm集計.gPara基本(27).blnWhereFlag = True
                If gudt項目Data(17).mintToTxtFlag = 1 Then
                    mFrm集計.gPara基本(27).lngFrom = gFrmプリント範囲.txtカラーFrom.Text
                    mFrm集計.gPara基本(27).lngTo = gFrmプリント範囲.txtカラーTo.Text
                Else
                    mFrm集計.gPara基本(27).lngFrom = gFrmプリント範囲.txtカラーFrom.Text
                    mFrm集計.gPara基本(27).lngTo = gFrmプリント範囲.txtカラーFrom.Text
                End If
            End If
        End If

        If gudt項目Data(18).mintFlag = 1 Then
            If CLng(gFrmプリント範囲.txtサイズFrom.Text) = 0 And _
               CLng(gFrmプリント範囲.txtサイズTo.Text) >= 999 Then
            Else
                mFrm集計.gPara基本(28).blnWhereFlag = True
                If gudt項目Data(18).mintToTxtFlag = 1 Then
                    mFrm集計.gPara基本(28).lngFrom = gFrmプリント範囲.txtサイズFrom.Text
                    mFrm集計.gPara基本(28).lngTo = gFrmプリント範囲.txtサイズTo.Text
                Else
                    mFrm集計.gPara基本(28).lngFrom = gFrmプリント範囲.txtサイズFrom.Text
                    mFrm集計.gPara基本(28).lngTo = gFrmプリント範囲.txtサイズFrom.Text
                End If
            End If
        End If

        If gudt項目Data(19).mintFlag <> 0 Then
            If gudt項目Data(19).mintFlag = 10 Or gudt項目Data(19).mintFlag = 11 Then

                Call sub季節_範囲_To_集計()

            Else
                If CLng(gFrmプリント範囲.txt季節From.Text) = 0 And _
                   CLng(gFrmプリント範囲.txt季節To.Text) >= 999 Then
                Else
                    mFrm集計.gPara基本(29).blnWhereFlag = True
                    If gudt項目Data(19).mintToTxtFlag = 1 Then
                        mFrm集計.gPara基本(29).lngFrom = gFrmプリント範囲.txt季節From.Text
                        mFrm集計.gPara基本(29).lngTo = gFrmプリント範囲.txt季節To.Text
                    Else
                        mFrm集計.gPara基本(29).lngFrom = gFrmプリント範囲.txt季節From.Text
                        mFrm集計.gPara基本(29).lngTo = gFrmプリント範囲.txt季節From.Text
                    End If
                End If
            End If
        End If

        mFrm集計 = Nothing
    End Sub

    ''' <summary>
    ''' Copies the store codes ticked in the store selection form into the aggregation form's list,
    ''' in order. For example, four entries with 1 and 3 ticked give a list of those two codes and a
    ''' mintTENPO_Free_MAX of 2. ReDim to -1 starts from an empty array, so no earlier codes remain.
    ''' With no ticks the list stays empty while the filter flag is still on.
    ''' </summary>
    Private Sub sub店舗_範囲_To_集計()
        Dim intI As Integer
        Dim mintMax As Integer
        Dim mintCou As Integer
        Dim mFrm集計 As Frm集計明細.mFrm集計明細

        mintMax = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max

        mFrm集計 = gFrm集計明細

        mintCou = -1

        With mFrm集計
            .gPara基本(3).blnWhereFlag = True
            ReDim .mudtTENPO_SET(-1)
            .mintTENPO_Free_MAX = 0
            .mblnTenpoFree = True

            For intI = 0 To mintMax - 1
                If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intI).blnTSEL = True Then
                    mintCou = mintCou + 1
                    .mintTENPO_Free_MAX = mintCou + 1
                    ' ReDim Preserve grows the list by one slot per tick and keeps the codes
                    ' already copied.
                    ReDim Preserve .mudtTENPO_SET(mintCou)
                    .mudtTENPO_SET(mintCou) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intI).intCd
                End If
            Next
        End With

        mFrm集計 = Nothing


    End Sub


    ''' <summary>
    ''' Same pattern as the store copy: ticked departments go into mudtBUMON_SET and their count
    ''' into mintBUMON_Free_MAX.
    ''' </summary>
    Private Sub sub部門_範囲_To_集計()
        Dim intI As Integer
        Dim mintMax As Integer
        Dim mintCou As Integer
        Dim mFrm集計 As Frm集計明細.mFrm集計明細

        mintMax = gFrmプリント範囲.gFrm部門選択.mintBumon_Max

        mFrm集計 = gFrm集計明細

        mintCou = -1

        With mFrm集計
            .gPara基本(6).blnWhereFlag = True
            ReDim .mudtBUMON_SET(-1)
            .mintBUMON_Free_MAX = 0
            .mblnBumonFree = True

            For intI = 0 To mintMax - 1
                If gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intI).blnBSEL = True Then
                    mintCou = mintCou + 1
                    .mintBUMON_Free_MAX = mintCou + 1
                    ReDim Preserve .mudtBUMON_SET(mintCou)
                    .mudtBUMON_SET(mintCou) = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intI).intCd
                End If
            Next
        End With

        mFrm集計 = Nothing


    End Sub

    ''' <summary>
    ''' Same pattern for the supplier selection: ticked codes go into mudtSIIRE_SET and their count
    ''' into mintSIIRE_Free_MAX.
    ''' </summary>
    Private Sub sub仕入先_範囲_To_集計()
        Dim intI As Integer
        Dim mintMax As Integer
        Dim mintCou As Integer
        Dim mFrm集計 As Frm集計明細.mFrm集計明細

        mintMax = gFrmプリント範囲.gFrm仕入選択.mintSiire_Max

        mFrm集計 = gFrm集計明細

        mintCou = -1

        With mFrm集計
            .gPara基本(7).blnWhereFlag = True
            ReDim .mudtSIIRE_SET(-1)
            .mintSIIRE_Free_MAX = 0
            .mblnSiireFree = True

            For intI = 0 To mintMax - 1
                If gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intI).blnSEL = True Then
                    mintCou = mintCou + 1
                    .mintSIIRE_Free_MAX = mintCou + 1
                    ReDim Preserve .mudtSIIRE_SET(mintCou)
                    .mudtSIIRE_SET(mintCou) = gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intI).intCd
                End If
            Next
        End With

        mFrm集計 = Nothing


    End Sub

    ''' <summary>
    ''' Same pattern for the maker selection: ticked codes go into mudtMAKER_SET and their count
    ''' into mintMAKER_Free_MAX.
    ''' </summary>
    Private Sub subメーカー_範囲_To_集計()
        Dim intI As Integer
        Dim mintMax As Integer
        Dim mintCou As Integer
        Dim mFrm集計 As Frm集計明細.mFrm集計明細

        mintMax = gFrmプリント範囲.gFrmメーカー選択.mintmaker_Max

        mFrm集計 = gFrm集計明細

        mintCou = -1

        With mFrm集計
            .gPara基本(8).blnWhereFlag = True
            ReDim .mudtMAKER_SET(-1)
            .mintMAKER_Free_MAX = 0
            .mblnMakerFree = True

            For intI = 0 To mintMax - 1
                If gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intI).blnSEL = True Then
                    mintCou = mintCou + 1
                    .mintMAKER_Free_MAX = mintCou + 1
                    ReDim Preserve .mudtMAKER_SET(mintCou)
                    .mudtMAKER_SET(mintCou) = gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intI).intCd
                End If
            Next
        End With

        mFrm集計 = Nothing


    End Sub

    ''' <summary>
    ''' Same pattern for the season selection: ticked codes go into mudtKISETU_SET and their count
    ''' into mintKISETU_Free_MAX.
    ''' </summary>
    Private Sub sub季節_範囲_To_集計()
        Dim intI As Integer
        Dim mintMax As Integer
        Dim mintCou As Integer
        Dim mFrm集計 As Frm集計明細.mFrm集計明細

        mintMax = gFrmプリント範囲.gFrm季節選択.mintKisetu_Max

        mFrm集計 = gFrm集計明細

        mintCou = -1

        With mFrm集計
            .gPara基本(29).blnWhereFlag = True
            ReDim .mudtKISETU_SET(-1)
            .mintKISETU_Free_MAX = 0
            .mblnKisetuFree = True

            For intI = 0 To mintMax - 1
                If gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intI).blnSEL = True Then
                    mintCou = mintCou + 1
                    .mintKISETU_Free_MAX = mintCou + 1
                    ReDim Preserve .mudtKISETU_SET(mintCou)
                    .mudtKISETU_SET(mintCou) = gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intI).intCd
                End If
            Next
        End With

        mFrm集計 = Nothing


    End Sub

    ''' <summary>
    ''' Sets up the shared save dialog for a PDF. The folder is always gstrIniPDF_PATH, and the
    ''' built-in title gives the name "棚卸合計表_MT0708A.PDF". The status from pfcCSV_Write_Main is
    ''' returned unchanged, and no folder is remembered for PDFs.
    ''' </summary>
    Private Function subPDFFile_Out() As Integer
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"


        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH '②ADD 2007.04.10

        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF" '②ADD 2007 /04.10
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"  '②ADD 2007.04.10
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"  '②ADD 2007.04.10

        'ローカルアクセス処理
        gobjCommDB.pfcCSV_Write_Main()
        ' Status 0 shows message 29. Status 1, 2 and any other value show 22, 23 and 20, which
        ' differ from the CSV path's 21, 22 and 20.
        Select Case gobjCommDB.mintCSV_Write_Status
            Case 0
                With gobjCommDB
                    If .FncGET_MSG(29, 29) = True Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1   '②ADD 2008/04/01
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)


            Case 1
                With gobjCommDB
                    If .FncGET_MSG(22, 22) = True Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With
            Case 2
                With gobjCommDB
                    If .FncGET_MSG(23, 23) = True Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With
            Case Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With
        End Select

        subPDFFile_Out = gobjCommDB.mintCSV_Write_Status

    End Function

    ''' <summary>
    ''' Sets up and runs the aggregation form, then reshapes its result. The radio choice sets
    ''' gintRbnFlag to 1 for department or 2 for maker, and the grouping levels to store 0,
    ''' department or maker 1, product 2 and 委託 3. After the modal run, gudtOutTable_1 becomes
    ''' gDBTableM and its rows go to sub出力データ編集処理. An empty result shows the no-data message and
    ''' returns False, so no output follows.
    ''' </summary>
    Private Function Fncデータ取得実行() As Boolean
        Dim mFrmPrint As Frmプリント範囲.mFrmプリント範囲
        Dim mFrm集計 As Frm集計明細.mFrm集計明細

        Fncデータ取得実行 = True

        mFrmPrint = gFrmプリント範囲
        With mFrmPrint

            ' When neither option is checked, gintRbnFlag keeps its value from the previous run,
            ' which starts at 0.
            If .rbn1_1.Checked = True Then
                gintRbnFlag = 1
            ElseIf .rbn1_2.Checked = True Then
                gintRbnFlag = 2
            End If
            gintRbn1_Type = gintRbnFlag

        End With
        mFrm集計 = gFrm集計明細
        With mFrm集計
            ' subPara_new is called before any parameter is set here. Anything it sets is
            ' therefore overridden by what follows, not the other way round.
            .subPara_new()

            .gintDataTableNo = 1
            .gintBaraType = 0
            .gblnFrmDisp = True

            If gintRbnFlag = 1 Then
                .gPara基本(3).intGroup = 0
                .gPara基本(6).intGroup = 1
                .gPara基本(10).intGroup = 2
                .gPara基本(19).intGroup = 3
            ElseIf gintRbnFlag = 2 Then
                .gPara基本(3).intGroup = 0
                .gPara基本(8).intGroup = 1
                .gPara基本(10).intGroup = 2
                .gPara基本(19).intGroup = 3
            End If

            Call sub共通項目作成()

            '移送処理
            '------------------------------- データ取得項目ワーク ----------------------------

            .gPara取得(41).blnGetFlag = True

            ' Stock figures come from gPara取得(32) when the stocktake type setting is 1 and from
            ' gPara取得(31) otherwise, each with intTotal41 set to 1. gPara取得(41) is requested in
            ' both cases.
            If gintIni棚卸Type = 1 Then
                .gPara取得(32).blnGetFlag = True
                .gPara取得(32).intTotal41 = 1
            Else
                .gPara取得(31).blnGetFlag = True
                .gPara取得(31).intTotal41 = 1
            End If
            .gPara明細(1).blnGetFlag = True
            .gPara明細(2).blnGetFlag = True
            .gPara明細(3).blnGetFlag = True

            '------------------------------- ソート条件 ----------------------------
            .gParaソート(1).blnSort_Flag = True
            ' Sorting by store, then by grouping code, product and GITAKU hands the rows over
            ' grouped. Rows.Find in sub出力データ編集処理 would merge them in any order.
            .gParaソート(1).strSort_Name = "GTENPO"
            .gParaソート(1).intSort_Type = 0
            If gintRbnFlag = 1 Then
                .gParaソート(2).blnSort_Flag = True
                .gParaソート(2).strSort_Name = "GBUMON"
                .gParaソート(2).intSort_Type = 0

            ElseIf gintRbnFlag = 2 Then
                .gParaソート(2).blnSort_Flag = True
                .gParaソート(2).strSort_Name = "GMAKER"
                .gParaソート(2).intSort_Type = 0
            End If
            .gParaソート(3).blnSort_Flag = True
            .gParaソート(3).strSort_Name = "GSYOHN"
            .gParaソート(3).intSort_Type = 0
            .gParaソート(4).blnSort_Flag = True
            .gParaソート(4).strSort_Name = "GITAKU"
            .gParaソート(4).intSort_Type = 0


            '------------------------------- 初期起動情報 ----------------------------
            Call .ShowDialog() 'フォーム起動

            gDBTableM = .gudtOutTable_1
            mdecRec_Cnt_M = .gintRowCo
            mdecRec_Cnt = .gintRowCo

        End With

        Me.Refresh()

        ' mdecRec_Cnt_M is reset from the table's own row count. That count alone decides between
        ' editing the rows and the no-data path.
        mdecRec_Cnt_M = gDBTableM.Rows.Count
        '①ADD END   2007.08.10
        If mdecRec_Cnt_M > 0 Then
            Call sub出力データ編集処理()
        Else
            Call SubNo_Data()
            Fncデータ取得実行 = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Shows message 15 in a box and puts focus on the store box when it is enabled, or on the date
    ''' box otherwise. It then resets the progress bar to 0.
    ''' </summary>
    Private Sub SubNo_Data()
        '入力なし

        With gobjCommDB
            If .FncGET_MSG(15, 15) = True Then
                MsgBox(.mstrMsg_1)
                If gFrmプリント範囲.txt店舗From.Enabled = True Then
                    gFrmプリント範囲.txt店舗From.Focus()
                Else
                    gFrmプリント範囲.txt日付From.Focus()
                End If
                gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0
                gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            End If
        End With

    End Sub
#End Region

#Region "各種定数"

    ''' <summary>
    ''' The path is relative: subXml_画面定義_Read puts gstrAPL_PATH in front, which gives the INI
    ''' folder under the startup path.
    ''' </summary>
    Private mstr画面定義_File As String = "\INI\MT0708A_棚卸合計表.Xml"
    Private mstrXml画面定義_File As String
    ''' <summary>
    ''' Both the read and the write of the definition file use Shift_JIS. A hand-edited file must
    ''' stay in that encoding for its Japanese text to read back unchanged.
    ''' </summary>
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

#End Region

#Region "Xml用関連"
    Public mXml画面定義 As New XmlData
    ''' <summary>
    ''' XmlSerializer writes each public field of XmlData as an element named after it and fills the
    ''' fields back on read. An element missing from the file leaves its field Nothing.
    ''' </summary>
    Dim serializer As New XmlSerializer(GetType(XmlData))

    ''' <summary>
    ''' Each field holds one comma-separated definition line, and the field, not the text, decides
    ''' the target slot. Item lines follow the column layout named in Xml名称. Check and radio lines
    ''' follow the group layout. Header lines give at least 31 names.
    ''' </summary>
    Public Structure XmlData
        Public Xml名称 As String
        Public Xmlタイトル As String
        Public Xml店舗 As String
        Public Xml年月 As String
        Public Xml日付 As String
        Public Xml大分類 As String
        Public Xml分類 As String
        Public Xml部門 As String
        Public Xml仕入先 As String
        Public Xmlメーカー As String
        Public Xml商品 As String
        Public Xml得意先 As String
        Public Xml担当者 As String
        Public Xmlクラス As String
        Public Xml委託 As String
        Public Xmlレポート As String
        Public Xmlレジ As String
        Public Xml品番 As String
        Public Xmlカラー As String
        Public Xmlサイズ As String
        Public Xml季節 As String
        Public Xml年月日 As String
        Public Xml年月日２ As String
        Public Xml年月日３ As String
        Public Xml年月日４ As String
        Public Xml年月日５ As String
        Public Xml店舗１ As String
        Public Xmlテンダー As String
        Public Xmlチェック1 As String
        Public Xmlチェック2 As String
        Public Xmlラジオ1 As String
        Public Xmlラジオ2 As String
        Public Xmlラジオ3 As String
        Public Xml帳票ヘッダーA As String
        Public Xml帳票ヘッダーB As String
        Public Xml帳票ヘッダーC As String
        Public Xml帳票ヘッダーD As String
        Public Xmlプリンター As String
    End Structure

#End Region

#Region "ワーク"
    Private mdecRec_Cnt As Decimal = 0
    Private mdecRec_Cnt_M As Decimal = 0
    Private mdecRec_Cnt_T As Decimal = 0
    Private mTxtBox As NnsTextBox.NnsTextBox
    Private mintTag As Integer
    Private mstrCommand As String
    Private mblnBumonFree_Get As Boolean = False
    Private mblnMakerFree_Get As Boolean = False
    Private mblnkisetFree_Get As Boolean = False
#End Region


#Region "初期設定用"
    '必ず実行

    Private Sub subXml_画面定義_Read()

        ' When the file exists it is read; otherwise the built-in definition is written first.
        ' Either way, subXml_to_項目Data then fills the arrays. That call sits inside the Try, so a
        ' file line that is too short or holds a bad number also ends in message 90 and a closed
        ' form.
        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File

        If System.IO.File.Exists(mstrXml画面定義_File) Then

            'ファイルを読む
            Dim sr As New System.IO.StreamReader( _
            mstrXml画面定義_File, Shift_JIS)

            Try
                mXml画面定義 = CType(serializer.Deserialize(sr), XmlData)
                'ファイルを閉じる
                sr.Close()

                'XMLを制御定義マスターに
                subXml_to_項目Data()

            Catch exp As Exception
                'ファイルを閉じる
                With gobjCommDB
                    If .FncGET_MSG(90, 90) = True Then MsgBox(.mstrMsg_1)
                End With
                sr.Close()
                Me.Close()
                Exit Sub
            End Try

        Else
            'ないから作っちゃう
            Call subXML_NoFile()

            'XMLを制御定義マスターに
            subXml_to_項目Data()

        End If

    End Sub

#End Region

#Region "ファイルなしの場合"
    ''' <summary>
    ''' Builds the default definition in memory and saves it at the path, so the next start reads it
    ''' from disk. The Xml名称 line only names the columns and is never parsed. After the leading
    ''' Dummy, each item line holds name, flag, key, X, Y, index, tab stop, home, order, note flag,
    ''' note text, ToTxt flag, initial From and To, max bytes, copy flag and two memo texts.
    ''' </summary>
    Private Sub subXML_NoFile()

        'ファイルがなければ、こちらで作る。
        With mXml画面定義
            .Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"
            .Xmlタイトル = "Dummy,           ,0001,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,棚 卸 合 計 表                                       ,                  ,"
            ' In the built-in definition, only the title, store, department and maker lines have
            ' flag 0001. Every other item line has 0000, so sub共通項目作成 sets no filter for those
            ' items.
            .Xml店舗 = "Dummy,    店舗*:     ,0001,003,0220,0110,0001,0001,0003,00000,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
            .Xml年月 = "Dummy,基準年月*:     ,0000,000,0220,0160,0000,0000,0900,00000,0002,年月                  ,000000001,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
            .Xml日付 = "Dummy,棚卸日付*:     ,0000,001,0220,0160,0000,0000,0900,00000,0002,日付                  ,000000001,0000000000000,0000099999999,0000000010,00000000,範囲日付を設定してください。                                   ,                  ,"
            .Xml大分類 = "Dummy,大分類*:     ,0000,004,0220,0215,0000,0000,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
            .Xml分類 = "Dummy,分類*:         ,0000,005,0220,0200,0000,0000,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
            .Xml部門 = "Dummy,部門*:      　 ,0001,006,0220,0200,0002,0001,0005,00000,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"
            .Xml仕入先 = "Dummy,仕入先*:     ,0000,007,0220,0210,0000,0000,0008,00000,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"
            .Xmlメーカー = "Dummy,メーカー*: ,0001,008,0220,0250,0003,0001,0009,00000,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"
            .Xml商品 = "Dummy,商品*:         ,0000,010,0220,0415,0000,0000,0101,00000,0000,商品　　              ,000000001,0000000000000,9999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"
            .Xml得意先 = "Dummy,顧客*:       ,0000,012,0220,0210,0000,0000,0022,00000,0000,得意先　              ,000000001,0000000000001,9999999999999,0000000005,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
            .Xml担当者 = "Dummy,担当者*:   　,0000,011,0220,0300,0000,0000,0014,00000,0000,担当者　　            ,000000001,0000000000000,9999999999999,0000000013,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
            .Xmlクラス = "Dummy,クラス*:   　,0000,009,0220,0498,0000,0000,0023,00000,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"
            .Xml委託 = "Dummy,  棚番号 :     ,0000,019,0220,0350,0000,0000,0999,00000,0000,棚番号                ,000000001,0000000000000,0000099999999,0000000008,00000000,棚番号を設定してください　１１or１２　             　　　,                  ,"
            .Xmlレポート = "Dummy,端末番号 : ,0000,015,0220,0380,0000,0000,0999,00000,0000,端末番号              ,000000001,0000000000000,0000000009999,0000000004,00000000,端末番号を設定してください。　０－９９９９９９９９  　　       ,                  ,"
            .Xmlレジ = "Dummy,委託 :         ,0000,020,0220,0410,0000,0000,0999,00000,0001,0：通常　1:委託       ,000000001,0000000000000,0000000000001,0000000001,00000001,委託区分を設定してください。　０－９９９９  　　      　　 ,                  ,"
            ' The part-number line leaves InitFrom blank and sets InitTo to letters. For this
            ' reason item 16 keeps both values as text in sub各項目定義変換処理.
            .Xml品番 = "Dummy,品番*: 　　　　,0000,021,0220,0436,0000,0000,0030,00000,0000,品番番号　            ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　     　　  ,                  ,"
            .Xmlカラー = "Dummy,会社*:   　　,0000,021,0220,0220,0000,0000,1391,00000,0000,会社　　　            ,000000001,0000000000000,0000000009999,0000000003,00000001,会社番号を設定してください。　　　　　　　　　　　　     ,                  ,"
            .Xmlサイズ = "Dummy,船名*:   　　,0000,021,0220,0270,0000,0000,1392,00000,0000,船名　                ,000000001,0000000000000,0000000009999,0000000003,00000001,船名番号を設定してください。　　　　　　　　　　　　     ,                  ,"
            .Xml季節 = "Dummy,部署*:     　　,0000,021,0220,0320,0000,0000,1393,00000,0000,部署　　              ,000000001,0000000000000,0000000009999,0000000001,00000001,部署番号を設定してください。　　　　　　　　　　　　   ,                  ,"
            .Xml年月日 = "Dummy,  伝票日付*: ,0000,001,0220,0410,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000010,00000000,伝票日付を設定してください。                                 ,                  ,"
            .Xml年月日２ = "Dummy,売上期間*: ,0000,001,0220,0265,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,売上対象期間を設定してください。                                 ,                  ,"
            .Xml年月日３ = "Dummy,年月日３*: ,0000,001,0220,0486,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
            .Xml年月日４ = "Dummy,年月日４*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
            .Xml年月日５ = "Dummy,年月日５*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
            .Xml店舗１ = "Dummy,移動先店舗*: ,0000,003,0220,0210,0000,0000,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,移動先店舗を設定してください。　０－９９９９９                   ,                  ,"
            .Xmlテンダー = "Dummy,テンダー*: ,0000,003,0220,0450,0000,0000,1307,00001,0000,テンダー              ,000000001,0000000000000,0000000000999,0000000003,00000000,テンダーを設定してください。　０－９９９                   ,                  ,"

            ' Check and radio lines hold, after Dummy, the group flag, caption, X, Y, width and
            ' height. Eight options follow, each with an enable flag, X, Y and caption, for 39
            ' fields read in all.
            .Xmlチェック1 = "Dummy,0,区分選択  　,220,500,590,062,1,100,024,取置中　,1,250,024,引渡済み,1,400,024,取消済み,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6            ,0,588,014,box7,0,588,014,box8,"
            .Xmlチェック2 = "Dummy,0,０を印字する,220,500,590,062,1,152,024,数量０を印字する,0,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7,0,588,014,box8,"

            .Xmlラジオ1 = "　Dummy,1,集計単位  　,220,500,400,062,1,100,024,部門　　,1,250,024,メーカー,0,400,024,メーカー,0,550,024,端末番号,0,588,024,box5    ,0,588,024,box6            ,0,588,014,box7,0,588,014,box8,"
            .Xmlラジオ2 = "　Dummy,0,期間指定    ,010,100,200,300,1,040,040,日 次   ,1,040,080,週      ,1,040,120,月　次  ,1,040,160,４半期  ,1,040,200,年　次  ,1,040,240,期間指定        ,0,588,014,box7,0,588,014,box8,"
            .Xmlラジオ3 = "　Dummy,0,横軸項目    ,820,360,180,250,1,040,030,売上数  ,1,040,055,売上額  ,1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　        ,1,040,180,粗利益率,1,040,205,粗利益額,"
            '①ADD START 2010/02/15
            .Xml帳票ヘッダーA = "帳表 ,数量,原価,売価,数量,原価,売価,数量,原価,売価,,,,,,,,,,,,,,,,,,,,,,,,"
            ' Fields 1 to 9 of row A above become the nine value titles of the CSV title line, in
            ' groups of 数量, 原価 and 売価.
            .Xml帳票ヘッダーB = "CSV  ,数量,原価,売価,数量,原価,売価,数量,原価,売価,,,,,,,,,,,,,,,,,,,,,,,,"
            '①ADD E N D 2010/02/15
            .Xml帳票ヘッダーC = "Dummy,＜　------　買 取 商 品　------　＞,＜　------　委 託 商 品　------　＞,＜　------　棚 卸 合 計　------　＞,,,,,,,,,,,,,,,,,,,,,,,,,,,"
            .Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
            .Xmlプリンター = ""
            '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊　一括保存＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
            Dim sw As New System.IO.StreamWriter( _
            mstrXml画面定義_File, False, Shift_JIS)
            ' The False given to the StreamWriter above makes it overwrite any existing file
            ' rather than append to it.
            serializer.Serialize(sw, mXml画面定義)
            sw.Close()
            '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊　一括保存＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
        End With

    End Sub

    '必ず実行
    Private Sub subXml_to_項目Data()
        'ファイル情報より項目Data取得
        Dim strData() As String

        gudt項目Data(0).mintHome = 14

        '各項目
        strData = Split(mXml画面定義.Xmlタイトル, ",")
        ' Item slots 0 to 23 follow the order of the XmlData fields from title to 年月日４. Each line
        ' needs at least 19 fields, or the index read throws.
        sub各項目定義変換処理(strData, 0)
        strData = Split(mXml画面定義.Xml店舗, ",")
        sub各項目定義変換処理(strData, 1)
        strData = Split(mXml画面定義.Xml年月, ",")
        sub各項目定義変換処理(strData, 2)
        strData = Split(mXml画面定義.Xml日付, ",")
        sub各項目定義変換処理(strData, 3)
        strData = Split(mXml画面定義.Xml大分類, ",")
        sub各項目定義変換処理(strData, 4)
        strData = Split(mXml画面定義.Xml分類, ",")
        sub各項目定義変換処理(strData, 5)
        strData = Split(mXml画面定義.Xml部門, ",")
        sub各項目定義変換処理(strData, 6)
        strData = Split(mXml画面定義.Xml仕入先, ",")
        sub各項目定義変換処理(strData, 7)
        strData = Split(mXml画面定義.Xmlメーカー, ",")
        sub各項目定義変換処理(strData, 8)
        strData = Split(mXml画面定義.Xml商品, ",")
        sub各項目定義変換処理(strData, 9)
        strData = Split(mXml画面定義.Xml得意先, ",")
        sub各項目定義変換処理(strData, 10)
        strData = Split(mXml画面定義.Xml担当者, ",")
        sub各項目定義変換処理(strData, 11)
        strData = Split(mXml画面定義.Xmlクラス, ",")
        sub各項目定義変換処理(strData, 12)
        strData = Split(mXml画面定義.Xml委託, ",")
        sub各項目定義変換処理(strData, 13)
        strData = Split(mXml画面定義.Xmlレポート, ",")
        sub各項目定義変換処理(strData, 14)
        strData = Split(mXml画面定義.Xmlレジ, ",")
        sub各項目定義変換処理(strData, 15)
        strData = Split(mXml画面定義.Xml品番, ",")
        sub各項目定義変換処理(strData, 16)
        strData = Split(mXml画面定義.Xmlカラー, ",")
        sub各項目定義変換処理(strData, 17)
        strData = Split(mXml画面定義.Xmlサイズ, ",")
        sub各項目定義変換処理(strData, 18)
        strData = Split(mXml画面定義.Xml季節, ",")
        sub各項目定義変換処理(strData, 19)
        strData = Split(mXml画面定義.Xml年月日, ",")
        sub各項目定義変換処理(strData, 20)
        strData = Split(mXml画面定義.Xml年月日２, ",")
        sub各項目定義変換処理(strData, 21)
        strData = Split(mXml画面定義.Xml年月日３, ",")
        sub各項目定義変換処理(strData, 22)
        strData = Split(mXml画面定義.Xml年月日４, ",")
        sub各項目定義変換処理(strData, 23)
        ' In VB a string compared with Nothing is also equal when it is "", so a missing or empty
        ' element skips its slot. Slots 24, 27 and 28 are filled only from these optional lines,
        ' and slots 25 and 26 never are.
        If mXml画面定義.Xml年月日５ = Nothing Then
        Else
            strData = Split(mXml画面定義.Xml年月日５, ",")
            sub各項目定義変換処理(strData, 24)
        End If
        If mXml画面定義.Xml店舗１ = Nothing Then
        Else
            strData = Split(mXml画面定義.Xml店舗１, ",")
            sub各項目定義変換処理(strData, 27)
        End If
        If mXml画面定義.Xmlテンダー = Nothing Then
        Else
            strData = Split(mXml画面定義.Xmlテンダー, ",")
            sub各項目定義変換処理(strData, 28)
        End If

        'チェックボックス
        strData = Split(mXml画面定義.Xmlチェック1, ",")
        subチェックボックス定義変換処理(strData, 1)
        strData = Split(mXml画面定義.Xmlチェック2, ",")
        subチェックボックス定義変換処理(strData, 2)

        'ラジオボタン
        strData = Split(mXml画面定義.Xmlラジオ1, ",")
        subラジオボックス定義変換処理(strData, 1)
        strData = Split(mXml画面定義.Xmlラジオ2, ",")
        subラジオボックス定義変換処理(strData, 2)
        strData = Split(mXml画面定義.Xmlラジオ3, ",")
        subラジオボックス定義変換処理(strData, 3)

        '帳表ヘッダー
        strData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        sub帳票ヘッダー項目定義変換処理(strData, 1)
        strData = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        sub帳票ヘッダー項目定義変換処理(strData, 2)
        strData = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        sub帳票ヘッダー項目定義変換処理(strData, 3)
        strData = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        sub帳票ヘッダー項目定義変換処理(strData, 4)

        ' The printer name is kept here and also in mXml画面定義; Shown puts the mXml画面定義 copy into
        ' header slot 11.
        gstrPrinterNm = mXml画面定義.Xmlプリンター

        'Option項目
        strData = Split(mstrCommand, ",")
        subＣｏｍｍａｎｄ項目定義変換処理(strData)

    End Sub

    ''' <summary>
    ''' Reads fields 1 to 38 and skips field 0. CBool accepts the numeric text, so "1" gives True
    ''' and "0" False. Option captions are trimmed, full-width spaces included, but the group
    ''' caption is kept as written.
    ''' </summary>
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudtチェックボックス項目Data(intI)
            .mintFlag = CInt(strData(1))
            .mstrGbxNm = strData(2)
            .mintLocationX = CInt(strData(3))
            .mintLocationY = CInt(strData(4))
            .mintSizeWidth = CInt(strData(5))
            .mintSizeHeight = CInt(strData(6))
            .mblnchkNm1Flag = CBool(strData(7))
            .mintchkNm1_X = CInt(strData(8))
            .mintchkNm1_Y = CInt(strData(9))
            .mstrchkNm1 = strData(10).Trim
            .mblnchkNm2Flag = CBool(strData(11))
            .mintchkNm2_X = CInt(strData(12))
            .mintchkNm2_Y = CInt(strData(13))
            .mstrchkNm2 = strData(14).Trim
            .mblnchkNm3Flag = CBool(strData(15))
            .mintchkNm3_X = CInt(strData(16))
            .mintchkNm3_Y = CInt(strData(17))
            .mstrchkNm3 = strData(18).Trim
            .mblnchkNm4Flag = CBool(strData(19))
            .mintchkNm4_X = CInt(strData(20))
            .mintchkNm4_Y = CInt(strData(21))
            .mstrchkNm4 = strData(22).Trim
            .mblnchkNm5Flag = CBool(strData(23))
            .mintchkNm5_X = CInt(strData(24))
            .mintchkNm5_Y = CInt(strData(25))
            .mstrchkNm5 = strData(26).Trim
            .mblnchkNm6Flag = CBool(strData(27))
            .mintchkNm6_X = CInt(strData(28))
            .mintchkNm6_Y = CInt(strData(29))
            .mstrchkNm6 = strData(30).Trim
            .mblnchkNm7Flag = CBool(strData(31))
            .mintchkNm7_X = CInt(strData(32))
            .mintchkNm7_Y = CInt(strData(33))
            .mstrchkNm7 = strData(34).Trim
            .mblnchkNm8Flag = CBool(strData(35))
            .mintchkNm8_X = CInt(strData(36))
            .mintchkNm8_Y = CInt(strData(37))
            .mstrchkNm8 = strData(38).Trim

        End With


    End Sub

    ''' <summary>
    ''' Same layout as the check boxes. With the built-in radio 1 line, options 1 and 2 are "部門" and
    ''' "メーカー", the names fncCSV_Write_Title puts into the CSV title.
    ''' </summary>
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudtラジオボックス項目Data(intI)
            .mintFlag = CInt(strData(1))
            .mstrGbxNm = strData(2)
            .mintLocationX = CInt(strData(3))
            .mintLocationY = CInt(strData(4))
            .mintSizeWidth = CInt(strData(5))
            .mintSizeHeight = CInt(strData(6))
            .mblnchkNm1Flag = CBool(strData(7))
            .mintchkNm1_X = CInt(strData(8))
            .mintchkNm1_Y = CInt(strData(9))
            .mstrchkNm1 = strData(10).Trim
            .mblnchkNm2Flag = CBool(strData(11))
            .mintchkNm2_X = CInt(strData(12))
            .mintchkNm2_Y = CInt(strData(13))
            .mstrchkNm2 = strData(14).Trim
            .mblnchkNm3Flag = CBool(strData(15))
            .mintchkNm3_X = CInt(strData(16))
            .mintchkNm3_Y = CInt(strData(17))
            .mstrchkNm3 = strData(18).Trim
            .mblnchkNm4Flag = CBool(strData(19))
            .mintchkNm4_X = CInt(strData(20))
            .mintchkNm4_Y = CInt(strData(21))
            .mstrchkNm4 = strData(22).Trim
            .mblnchkNm5Flag = CBool(strData(23))
            .mintchkNm5_X = CInt(strData(24))
            .mintchkNm5_Y = CInt(strData(25))
            .mstrchkNm5 = strData(26).Trim
            .mblnchkNm6Flag = CBool(strData(27))
            .mintchkNm6_X = CInt(strData(28))
            .mintchkNm6_Y = CInt(strData(29))
            .mstrchkNm6 = strData(30).Trim
            .mblnchkNm7Flag = CBool(strData(31))
            .mintchkNm7_X = CInt(strData(32))
            .mintchkNm7_Y = CInt(strData(33))
            .mstrchkNm7 = strData(34).Trim
            .mblnchkNm8Flag = CBool(strData(35))
            .mintchkNm8_X = CInt(strData(36))
            .mintchkNm8_Y = CInt(strData(37))
            .mstrchkNm8 = strData(38).Trim

        End With


    End Sub

    ''' <summary>
    ''' Skips field 0. A ToTxt value is kept only when the flag is exactly 1, so any other flag
    ''' means a single-value field. Item 16 keeps its initial values as text. Every other item
    ''' converts them with CLng, which throws on blank text.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudt項目Data(intI)
            .mstrName = strData(1)
            .mintFlag = CInt(strData(2))
            .mintKey = CInt(strData(3))
            .mintPosX = CInt(strData(4))
            .mintPosY = CInt(strData(5))
            .mintIndex = CInt(strData(6))
            .mintTabStop = CInt(strData(7))
            .mintHome = CInt(strData(8))
            .mintOrder = CInt(strData(9))
            .mintNoteFlag = CInt(strData(10))
            .mstrNoteContents = strData(11)
            If .mintFlag = 1 Then
                .mintToTxtFlag = CInt(strData(12))
            Else
                .mintToTxtFlag = 0
            End If
            If intI = 16 Then
                .mstrInitFrom = strData(13)
                .mstrInitTo = strData(14).Trim
            Else
                .mlngInitFrom = CLng(strData(13))
                .mlngInitTo = CLng(strData(14))
            End If
            .mintNnsMaxByte = CInt(strData(15))
            .mintCopyFlag = CInt(strData(16))
            .mstrMemo1 = strData(17)
            .mstrMemo2 = strData(18)
        End With
    End Sub


    ''' <summary>
    ''' Up to five comma fields go to gudtCommandData(1) to (5), and any more are ignored. An empty
    ''' command line splits into one empty field, which gives a gudtCommandData(1) of "" and a
    ''' gint処理タイプ of 0.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)
        Dim intI As Integer

        For intI = 0 To strData.GetUpperBound(0)
            Select Case intI
                Case 0
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)

            End Select
        Next
    End Sub

    ''' <summary>
    ''' Field 0 is trimmed and fields 1 to 30 are kept as written. A line with fewer than 31 fields
    ''' throws.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudt帳票ヘッダー項目Data(intI)
            .mstrHeaderNm0 = strData(0).Trim
            .mstrHeaderNm1 = strData(1)
            .mstrHeaderNm2 = strData(2)
            .mstrHeaderNm3 = strData(3)
            .mstrHeaderNm4 = strData(4)
            .mstrHeaderNm5 = strData(5)
            .mstrHeaderNm6 = strData(6)
            .mstrHeaderNm7 = strData(7)
            .mstrHeaderNm8 = strData(8)
            .mstrHeaderNm9 = strData(9)
            .mstrHeaderNm10 = strData(10)
            .mstrHeaderNm11 = strData(11)
            .mstrHeaderNm12 = strData(12)
            .mstrHeaderNm13 = strData(13)
            .mstrHeaderNm14 = strData(14)
            .mstrHeaderNm15 = strData(15)
            .mstrHeaderNm16 = strData(16)
            .mstrHeaderNm17 = strData(17)
            .mstrHeaderNm18 = strData(18)
            .mstrHeaderNm19 = strData(19)

            .mstrHeaderNm20 = strData(20)
            .mstrHeaderNm21 = strData(21)
            .mstrHeaderNm22 = strData(22)
            .mstrHeaderNm23 = strData(23)
            .mstrHeaderNm24 = strData(24)
            .mstrHeaderNm25 = strData(25)
            .mstrHeaderNm26 = strData(26)
            .mstrHeaderNm27 = strData(27)
            .mstrHeaderNm28 = strData(28)
            .mstrHeaderNm29 = strData(29)
            .mstrHeaderNm30 = strData(30)

        End With


    End Sub

    ''' <summary>
    ''' Defines gdtbMain with a primary key of store and code, plus their names. For the totals, the
    ''' I (委託) part and the K (買取) part it adds KOSU, DKEI and UKEI columns. Clear removes rows
    ''' only, so the columns added below stay for the rest of the run.
    ''' </summary>
    Private Sub SubgdtbMain_Set()


        'クリア
        gdtbMain.Clear()
        'キー設定
        '  店舗 族コード　同一  担当者コード 
        Dim Key(1) As DataColumn
        'テーブル作成時
        Key(0) = gdtbMain.Columns.Add("TENPO", GetType(Integer))
        ' The two-column key lets Rows.Find in sub出力データ編集処理 locate the row for a store and code
        ' pair. The search array must give its values in this same order.
        Key(1) = gdtbMain.Columns.Add("CD", GetType(Integer))
        gdtbMain.Columns("TENPO").DefaultValue = 0
        gdtbMain.Columns("CD").DefaultValue = 0
        'テーブル作成時
        gdtbMain.PrimaryKey = Key

        gdtbMain.Columns.Add("TNM", GetType(System.String))
        gdtbMain.Columns("TNM").DefaultValue = ""

        gdtbMain.Columns.Add("CNM", GetType(System.String))
        gdtbMain.Columns("CNM").DefaultValue = ""

        gdtbMain.Columns.Add("KOSU", GetType(Decimal))
        ' With a zero default, a new row's sums start at 0. The first SubgdtbMain_UpDate can then
        ' add to them without a DBNull check.
        gdtbMain.Columns("KOSU").DefaultValue = 0

        gdtbMain.Columns.Add("DKEI", GetType(Decimal))
        gdtbMain.Columns("DKEI").DefaultValue = 0

        gdtbMain.Columns.Add("UKEI", GetType(Decimal))
        gdtbMain.Columns("UKEI").DefaultValue = 0

        gdtbMain.Columns.Add("IKOSU", GetType(Decimal))
        gdtbMain.Columns("IKOSU").DefaultValue = 0

        gdtbMain.Columns.Add("IDKEI", GetType(Decimal))
        gdtbMain.Columns("IDKEI").DefaultValue = 0

        gdtbMain.Columns.Add("IUKEI", GetType(Decimal))
        gdtbMain.Columns("IUKEI").DefaultValue = 0

        gdtbMain.Columns.Add("KKOSU", GetType(Decimal))
        gdtbMain.Columns("KKOSU").DefaultValue = 0

        gdtbMain.Columns.Add("KDKEI", GetType(Decimal))
        gdtbMain.Columns("KDKEI").DefaultValue = 0

        gdtbMain.Columns.Add("KUKEI", GetType(Decimal))
        gdtbMain.Columns("KUKEI").DefaultValue = 0


    End Sub

    ''' <summary>
    ''' Folds the aggregation rows into gdtbMain, one row per store and department or maker. Clear
    ''' first drops the rows from an earlier key press. For example, store 1 and department 10 with
    ''' GITAKU 0 and quantity 3, then GITAKU 1 and quantity 2, give one row with KKOSU 3, IKOSU 2
    ''' and KOSU 5.
    ''' </summary>
    Private Sub sub出力データ編集処理()
        Dim intI As Integer
        Dim intMaxI As Integer
        Dim mrowM As DataRow
        Dim mrowMAIN As DataRow
        Dim KeyM(1) As Object

        intMaxI = gDBTableM.Rows.Count - 1

        '　一括更新テーブルクリア

        gdtbMain.Clear()


        For intI = 0 To intMaxI
            mrowM = gDBTableM.Rows(intI)

            KeyM(0) = CInt(mrowM("GTENPO"))
            ' KeyM(1) follows the same radio choice as the grouping set in Fncデータ取得実行, so the key
            ' matches the codes the aggregation produced.
            If gintRbnFlag = 1 Then
                KeyM(1) = CInt(mrowM("GBUMON"))
            ElseIf gintRbnFlag = 2 Then
                KeyM(1) = CInt(mrowM("GMAKER"))
            End If


            '更新行検索
            mrowMAIN = gdtbMain.Rows.Find(KeyM)

            ' A new row is filled and summed before Rows.Add, so it enters the table already
            ' holding its key. An existing row is only summed.
            If mrowMAIN Is Nothing Then
                mrowMAIN = gdtbMain.NewRow
                Call SubgdtbMain_Insert(mrowMAIN, mrowM)
                Call SubgdtbMain_UpDate(mrowMAIN, mrowM)
                gdtbMain.Rows.Add(mrowMAIN)
            Else
                Call SubgdtbMain_UpDate(mrowMAIN, mrowM)
            End If
        Next


    End Sub


    ''' <summary>
    ''' Sets the key and looks up the names for a new row only, so each store and code pair is
    ''' looked up once per run. A code missing from its master gets "" as its name.
    ''' </summary>
    Private Sub SubgdtbMain_Insert(ByRef RowFind As DataRow, ByVal Row As DataRow)

        RowFind("TENPO") = CInt(Row("GTENPO"))
        RowFind("TNM") = FncTenpo_Nm_Get(CInt(Row("GTENPO")))


        If gintRbnFlag = 1 Then
            RowFind("CD") = CInt(Row("GBUMON"))
            RowFind("CNM") = fncBUMON_Nm_Get(CInt(Row("GBUMON")))

        ElseIf gintRbnFlag = 2 Then
            RowFind("CD") = CInt(Row("GMAKER"))
            RowFind("CNM") = fncMAKER_Nm_Get(CInt(Row("GMAKER")))

        End If

    End Sub


    Private Sub SubgdtbMain_UpDate(ByRef RowFind As DataRow, ByVal Row As DataRow)


        RowFind("KOSU") = CDec(RowFind("KOSU")) + CDec(Row("TOT1_KOSU"))
        RowFind("DKEI") = CDec(RowFind("DKEI")) + CDec(Row("TOT1_DKEI"))
        RowFind("UKEI") = CDec(RowFind("UKEI")) + CDec(Row("TOT1_UKEI"))
        If CInt(Row("GITAKU")) = 0 Then
            RowFind("KKOSU") = CDec(RowFind("KKOSU")) + CDec(Row("TOT1_KOSU"))
            RowFind("KDKEI") = CDec(RowFind("KDKEI")) + CDec(Row("TOT1_DKEI"))
            RowFind("KUKEI") = CDec(RowFind("KUKEI")) + CDec(Row("TOT1_UKEI"))
        ElseIf CInt(Row("GITAKU")) = 1 Then
            RowFind("IKOSU") = CDec(RowFind("IKOSU")) + CDec(Row("TOT1_KOSU"))
            RowFind("IDKEI") = CDec(RowFind("IDKEI")) + CDec(Row("TOT1_DKEI"))
            RowFind("IUKEI") = CDec(RowFind("IUKEI")) + CDec(Row("TOT1_UKEI"))
        End If


    End Sub

#End Region

#Region "名称取得"
    ''' <summary>
    ''' Header slot 1 gets the company name of SNAME (MAIN 999, SUB 0); not found leaves it as it is.
    ''' </summary>
    Private Sub subGetSnameNM()
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 0
            If .fncその他名_get() = True Then
                ' gstrName keeps the name for the rest of the run. Shown fills slot 1 from
                ' gstrName just before this call, so the panel is shown again here with the name
                ' found.
                gstrName = .mudtSNAME(0).mstrNM
                gFrmプリント範囲.CntHP.mcntHP_NAME(1) = gstrName
                gFrmプリント範囲.CntHP.mcntHP_Disp()
            End If
        End With
    End Sub

    ''' <summary>
    ''' A code that is not in the master gives "".
    ''' </summary>
    Private Function FncTenpo_Nm_Get(ByVal intTenpo As Integer) As String
        ' The code is written into mudtTENPO(0) before fnc店舗_get, whose result reports a hit. The
        ' name is then read from that same record.
        gobjTenpo.mudtTENPO(0).mintTENPO = intTenpo
        If gobjTenpo.fnc店舗_get() = True Then Return gobjTenpo.mudtTENPO(0).mstrNM
        Return ""
    End Function

    ''' <summary>
    ''' Same pattern with the department master; a code it does not find gives "".
    ''' </summary>
    Private Function fncBUMON_Nm_Get(ByVal intBumon As Integer) As String
        gobjBumon.mudtBUMON(0).mintBUMON = intBumon
        If gobjBumon.fnc部門_get() = True Then Return gobjBumon.mudtBUMON(0).mstrNM
        Return ""
    End Function

    ''' <summary>
    ''' Maker names are looked up through gFrmMs_Get. The Integer code from gdtbMain widens to Long
    ''' here.
    ''' </summary>
    Private Function fncMAKER_Nm_Get(ByVal lngMaker As Long) As String
        gFrmMs_Get.mudtMAKER(0).mlngMAKER = lngMaker
        If gFrmMs_Get.fncメーカー_get() = True Then Return gFrmMs_Get.mudtMAKER(0).mstrNM
        Return ""
    End Function
#End Region

End Class
