Imports Frmプリント範囲

''' <summary>The range form shown non-modally under Xvfb and driven through its keys and focus.</summary>
Public Class RangeFormTests

    ''' <summary>Lets a test press a key as the form receives it.</summary>
    Private Class TForm
        Inherits mFrmプリント範囲
        ''' <summary>
        ''' OnKeyDown is protected. This public wrapper sends a key straight to the form's handler,
        ''' without focus or a real keyboard.
        ''' </summary>
        Public Sub Key(ByVal k As Keys)
            OnKeyDown(New KeyEventArgs(k))
        End Sub
    End Class

    ''' <summary>
    ''' This records the form's events in order. It is an instance field, so each test, run on its
    ''' own instance, starts with an empty log unless it clears it.
    ''' </summary>
    Private mlog As New List(Of String)

    ''' <summary>
    ''' intTo sets whether the To box exists and lngInitTo is its initial value. intByte becomes the
    ''' boxes' MaxLength, for example 5 for the store.
    ''' </summary>
    Private Shared Function Item(ByVal intFlag As Integer, ByVal intTo As Integer, ByVal intY As Integer, ByVal lngInitTo As Long, ByVal intByte As Integer) As udt項目Data
        Return New udt項目Data With {.mstrName = "項目*:", .mintFlag = intFlag, .mintToTxtFlag = intTo, .mintPosX = 220, .mintPosY = intY,
                                      .mintTabStop = 1, .mlngInitTo = lngInitTo, .mintNnsMaxByte = intByte, .mstrMemo1 = "案内"}
    End Function

    ''' <summary>Store range shown (item 1, 0–99999), every other item hidden unless edit changes it.</summary>
    Private Function NewForm(ByVal str処理店舗 As String, ByVal cnn As OracleConnection, Optional ByVal edit As Action(Of udt項目Data()) = Nothing) As TForm
        ' Index 0 is unused. Items 1 to 28 default to flag 0 (hidden), To 9999 and 4 digits,
        ' placed 15 pixels apart down the form.
        Dim items(28) As udt項目Data
        For i As Integer = 1 To 28
            items(i) = Item(0, 1, 100 + i * 15, 9999, 4)
        Next
        items(1) = Item(1, 1, 110, 99999, 5)
        If edit IsNot Nothing Then edit(items)
        Dim rbn(3) As udtラジオボックス項目Data
        ' One radio group has two options, 部門 and メーカー. The first starts checked.
        rbn(1) = New udtラジオボックス項目Data With {.mintFlag = 1, .mstrGbxNm = "集計単位", .mintLocationX = 220, .mintLocationY = 500,
            .mintSizeWidth = 400, .mintSizeHeight = 62, .mblnchkNm1Flag = True, .mstrchkNm1 = "部門", .mintchkNm1_X = 100, .mintchkNm1_Y = 24,
            .mblnchkNm2Flag = True, .mstrchkNm2 = "メーカー", .mintchkNm2_X = 250, .mintchkNm2_Y = 24, .mblnchkNm1_Chk = True}
        Dim f As New TForm
        f.gobjCommDB = New clsCommDB.mclsCommDB
        ' The staff number "00001" is read into glngIni担当者 as 1.
        f.gobjCommDB.Xml初期設定.Xml担当者 = "00001"
        ' 99999 leaves the store range open. A real store number fills and locks both store boxes,
        ' as the second form in ScreenBuiltFromDefinition shows.
        f.gobjCommDB.Xml初期設定.Xml処理店舗 = str処理店舗
        f.gobjCommDB.Xml初期設定.Xml会社 = "1"
        f.mcnnMate = cnn
        f.gudt項目Data = items
        f.gudtラジオボックス項目Data = rbn
        f.gudtチェックボックス項目Data = New udtチェックボックス項目Data(2) {}
        f.gudtCommandData = New udtCommandData(5) {}
        ' All 24 function keys start enabled. KeysRouteToOutResetAndNothing switches one off.
        For n As Integer = 1 To 24
            f.Fkey(n) = True
        Next
        AddHandler f.Frmプリント範囲_ShownGo, Sub() mlog.Add("ShownGo")
        AddHandler f.Frmプリント範囲_Disp_New_Go, Sub() mlog.Add("New")
        AddHandler f.Frmプリント範囲_Out, Sub(n) mlog.Add("Out" & n)
        ' The form is shown non-modally and the queue is pumped once, so its shown handling has
        ' raised its events before the test reads the log.
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Private Shared Function VisibleButtons(ByVal f As Form) As List(Of Button)
        Dim lst As New List(Of Button)
        For Each c As Control In f.Controls
            If TypeOf c Is Button AndAlso c.Visible Then lst.Add(CType(c, Button))
        Next
        Return lst
    End Function

    ''' <summary>Runs act on the next modal dialog once it is up.</summary>
    Private Shared Sub OnDialog(ByVal act As Action(Of Form))
        ' Ticks run from the loop that a modal dialog pumps, so act runs while the code that
        ' opened the dialog is still blocked. OnDialog must therefore be called before the step
        ' that opens the dialog.
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 For Each dlg As Form In Application.OpenForms
                                     ' Modal AndAlso Visible picks the dialog and skips the
                                     ' non-modal range form itself.
                                     If dlg.Modal AndAlso dlg.Visible Then
                                         tmr.Stop()
                                         act(dlg)
                                         Exit For
                                     End If
                                 Next
                             End Sub
        tmr.Start()
    End Sub

    <Fact>
    Public Sub ScreenBuiltFromDefinition()
        Dim f As TForm = NewForm("99999", Nothing, Sub(items)
                                                       items(4) = Item(1, 0, 160, 9999, 4)   ' 大分類: From only
                                                       items(8) = Item(10, 1, 250, 999999999, 9) ' メーカー: pick list
                                                   End Sub)
        ' Showing the form raises ShownGo, then Disp_New_Go, and nothing else.
        Assert.Equal({"ShownGo", "New"}, mlog.ToArray())
        Assert.True(f.txt店舗From.Visible And f.txt店舗To.Visible)
        Assert.Equal("0", f.txt店舗From.Text)
        Assert.Equal("99999", f.txt店舗To.Text)
        Assert.Equal(5, f.txt店舗From.MaxLength)
        Assert.True(f.txt大分類From.Visible)
        Assert.False(f.txt大分類To.Visible)
        ' Flag 0 keeps its boxes hidden with the initial values.
        Assert.False(f.txt部門From.Visible Or f.txt部門To.Visible Or f.lbl年月.Visible)
        Assert.Equal("9999", f.txt部門To.Text)
        Assert.False(f.txtメーカーFrom.Visible)
        Dim btns As List(Of Button) = VisibleButtons(f)
        Assert.Single(btns)
        ' The single visible button belongs to the flag 10 maker item, placed at that item's X and
        ' Y of 220 and 250.
        Assert.Equal(New Point(220, 250), btns(0).Location)
        Assert.True(f.rbn1_1.Checked)
        Assert.False(f.rbn1_2.Checked)
        Assert.True(f.txt店舗From.Enabled)
        Assert.Equal(1L, f.glngIni担当者)
        f.Close()

        ' A fixed store fills and locks the store boxes.
        f = NewForm("2", Nothing)
        Assert.Equal("2", f.txt店舗From.Text)
        Assert.Equal("2", f.txt店舗To.Text)
        Assert.False(f.txt店舗From.Enabled Or f.txt店舗To.Enabled)
        f.Close()
    End Sub

    <Fact>
    Public Sub KeysRouteToOutResetAndNothing()
        Dim f As TForm = NewForm("99999", Nothing)
        mlog.Clear()
        f.Key(Keys.F5)
        ' Plain F5 is routed as Out5 and Shift+F5 as Out17.
        f.Key(Keys.F5 Or Keys.Shift)
        Assert.Equal({"Out5", "Out17"}, mlog.ToArray())

        mlog.Clear()
        f.Fkey(6) = False
        f.Key(Keys.F6)
        ' A function key switched off in Fkey raises no event at all.
        Assert.Empty(mlog)

        f.txt店舗From.Text = "5"
        f.rbn1_2.Checked = True
        ' F3 puts back the initial values and the first radio option, then raises Disp_New_Go.
        f.Key(Keys.F3)
        Assert.Equal({"New"}, mlog.ToArray())
        Assert.Equal("0", f.txt店舗From.Text)
        Assert.True(f.rbn1_1.Checked)
        f.Close()
    End Sub

    <Fact>
    Public Sub LeavingOrKeyChecksTheField()
        Dim f As TForm = NewForm("99999", Nothing)
        f.txt店舗From.NnsMsg = "範囲外です"
        f.ActiveControl = f.txt店舗From
        ' An empty box, non-digits and a six-digit value in a five-digit box each set mblnERR_On.
        ' Valid "1" clears it before each case, and the shown message is the box's NnsMsg.
        For Each strBad As String In {"", "abc", "100000"}
            f.txt店舗From.Text = "1"
            f.Key(Keys.F5)
            Assert.False(f.mblnERR_On)
            f.txt店舗From.Text = strBad
            f.Key(Keys.F5)
            Assert.True(f.mblnERR_On, strBad)
        Next
        Assert.Equal("範囲外です", f.CntFP.mcntFPstrMsg)

        ' Leaving the From above its To.
        f.txt店舗From.Text = "50"
        f.txt店舗To.Text = "10"
        ' Moving focus runs the check: From 50 above To 10 is an error, and raising To to 60
        ' clears it.
        f.ActiveControl = f.txt店舗To
        Assert.True(f.mblnERR_On)
        f.txt店舗To.Text = "60"
        f.ActiveControl = f.txt店舗From
        Assert.False(f.mblnERR_On)

        ' Not checked while mblnChk_Cancel.
        f.mblnChk_Cancel = True
        f.txt店舗From.Text = "abc"
        f.ActiveControl = f.txt店舗To
        Assert.False(f.mblnERR_On)
        f.Close()
    End Sub

    <Fact>
    Public Sub PickListStoresTheTicks()
        TestDb.LoadSample()
        Using cnn As OracleConnection = TestDb.Open()
            Dim f As TForm = NewForm("99999", cnn, Sub(items) items(1) = Item(10, 1, 110, 99999, 5))
            OnDialog(Sub(dlg)
                         ' Ticking entry index 1 selects the store whose code is 2, as the next
                         ' asserts show.
                         CType(dlg.Controls("lst"), CheckedListBox).SetItemChecked(1, True)
                         dlg.AcceptButton.PerformClick()
                     End Sub)
            VisibleButtons(f)(0).PerformClick()
            With f.gFrm店舗選択
                Assert.Equal(3, .mintTenpo_Max)
                Assert.Equal({1, 2, 3}, {.mudtTENPO_SET(0).intCd, .mudtTENPO_SET(1).intCd, .mudtTENPO_SET(2).intCd})
                Assert.Equal({False, True, False}, {.mudtTENPO_SET(0).blnTSEL, .mudtTENPO_SET(1).blnTSEL, .mudtTENPO_SET(2).blnTSEL})
                f.Key(Keys.F3)
                ' F3 also clears the ticks held in the store pick list.
                Assert.False(.mudtTENPO_SET(1).blnTSEL)
            End With
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub StaffChangeFoundAndNotFound()
        TestDb.LoadSample()
        Using cnn As OracleConnection = TestDb.Open()
            Dim f As TForm = NewForm("99999", cnn)
            ' The second number, 77, is not in the staff table, so it must leave the 42 taken
            ' first unchanged.
            For Each strNo As String In {"42", "77"}
                OnDialog(Sub(dlg)
                             For Each c As Control In dlg.Controls
                                 If TypeOf c Is TextBox Then c.Text = strNo
                             Next
                             dlg.AcceptButton.PerformClick()
                         End Sub)
                f.Key(Keys.F1 Or Keys.Shift)
            Next
            ' 42 is in TANTO and taken; 77 is not and leaves it.
            Assert.Equal(42L, f.glngIni担当者)
            ' Index 8 of mcntHP_NAME shows the taken staff number padded to five digits.
            Assert.Equal("00042", f.CntHP.mcntHP_NAME(8))
            Assert.Equal("担当者が登録されていません。", f.CntFP.mcntFPstrMsg)
            f.Close()
        End Using
    End Sub

End Class
