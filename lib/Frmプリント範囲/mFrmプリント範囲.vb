Imports System.Data.OracleClient

Namespace Frmプリント範囲

    ''' <summary>
    ''' The range form. Its Load builds the screen from the definition arrays the program assigns;
    ''' it reports what the user does through its events and leaves the work to the program.
    ''' Keys: F1–F12 are 1–12, Shift+F1–F12 13–24, a panel button its key; a key acts only while
    ''' Fkey(n) is True.
    ''' </summary>
    Public Class mFrmプリント範囲
        Inherits Form

        ''' <summary>
        ''' ShownGo is raised once, after the form is first shown; Disp_New_Go is raised right after
        ''' it and again after every key-3 reset.
        ''' </summary>
        Public Event Frmプリント範囲_ShownGo()
        Public Event Frmプリント範囲_Disp_New_Go()
        ''' <summary>
        ''' Out carries the key number 1 to 24 of a key not handled here; TxtIn, Lost, Got and
        ''' Txtchg carry the item index 1 to 28 of the box.
        ''' </summary>
        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
        Public Event Frmプリント範囲_Lost(ByVal e As Integer)
        Public Event Frmプリント範囲_Got(ByVal e As Integer)
        Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
        ''' <summary>
        ''' The radio events carry the option number 1 to 8 that became checked; the check events
        ''' carry the option number whenever it toggles either way.
        ''' </summary>
        Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)

        Public CntHP As Global.Frmプリント範囲.cntHP
        Public CntFP As Global.Frmプリント範囲.cntFP

        ''' <summary>
        ''' The pick lists live as long as the form, so their ticks survive reopening until
        ''' subInput_Init clears them.
        ''' </summary>
        Public gFrm店舗選択 As New mFrm店舗選択
        Public gFrm部門選択 As New mFrm部門選択
        Public gFrm仕入選択 As New mFrm仕入選択
        Public gFrmメーカー選択 As New mFrmメーカー選択
        Public gFrm季節選択 As New mFrm季節選択

        ''' <summary>
        ''' Indexes 1 to 24, set by the program; a key acts only while its entry is True, and
        ''' subFkey_Function shows the same state on the panel.
        ''' </summary>
        Public Fkey(24) As Boolean
        ''' <summary>Set by a field check that failed, cleared by one that passed.</summary>
        Public mblnERR_On As Boolean
        ''' <summary>While True, leaving a field does not check it.</summary>
        Public mblnChk_Cancel As Boolean
        ''' <summary>The staff number: the settings' Xml担当者 at Load, changed by key 13.</summary>
        Public glngIni担当者 As Long
        Public gblnSNAME_Home_get As Boolean
        Public mstr画面定義_File As String
        ''' <summary>
        ''' Handed on to each pick list and to the staff lookup.
        ''' </summary>
        Public mcnnMate As OracleConnection
        ''' <summary>
        ''' Must be set before Load, which reads the staff, store and company settings through it.
        ''' </summary>
        Public gobjCommDB As clsCommDB.mclsCommDB

        Public gudtCommandData() As udtCommandData
        ''' <summary>
        ''' Indexed 1 to 28 by item, so it needs at least 29 elements before Load.
        ''' </summary>
        Public gudt項目Data() As udt項目Data
        ''' <summary>
        ''' The check groups read indexes 1 and 2 and the radio groups read indexes 1 to 3.
        ''' </summary>
        Public gudtチェックボックス項目Data() As udtチェックボックス項目Data
        Public gudtラジオボックス項目Data() As udtラジオボックス項目Data

        Public txt店舗From As New NnsTextBox.NnsTextBox, txt店舗To As New NnsTextBox.NnsTextBox
        Public txt年月From As New NnsTextBox.NnsTextBox, txt年月To As New NnsTextBox.NnsTextBox
        Public txt日付From As New NnsTextBox.NnsTextBox, txt日付To As New NnsTextBox.NnsTextBox
        Public txt大分類From As New NnsTextBox.NnsTextBox, txt大分類To As New NnsTextBox.NnsTextBox
        Public txt分類From As New NnsTextBox.NnsTextBox, txt分類To As New NnsTextBox.NnsTextBox
        Public txt部門From As New NnsTextBox.NnsTextBox, txt部門To As New NnsTextBox.NnsTextBox
        Public txt仕入先From As New NnsTextBox.NnsTextBox, txt仕入先To As New NnsTextBox.NnsTextBox
        Public txtメーカーFrom As New NnsTextBox.NnsTextBox, txtメーカーTo As New NnsTextBox.NnsTextBox
        Public txt商品From As New NnsTextBox.NnsTextBox, txt商品To As New NnsTextBox.NnsTextBox
        Public txt得意先From As New NnsTextBox.NnsTextBox, txt得意先To As New NnsTextBox.NnsTextBox
        Public txt担当者From As New NnsTextBox.NnsTextBox, txt担当者To As New NnsTextBox.NnsTextBox
        Public txtクラスFrom As New NnsTextBox.NnsTextBox, txtクラスTo As New NnsTextBox.NnsTextBox
        Public txt委託From As New NnsTextBox.NnsTextBox, txt委託To As New NnsTextBox.NnsTextBox
        Public txtレポートFrom As New NnsTextBox.NnsTextBox, txtレポートTo As New NnsTextBox.NnsTextBox
        Public txtレジFrom As New NnsTextBox.NnsTextBox, txtレジTo As New NnsTextBox.NnsTextBox
        Public txt品番From As New NnsTextBox.NnsTextBox, txt品番To As New NnsTextBox.NnsTextBox
        Public txtカラーFrom As New NnsTextBox.NnsTextBox, txtカラーTo As New NnsTextBox.NnsTextBox
        Public txtサイズFrom As New NnsTextBox.NnsTextBox, txtサイズTo As New NnsTextBox.NnsTextBox
        Public txt季節From As New NnsTextBox.NnsTextBox, txt季節To As New NnsTextBox.NnsTextBox
        Public txt年月日From As New NnsTextBox.NnsTextBox, txt年月日To As New NnsTextBox.NnsTextBox
        Public txt年月日２From As New NnsTextBox.NnsTextBox, txt年月日２To As New NnsTextBox.NnsTextBox
        Public txt年月日３From As New NnsTextBox.NnsTextBox, txt年月日３To As New NnsTextBox.NnsTextBox
        Public txt年月日４From As New NnsTextBox.NnsTextBox, txt年月日４To As New NnsTextBox.NnsTextBox
        Public txt店舗１From As New NnsTextBox.NnsTextBox, txt店舗１To As New NnsTextBox.NnsTextBox
        Public lbl年月 As New Label
        Public cboレジFrom As New ComboBox With {.Visible = False}, cboレジTo As New ComboBox With {.Visible = False}
        ''' <summary>
        ''' The first two options of radio group 1, cast in New so the program can reach them by
        ''' name.
        ''' </summary>
        Public rbn1_1 As RadioButton, rbn1_2 As RadioButton

        ' Per item index (1–28): its From/To boxes (Nothing for the items without boxes), label,
        ' "～" and pick-list button (items 1, 6, 7, 8, 19).
        Private mtxtFrom(), mtxtTo() As NnsTextBox.NnsTextBox
        Private mlbl(28), mlblKara(28) As Label
        Private mbtn(28) As Button
        ' Radio groups 1–3 and check groups 4–5 (check groups 1–2), options 1–8.
        Private mgbx(5) As GroupBox
        Private mopt(5, 8) As ButtonBase

        Public Sub New()
            FormBorderStyle = FormBorderStyle.FixedSingle
            MaximizeBox = False
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(1016, 734)
            Font = New Font("IPAGothic", 10.0F)
            KeyPreview = True
            CntHP = New Global.Frmプリント範囲.cntHP With {.Dock = DockStyle.Top, .TabStop = False}
            CntFP = New Global.Frmプリント範囲.cntFP With {.Dock = DockStyle.Bottom, .TabStop = False}
            Controls.Add(CntHP)
            Controls.Add(CntFP)
            AddHandler CntFP.FP_Click, AddressOf subFkey_Go
            Controls.Add(cboレジFrom)
            Controls.Add(cboレジTo)

            ' Index i matches gudt項目Data(i); Nothing marks the items 24, 25, 26 and 28, which have
            ' no boxes. Item 16 is 品番, the one box kept as text.
            mtxtFrom = New NnsTextBox.NnsTextBox() {Nothing, txt店舗From, txt年月From, txt日付From, txt大分類From, txt分類From,
                txt部門From, txt仕入先From, txtメーカーFrom, txt商品From, txt得意先From, txt担当者From, txtクラスFrom, txt委託From,
                txtレポートFrom, txtレジFrom, txt品番From, txtカラーFrom, txtサイズFrom, txt季節From, txt年月日From,
                txt年月日２From, txt年月日３From, txt年月日４From, Nothing, Nothing, Nothing, txt店舗１From, Nothing}
            mtxtTo = New NnsTextBox.NnsTextBox() {Nothing, txt店舗To, txt年月To, txt日付To, txt大分類To, txt分類To,
                txt部門To, txt仕入先To, txtメーカーTo, txt商品To, txt得意先To, txt担当者To, txtクラスTo, txt委託To,
                txtレポートTo, txtレジTo, txt品番To, txtカラーTo, txtサイズTo, txt季節To, txt年月日To,
                txt年月日２To, txt年月日３To, txt年月日４To, Nothing, Nothing, Nothing, txt店舗１To, Nothing}

            For i As Integer = 1 To 28
                ' Item 2 uses the public lbl年月 so the program can reach that label directly.
                mlbl(i) = If(i = 2, lbl年月, New Label)
                mlbl(i).AutoSize = False
                mlbl(i).TextAlign = ContentAlignment.MiddleRight
                mlblKara(i) = New Label With {.Text = "～", .AutoSize = True}
                Controls.Add(mlbl(i))
                Controls.Add(mlblKara(i))
                ' A From box and its To box share Tag i, so every handler reports the item and not
                ' which box of the pair.
                For Each txt As NnsTextBox.NnsTextBox In New NnsTextBox.NnsTextBox() {mtxtFrom(i), mtxtTo(i)}
                    If txt Is Nothing Then Continue For
                    txt.Tag = i
                    AddHandler txt.Enter, AddressOf subTxt_Got
                    AddHandler txt.Leave, AddressOf subTxt_Lost
                    AddHandler txt.TextChanged, AddressOf subTxt_Chg
                    AddHandler txt.KeyDown, AddressOf subTxt_KeyDown
                    Controls.Add(txt)
                Next
                ' These must be the same items that subBtn_Click maps to a pick list.
                If i = 1 Or i = 6 Or i = 7 Or i = 8 Or i = 19 Then
                    mbtn(i) = New Button With {.Tag = i, .Text = "選択..."}
                    AddHandler mbtn(i).Click, AddressOf subBtn_Click
                    Controls.Add(mbtn(i))
                End If
            Next

            For g As Integer = 1 To 5
                ' Tab indexes from 2001 place the groups after the boxes, which start at 1000.
                mgbx(g) = New GroupBox With {.TabIndex = 2000 + g}
                Controls.Add(mgbx(g))
                For k As Integer = 1 To 8
                    If g <= 3 Then
                        Dim rbn As New RadioButton
                        AddHandler rbn.CheckedChanged, AddressOf subOpt_Chg
                        mopt(g, k) = rbn
                    Else
                        Dim chk As New CheckBox
                        AddHandler chk.CheckedChanged, AddressOf subOpt_Chg
                        mopt(g, k) = chk
                    End If
                    ' Tag g*10+k, split in subOpt_Chg by \ 10 and Mod 10: group 4 option 3 is 43.
                    ' This holds because k never exceeds 8.
                    mopt(g, k).Tag = g * 10 + k
                    mopt(g, k).AutoSize = True
                    mgbx(g).Controls.Add(mopt(g, k))
                Next
            Next
            rbn1_1 = CType(mopt(1, 1), RadioButton)
            rbn1_2 = CType(mopt(1, 2), RadioButton)
        End Sub

#Region "画面作成"

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            ' CLng fails on a non-numeric setting, so Load cannot finish without a numeric Xml担当者.
            glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
            For i As Integer = 1 To 28
                With gudt項目Data(i)
                    ' mintFlag 1 shows the boxes, while 10 or 11 shows the label and the pick
                    ' button in their place, but only for an item that has a button.
                    Dim blnShow As Boolean = .mintFlag = 1
                    Dim blnPick As Boolean = (.mintFlag = 10 Or .mintFlag = 11) And mbtn(i) IsNot Nothing
                    mlbl(i).Text = Trim(.mstrName)
                    ' The label ends 10 px left of the box: 150 px wide, starting 160 px left of
                    ' mintPosX.
                    mlbl(i).SetBounds(.mintPosX - 160, .mintPosY, 150, 24)
                    mlbl(i).Visible = blnShow Or blnPick
                    mlblKara(i).Visible = False
                    If mtxtFrom(i) IsNot Nothing Then
                        For Each txt As NnsTextBox.NnsTextBox In New NnsTextBox.NnsTextBox() {mtxtFrom(i), mtxtTo(i)}
                            txt.MaxLength = .mintNnsMaxByte
                            ' 10 px per byte plus 12, but at least 40: 5 bytes give 62 and 2 bytes
                            ' give 40.
                            txt.Width = Math.Max(40, .mintNnsMaxByte * 10 + 12)
                            txt.NnsMinValue = 0
                            ' The upper bound is the item's initial To value, which subTxt_Chk
                            ' enforces on both boxes.
                            txt.NnsMaxValue = .mlngInitTo
                            ' Date items also accept "/", which fbln数値 removes before the number
                            ' check; item 16 keeps its own character set.
                            If i <> 16 Then txt.NnsOnlyChar = If(fbln日付(i), "0123456789/", "0123456789")
                            txt.TabStop = .mintTabStop <> 0
                        Next
                        mtxtFrom(i).Location = New Point(.mintPosX, .mintPosY)
                        ' The definition's order, after the fixed controls and before the groups.
                        mtxtFrom(i).TabIndex = 1000 + .mintIndex * 2
                        mtxtFrom(i).Visible = blnShow
                        ' "～" goes 6 px right of the From box and 3 px lower to line up with its
                        ' text, and the To box goes 6 px after it. Both show only when
                        ' mintToTxtFlag is 1, so any other value gives a single box.
                        mlblKara(i).Location = New Point(mtxtFrom(i).Right + 6, .mintPosY + 3)
                        mlblKara(i).Visible = blnShow And .mintToTxtFlag = 1
                        mtxtTo(i).Location = New Point(mlblKara(i).Right + 6, .mintPosY)
                        mtxtTo(i).TabIndex = 1001 + .mintIndex * 2
                        mtxtTo(i).Visible = mlblKara(i).Visible
                    End If
                    If mbtn(i) IsNot Nothing Then
                        mbtn(i).SetBounds(.mintPosX, .mintPosY, 100, 26)
                        ' The button takes the From box's tab slot; blnPick needs a mintFlag other
                        ' than 1, so the two are never shown together.
                        mbtn(i).TabIndex = 1000 + .mintIndex * 2
                        mbtn(i).Visible = blnPick
                    End If
                End With
            Next
            ' Groups 1 to 3 take radio data 1 to 3 and groups 4 and 5 take check data 1 and 2.
            For g As Integer = 1 To 5
                If g <= 3 Then
                    subGroup(g, gudtラジオボックス項目Data(g))
                Else
                    subGroup(g, gudtチェックボックス項目Data(g - 3))
                End If
            Next
            ' Inputs are set before the base OnLoad, so the program's Load handlers already see
            ' the initial values.
            subInput_Init()
            MyBase.OnLoad(e)
        End Sub

        ''' <summary>
        ''' Fields are read by name through reflection, so one routine serves both structure types;
        ''' each must declare these fields under exactly these names.
        ''' </summary>
        Private Sub subGroup(ByVal g As Integer, ByVal udt As Object)
            mgbx(g).Text = Trim(fncFld(udt, "mstrGbxNm"))
            mgbx(g).SetBounds(fncFld(udt, "mintLocationX"), fncFld(udt, "mintLocationY"), fncFld(udt, "mintSizeWidth"), fncFld(udt, "mintSizeHeight"))
            mgbx(g).Visible = fncFld(udt, "mintFlag") = 1
            For k As Integer = 1 To 8
                mopt(g, k).Text = Trim(fncFld(udt, "mstrchkNm" & k))
                mopt(g, k).Location = New Point(fncFld(udt, "mintchkNm" & k & "_X"), fncFld(udt, "mintchkNm" & k & "_Y"))
                mopt(g, k).Visible = fncFld(udt, "mblnchkNm" & k & "Flag")
            Next
        End Sub

        Private Function fncFld(ByVal udt As Object, ByVal strName As String) As Object
            Return udt.GetType().GetField(strName).GetValue(udt)
        End Function

        ''' <summary>
        ''' The date items are 2, 3 and 20 to 23.
        ''' </summary>
        Private Function fbln日付(ByVal i As Integer) As Boolean
            Return i = 2 Or i = 3 Or (i >= 20 And i <= 23)
        End Function

        ''' <summary>
        ''' Puts every input back to its initial value: the boxes (the store boxes fixed and disabled
        ''' when the settings' Xml処理店舗 is not 99999), the options and the pick lists.
        ''' </summary>
        Private Sub subInput_Init()
            For i As Integer = 1 To 28
                If mtxtFrom(i) Is Nothing Then Continue For
                With gudt項目Data(i)
                    ' Item 16 takes the text initial values; every other item shows its numeric
                    ' initial values as text.
                    If i = 16 Then
                        mtxtFrom(i).Text = Trim(.mstrInitFrom)
                        mtxtTo(i).Text = Trim(.mstrInitTo)
                    Else
                        mtxtFrom(i).Text = CStr(.mlngInitFrom)
                        mtxtTo(i).Text = CStr(.mlngInitTo)
                    End If
                End With
            Next
            Dim lng店舗 As Long = CLng(gobjCommDB.Xml初期設定.Xml処理店舗)
            ' Any value other than 99999 fixes both store boxes to that store and disables them
            ' and the store pick button.
            If lng店舗 <> 99999 Then
                txt店舗From.Text = CStr(lng店舗)
                txt店舗To.Text = CStr(lng店舗)
                txt店舗From.Enabled = False
                txt店舗To.Enabled = False
                mbtn(1).Enabled = False
            End If
            For g As Integer = 1 To 5
                ' CObj gives both branches of If the common type Object.
                Dim udt As Object = If(g <= 3, CObj(gudtラジオボックス項目Data(g)), gudtチェックボックス項目Data(g - 3))
                For k As Integer = 1 To 8
                    ' The late-bound Checked serves both RadioButton and CheckBox. Each change
                    ' raises subOpt_Chg, so the program hears option events during a reset, and in
                    ' a radio group marked twice the later option stays checked.
                    CObj(mopt(g, k)).Checked = CBool(fncFld(udt, "mblnchkNm" & k & "_Chk"))
                Next
            Next
            For Each frm As mFrm選択 In New mFrm選択() {gFrm店舗選択, gFrm部門選択, gFrm仕入選択, gFrmメーカー選択, gFrm季節選択}
                frm.subClear()
            Next
            ' Clearing the error lets the next focus show the item's memo again.
            mblnERR_On = False
        End Sub

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            ' The base handlers run first, then ShownGo, then Disp_New_Go.
            MyBase.OnShown(e)
            RaiseEvent Frmプリント範囲_ShownGo()
            RaiseEvent Frmプリント範囲_Disp_New_Go()
        End Sub

#End Region

#Region "入力"

        Private Sub subTxt_Got(ByVal sender As Object, ByVal e As EventArgs)
            Dim i As Integer = CInt(sender.Tag)
            ' An error message stays until the error is mended.
            If Not mblnERR_On Then
                CntFP.mcntFPstrMsg = Trim(gudt項目Data(i).mstrMemo1)
                CntFP.cntsubFP_Disp(5)
            End If
            RaiseEvent Frmプリント範囲_Got(i)
        End Sub

        Private Sub subTxt_Lost(ByVal sender As Object, ByVal e As EventArgs)
            ' The check runs before Lost is raised, so a Lost handler already sees mblnERR_On for
            ' this box.
            If Not mblnChk_Cancel Then subTxt_Chk(CType(sender, NnsTextBox.NnsTextBox))
            RaiseEvent Frmプリント範囲_Lost(CInt(sender.Tag))
        End Sub

        Private Sub subTxt_Chg(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent Frmプリント範囲_Txtchg(CInt(sender.Tag))
        End Sub

        Private Sub subTxt_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress keeps the Enter out of the box. TxtIn is raised while the box
                ' still has focus, then focus moves to the next tab stop, wrapping after the last.
                e.SuppressKeyPress = True
                RaiseEvent Frmプリント範囲_TxtIn(CInt(sender.Tag))
                SelectNextControl(CType(sender, Control), True, True, True, True)
            End If
        End Sub

        ''' <summary>
        ''' Checks one box: a number within its NnsMinValue..NnsMaxValue and, for a range, the From
        ''' not above the To. Sets or clears mblnERR_On and shows the error in the message line.
        ''' The text item 16 (品番) is not checked.
        ''' </summary>
        Private Sub subTxt_Chk(ByVal txt As NnsTextBox.NnsTextBox)
            Dim i As Integer = CInt(txt.Tag)
            Dim strMsg As String = ""
            ' Item 16 returns before mblnERR_On is touched, so it keeps whatever state it had.
            If i = 16 Then Exit Sub
            Dim dec As Decimal
            If Not fbln数値(i, txt.Text, dec) Then
                strMsg = "数値を入力してください。"
            ElseIf dec < txt.NnsMinValue Or dec > txt.NnsMaxValue Then
                strMsg = If(txt.NnsMsg <> "", txt.NnsMsg, "入力範囲外です。")
            ElseIf gudt項目Data(i).mintToTxtFlag = 1 Then
                Dim decFrom, decTo As Decimal
                ' The pair is compared only when both boxes hold numbers, so a blank partner skips
                ' it; From 50 with To 10 is an error. For a date item "12/31" compares as 1231.
                If fbln数値(i, mtxtFrom(i).Text, decFrom) AndAlso fbln数値(i, mtxtTo(i).Text, decTo) AndAlso decFrom > decTo Then
                    strMsg = "範囲の指定に誤りがあります。"
                End If
            End If
            ' A pass only clears the flag and leaves the last message up until the next focus
            ' shows the memo.
            mblnERR_On = strMsg <> ""
            If mblnERR_On Then
                CntFP.mcntFPstrMsg = strMsg
                CntFP.cntsubFP_Disp(5)
            End If
        End Sub

        Private Function fbln数値(ByVal i As Integer, ByVal strText As String, ByRef dec As Decimal) As Boolean
            If fbln日付(i) Then strText = Replace(strText, "/", "")
            If strText.Trim = "" OrElse Not IsNumeric(strText) Then Return False
            dec = CDec(strText)
            Return True
        End Function

        Private Sub subOpt_Chg(ByVal sender As Object, ByVal e As EventArgs)
            Dim g As Integer = CInt(sender.Tag) \ 10, k As Integer = CInt(sender.Tag) Mod 10
            ' A radio change is reported once, by the option that became checked.
            If g <= 3 AndAlso Not sender.Checked Then Exit Sub
            Select Case g
                Case 1 : RaiseEvent Frmプリント範囲_Rbn1Chg(k)
                Case 2 : RaiseEvent Frmプリント範囲_Rbn2Chg(k)
                Case 3 : RaiseEvent Frmプリント範囲_Rbn3Chg(k)
                Case 4 : RaiseEvent Frmプリント範囲_Chk1Chg(k)
                Case 5 : RaiseEvent Frmプリント範囲_Chk2chg(k)
            End Select
        End Sub

        Private Sub subBtn_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim frm As mFrm選択 = Nothing
            ' Tags 1, 6, 7, 8 and 19 are the only items given buttons in New.
            Select Case CInt(sender.Tag)
                Case 1 : frm = gFrm店舗選択
                Case 6 : frm = gFrm部門選択
                Case 7 : frm = gFrm仕入選択
                Case 8 : frm = gFrmメーカー選択
                Case 19 : frm = gFrm季節選択
            End Select
            ' The connection and company are passed before every showing, but the list queries
            ' only on its first load.
            frm.mcnnMate = mcnnMate
            frm.mstrKaisya = gobjCommDB.Xml初期設定.Xml会社
            frm.ShowDialog(Me)
        End Sub

#End Region

#Region "ファンクションキー"

        ''' <summary>Shows the keys as Fkey enables them.</summary>
        Public Sub subFkey_Function()
            ' Fkey True becomes 1, which enables that key's button on the panel.
            For n As Integer = 1 To 24
                CntFP.mcntFPintF_FUNC(n) = If(Fkey(n), 1, 0)
            Next
            CntFP.cntsubFP_Disp(1)
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            ' KeyPreview lets the form see F keys before the focused box; Handled stops them
            ' there. F1 is key 1 and Shift+F5 is key 17.
            If e.KeyCode >= Keys.F1 AndAlso e.KeyCode <= Keys.F12 Then
                e.Handled = True
                subFkey_Go(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
            ElseIf e.KeyCode = Keys.ShiftKey Then
                ' Pressing Shift swaps the buttons to keys 13 to 24; auto-repeat does nothing
                ' more, since subShift redraws only on a change.
                subShift(True)
            End If
            MyBase.OnKeyDown(e)
        End Sub

        Protected Overrides Sub OnKeyUp(ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.ShiftKey Then subShift(False)
            MyBase.OnKeyUp(e)
        End Sub

        Private Sub subShift(ByVal blnShift As Boolean)
            If CntFP.mblnShift <> blnShift Then
                CntFP.mblnShift = blnShift
                CntFP.cntsubFP_Disp(1)
            End If
        End Sub

        ''' <summary>
        ''' Key n: 3 resets the inputs, 13 changes the staff number, any other first checks the
        ''' focused box as leaving it would and raises _Out(n).
        ''' </summary>
        Private Sub subFkey_Go(ByVal n As Integer)
            ' Keyboard and panel both come through here, so a disabled or out-of-range key does
            ' nothing either way.
            If n < 1 OrElse n > 24 OrElse Not Fkey(n) Then Exit Sub
            Select Case n
                Case 3
                    ' Key 3 restores every input, clears the message line and tells the program
                    ' through Disp_New_Go.
                    subInput_Init()
                    CntFP.mcntFPstrMsg = ""
                    CntFP.cntsubFP_Disp(5)
                    RaiseEvent Frmプリント範囲_Disp_New_Go()
                Case 13
                    sub担当者変更()
                Case Else
                    ' The focused box is checked as if it were being left, so an Out handler sees
                    ' mblnERR_On for it while focus stays.
                    Dim txt As NnsTextBox.NnsTextBox = TryCast(ActiveControl, NnsTextBox.NnsTextBox)
                    If txt IsNot Nothing AndAlso Not mblnChk_Cancel Then subTxt_Chk(txt)
                    RaiseEvent Frmプリント範囲_Out(n)
            End Select
            ' A dialog may have taken the Shift release.
            subShift((ModifierKeys And Keys.Shift) = Keys.Shift)
        End Sub

        ''' <summary>Asks for a staff number and takes it when TANTO has it.</summary>
        Private Sub sub担当者変更()
            ' Using disposes the dialog and its controls on every exit path, including the early
            ' Exit Sub.
            Using frm As New Form With {.Text = "担当者", .FormBorderStyle = FormBorderStyle.FixedDialog, .StartPosition = FormStartPosition.CenterParent,
                                        .ClientSize = New Size(260, 90), .Font = Font, .ShowInTaskbar = False, .MaximizeBox = False, .MinimizeBox = False}
                Dim txt As New NnsTextBox.NnsTextBox With {.MaxLength = 5, .NnsOnlyChar = "0123456789", .Location = New Point(20, 20), .Width = 100}
                Dim btnOK As New Button With {.Text = "ＯＫ", .DialogResult = DialogResult.OK, .Location = New Point(150, 50)}
                frm.Controls.Add(txt)
                frm.Controls.Add(btnOK)
                frm.AcceptButton = btnOK
                ' Cancel or a non-numeric entry changes nothing; five digits at most keeps the
                ' number at 99999 or less.
                If frm.ShowDialog(Me) <> DialogResult.OK OrElse Not IsNumeric(txt.Text) Then Exit Sub
                Dim objTANTO As New clsTANTO.mclsTANTO
                objTANTO.mcnnMate = mcnnMate
                objTANTO.mobjcommDB = gobjCommDB
                objTANTO.mudtTANTO(0).mlngTANTO = CLng(txt.Text)
                ' Only when the lookup returns True is the number taken, and header text 8 shows
                ' it padded to five digits: 42 shows as "00042".
                If objTANTO.fnc担当者_get() Then
                    glngIni担当者 = CLng(txt.Text)
                    CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
                    CntHP.mcntHP_Disp()
                    CntFP.mcntFPstrMsg = "担当者：" & Trim(objTANTO.mudtTANTO(0).mstrNM)
                Else
                    CntFP.mcntFPstrMsg = "担当者が登録されていません。"
                End If
                ' The message line shows either result, the name on success or the error
                ' otherwise.
                CntFP.cntsubFP_Disp(5)
            End Using
        End Sub

#End Region

    End Class

End Namespace
