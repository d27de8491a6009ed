Imports System.IO
Imports System.Text

''' <summary>lib/Common through the real database and files.</summary>
Public Class CommonTests

    ''' <summary>
    ''' Shift_JIS is used to decode the files the tested code writes. Decoding those bytes as UTF-8
    ''' would garble the Japanese text that the asserts compare against.
    ''' </summary>
    Private Shared ReadOnly SJIS As Encoding = Encoding.GetEncoding("Shift_JIS")

    Private Shared Function NewDir() As String
        ' Each call makes a new folder named by a GUID in "N" form (32 hex digits, no hyphens), so
        ' no two tests share settings or CSV files. INI is created up front because the settings
        ' file is placed and read there.
        Dim strDir As String = Path.Combine(Path.GetTempPath(), "mt0708a_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(strDir, "INI"))
        Return strDir
    End Function

    Private Shared Function NewCommDB(ByVal strDir As String) As clsCommDB.mclsCommDB
        Return New clsCommDB.mclsCommDB With {.mstrPATH = strDir}
    End Function

    <Fact>
    Public Sub SettingsFile_IsReadWrittenBackInShiftJisAndFailsWhenMissingOrBroken()
        Dim strDir As String = NewDir()
        Dim strFile As String = Path.Combine(strDir, "INI", "初期設定.Xml")
        ' The test starts from the repository's settings file, so the values asserted below for
        ' 会社, 処理店舗 and オラクル are the ones in that copy, and ConnectionString must equal what it
        ' holds.
        File.Copy(Path.Combine(RepoRoot(), "src", "INI", "初期設定.Xml"), strFile)

        Dim objDB = NewCommDB(strDir)
        Assert.True(objDB.pfc共通開始())
        Assert.Equal("1", objDB.Xml初期設定.Xml会社)
        Assert.Equal("99999", objDB.Xml初期設定.Xml処理店舗)
        Assert.Equal(ConnectionString, objDB.Xml初期設定.Xmlオラクル)
        Assert.Equal(1, objDB.mintPrintSEQ_999)

        ' What FormClosed does before psb共通終了.
        objDB.Xml初期設定.Xml担当者 = Format(42, "00000")
        ' A folder path with Japanese characters checks that non-ASCII text survives the Shift_JIS
        ' write and the read back.
        objDB.Xml初期設定.XmlCSV_WRITE_PATHLast = "/tmp/出力"
        objDB.psb共通終了()
        ' The file is read as raw bytes and decoded with Shift_JIS, so the check fails if it was
        ' written in another encoding. The declaration must name shift_jis in lower case.
        Dim strText As String = SJIS.GetString(File.ReadAllBytes(strFile))
        Assert.Contains("encoding=""shift_jis""", strText)
        Assert.Contains("<Xml担当者>00042</Xml担当者>", strText)

        ' A fresh object loads the saved file. This shows that psb共通終了 wrote back the changed
        ' fields and kept the untouched connection string.
        Dim objRe = NewCommDB(strDir)
        Assert.True(objRe.pfc共通開始())
        Assert.Equal("00042", objRe.Xml初期設定.Xml担当者)
        Assert.Equal("/tmp/出力", objRe.Xml初期設定.XmlCSV_WRITE_PATHLast)
        Assert.Equal(ConnectionString, objRe.Xml初期設定.Xmlオラクル)

        ' Truncated XML with unclosed elements, and then a deleted file, must each make pfc共通開始
        ' return False rather than throw.
        File.WriteAllText(strFile, "<XmlData初期設定><Xml会社>")
        Assert.False(NewCommDB(strDir).pfc共通開始())
        File.Delete(strFile)
        Assert.False(NewCommDB(strDir).pfc共通開始())
    End Sub

    <Fact>
    Public Sub DBOpen_OpensWithTheSettingsAndFailsOnAWrongPassword()
        ' No settings file is used here. Xmlオラクル is set directly, so pfcDBOpen works from that
        ' string alone.
        Dim objDB As New clsCommDB.mclsCommDB
        objDB.Xml初期設定.Xmlオラクル = ConnectionString
        Assert.True(objDB.pfcDBOpen())
        Try
            Assert.Equal(ConnectionState.Open, objDB.mcnnMate.State)
            Assert.True(objDB.pfcGetSysdate())
            ' mintSYSDATE holds yyyyMMdd and mintSYSDATE_Time holds HHmmss as integers. Padding to
            ' 8 and 6 digits restores lost leading zeros: time 93005 becomes "093005", that is
            ' 09:30:05, before ParseExact.
            Dim dtm As Date = Date.ParseExact(objDB.mintSYSDATE.ToString("00000000") & objDB.mintSYSDATE_Time.ToString("000000"), "yyyyMMddHHmmss", Nothing)
            ' The database clock may run up to 5 seconds ahead of the test machine or up to 60
            ' seconds behind it.
            Assert.InRange((Now - dtm).TotalSeconds, -5, 60)
        Finally
            ' Closing in Finally keeps a failed assert from leaving the connection open before the
            ' second pfcDBOpen below.
            objDB.mcnnMate.Close()
        End Try

        ' Only the password differs from the working string, so pfcDBOpen must turn the refused
        ' login into False instead of an exception.
        objDB.Xml初期設定.Xmlオラクル = ConnectionString.Replace("Password=mt0708a", "Password=wrong")
        Assert.False(objDB.pfcDBOpen())
    End Sub

    <Fact>
    Public Sub GetMsg_IsTrueOnlyWhenTheFirstMessageExists()
        Using cnn As OracleConnection = Open()
            Dim objDB As New clsCommDB.mclsCommDB With {.mcnnMate = cnn}
            ' The two message numbers fill mstrMsg_1 and mstrMsg_2 in that order.
            Assert.True(objDB.FncGET_MSG(15, 27))
            Assert.Equal("該当するデータがありません。", objDB.mstrMsg_1)
            Assert.Equal("ＣＳＶ書出しが終了しました。", objDB.mstrMsg_2)

            ' The result follows only the first number. 999 has no message, so the call returns
            ' False and mstrMsg_1 is empty, while mstrMsg_2 is still filled from 15.
            Assert.False(objDB.FncGET_MSG(999, 15))
            Assert.Equal("", objDB.mstrMsg_1)
            Assert.Equal("該当するデータがありません。", objDB.mstrMsg_2)

            ' When only the second number is missing, mstrMsg_2 is emptied but the call still
            ' returns True.
            Assert.True(objDB.FncGET_MSG(22, 998))
            Assert.Equal("", objDB.mstrMsg_2)
        End Using
    End Sub

    <Fact>
    Public Sub CsvWriteItem_WritesShiftJisLinesAnewOrAppendedAndFailsOnABadPath()
        Dim objDB = NewCommDB(NewDir())
        objDB.mstrCSV_Write_File_Name = Path.Combine(objDB.mstrPATH, "棚卸合計表_MT0708A.csv")
        ' This existing content lets the test show that a False append flag replaces the file.
        File.WriteAllText(objDB.mstrCSV_Write_File_Name, "old content")

        ' The Boolean is the append flag: False starts the file over and True adds to it. Each
        ' call writes its text followed by CRLF, giving the two-line content asserted next.
        Assert.True(objDB.pfcCSV_Write_Item("MT0708A", False, "店舗,店舗名称,"))
        Assert.True(objDB.pfcCSV_Write_Item("MT0708A", True, "1,本店,"))
        Assert.Equal("店舗,店舗名称," & vbCrLf & "1,本店," & vbCrLf, SJIS.GetString(File.ReadAllBytes(objDB.mstrCSV_Write_File_Name)))

        Assert.True(objDB.pfcCSV_Write_Item("MT0708A", False, "2,駅前店,"))
        Assert.Equal("2,駅前店," & vbCrLf, SJIS.GetString(File.ReadAllBytes(objDB.mstrCSV_Write_File_Name)))

        ' The folder does not exist, so the write must fail with False, not an exception.
        objDB.mstrCSV_Write_File_Name = Path.Combine(objDB.mstrPATH, "no_such_dir", "x.csv")
        Assert.False(objDB.pfcCSV_Write_Item("MT0708A", False, "x"))
    End Sub

    ''' <summary>
    ''' Shows the save dialog and, from a timer, answers it as a user would: types strName and
    ''' presses Save, or presses Cancel when strName is Nothing.
    ''' </summary>
    Private Shared Sub AnswerSaveDialog(ByVal objDB As clsCommDB.mclsCommDB, ByVal strName As String)
        ' The Tick handler runs from the message loop that the modal save dialog pumps. It can
        ' therefore find and answer the dialog while pfcCSV_Write_Main is still blocked showing
        ' it.
        Dim tmr As New Timer With {.Interval = 300}
        AddHandler tmr.Tick,
            Sub()
                For Each frm As Form In Application.OpenForms
                    ' The dialog is recognised by its title equalling mstrCSV_Write_Title. Every
                    ' other open form is skipped.
                    If frm.Text <> objDB.mstrCSV_Write_Title Then Continue For
                    ' The timer is stopped before any click, so the handler does not fire again
                    ' while the dialog closes.
                    tmr.Stop()
                    If strName Is Nothing Then
                        frm.CancelButton.PerformClick()
                    Else
                        For Each ctl As Control In frm.Controls
                            ' Only the combo box still showing the default name mstrCSV_Write_Name
                            ' is taken as the file name box and overwritten.
                            If TypeOf ctl Is ComboBox AndAlso ctl.Text = objDB.mstrCSV_Write_Name Then ctl.Text = strName
                        Next
                        CType(frm.AcceptButton, Button).PerformClick()
                    End If
                    Exit For
                Next
            End Sub
        tmr.Start()
        objDB.pfcCSV_Write_Main()
        ' The timer is disposed only after pfcCSV_Write_Main has returned, by which time the
        ' dialog is closed.
        tmr.Dispose()
        ' Lets Mono take the closed dialog off the display, where the program's tests look for theirs.
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub CsvWriteMain_GivesStatusZeroOneOrTwoAndTheChosenFileAndFolder()
        Dim strDir As String = NewDir()
        Dim objDB As New clsCommDB.mclsCommDB With {.mstrCSV_Write_Title = "棚卸合計表ＣＳＶ書出し",
            .mstrCSV_Write_Path = strDir, .mstrCSV_Write_Name = "棚卸合計表_MT0708A.csv",
            .mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV", .mstrCSV_Write_Filter_Chk = ".CSV"}

        ' Cancel gives status 1. A name whose extension is not mstrCSV_Write_Filter_Chk, such as
        ' "out.txt", gives 2.
        AnswerSaveDialog(objDB, Nothing)
        Assert.Equal(1, objDB.mintCSV_Write_Status)

        AnswerSaveDialog(objDB, "out.txt")
        Assert.Equal(2, objDB.mintCSV_Write_Status)

        ' A lower-case ".csv" in another folder still gives 0, so the extension check ignores
        ' case. Afterwards mstrCSV_Write_Path becomes the chosen file's folder, INI, not the
        ' folder it started with.
        AnswerSaveDialog(objDB, Path.Combine(strDir, "INI", "out.csv"))
        Assert.Equal(0, objDB.mintCSV_Write_Status)
        Assert.Equal(Path.Combine(strDir, "INI", "out.csv"), objDB.mstrCSV_Write_File_Name)
        Assert.Equal(Path.Combine(strDir, "INI"), objDB.mstrCSV_Write_Path)
    End Sub

    <Fact>
    Public Sub SystemAndSnameLookups_FillTheRowOrSayNotFound()
        ' LoadSample resets the sample rows, so the fixed names and values below are what the
        ' tables hold.
        LoadSample()
        Using cnn As OracleConnection = Open()
            Dim objSys As New clsSYSTM.mclsSYSTM With {.mcnnMate = cnn}
            ' Row 0 of mudtSYSTM is both key and result. It is cleared, then given only the
            ' company number before each lookup.
            objSys.subシステム_Clear_All()
            objSys.mudtSYSTM(0).mintKAISYA = 1
            Assert.True(objSys.fncシステム_get())
            With objSys.mudtSYSTM(0)
                Assert.Equal("株式会社サンプル商事", .mstrNM)
                ' The address parts are trimmed before comparison, so any padding in the stored
                ' columns does not matter.
                Assert.Equal("東京都千代田区１－２－３", .mstrADDR1.Trim & .mstrADDR2.Trim)
                Assert.Equal("03-1234-5678", .mstrTEL)
                Assert.Equal(4, .mintHAJIME)
                Assert.Equal(31, .mintSIME)
            End With

            objSys.subシステム_Clear_All()
            objSys.mudtSYSTM(0).mintKAISYA = 9
            Assert.False(objSys.fncシステム_get())
            ' After a failed lookup, the name, address, telephone and start month are all empty or
            ' zero.
            Assert.Equal("", objSys.mudtSYSTM(0).mstrADDR1.Trim & objSys.mudtSYSTM(0).mstrADDR2.Trim & objSys.mudtSYSTM(0).mstrNM & objSys.mudtSYSTM(0).mstrTEL)
            Assert.Equal(0, objSys.mudtSYSTM(0).mintHAJIME)

            Dim objSname As New clsSNAME.mclsSNAME With {.mcnnMate = cnn}
            ' KAISYA, MAIN and SUB form the key, and NM and VALUE1 are the results. Sub 0 is found
            ' as well as 28, sub 99 is not, and company 2 with sub 28 is not, so the company is
            ' part of the key.
            With objSname.mudtSNAME(0)
                .mintKAISYA = 1
                .mintMAIN = 999
                .mlngSUB = 28
                Assert.True(objSname.fncその他名_get())
                Assert.Equal("長相合計チェック", .mstrNM)
                Assert.Equal(1D, .mdecVALUE1)
                .mlngSUB = 0
                Assert.True(objSname.fncその他名_get())
                Assert.Equal("サンプル商事　本部", .mstrNM)
                .mlngSUB = 99
                Assert.False(objSname.fncその他名_get())
                .mintKAISYA = 2
                .mlngSUB = 28
                Assert.False(objSname.fncその他名_get())
            End With
        End Using
    End Sub

    <Fact>
    Public Sub NameLookups_FindStoreDepartmentStaffAndMaker()
        LoadSample()
        Using cnn As OracleConnection = Open()
            ' Each name lookup takes its code in row 0 and returns True with mstrNM filled when
            ' the code exists. Store 4, department 2, staff 43 and maker 301 are all absent from
            ' the sample data.
            Dim objTenpo As New clsTENPO.mclsTENPO With {.mcnnMate = cnn}
            objTenpo.mudtTENPO(0).mintTENPO = 2
            Assert.True(objTenpo.fnc店舗_get())
            Assert.Equal("駅前店", objTenpo.mudtTENPO(0).mstrNM)
            objTenpo.mudtTENPO(0).mintTENPO = 4
            Assert.False(objTenpo.fnc店舗_get())

            Dim objBumon As New clsBUMON.mclsBUMON With {.mcnnMate = cnn}
            objBumon.mudtBUMON(0).mintBUMON = 20
            Assert.True(objBumon.fnc部門_get())
            Assert.Equal("雑貨", objBumon.mudtBUMON(0).mstrNM)
            objBumon.mudtBUMON(0).mintBUMON = 2
            Assert.False(objBumon.fnc部門_get())

            Dim objTanto As New clsTANTO.mclsTANTO With {.mcnnMate = cnn}
            objTanto.mudtTANTO(0).mlngTANTO = 42
            Assert.True(objTanto.fnc担当者_get())
            Assert.Equal("佐藤", objTanto.mudtTANTO(0).mstrNM)
            objTanto.mudtTANTO(0).mlngTANTO = 43
            Assert.False(objTanto.fnc担当者_get())

            Dim objMaker As New FrmMs_Get.mFrmMs_Get With {.mcnnMate = cnn}
            objMaker.mudtMAKER(0).mlngMAKER = 300
            Assert.True(objMaker.fncメーカー_get())
            Assert.Equal("みどり食品", objMaker.mudtMAKER(0).mstrNM)
            objMaker.mudtMAKER(0).mlngMAKER = 301
            Assert.False(objMaker.fncメーカー_get())
        End Using
    End Sub

End Class
