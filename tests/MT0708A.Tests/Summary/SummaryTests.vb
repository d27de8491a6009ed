Imports Frm集計明細

''' <summary>
''' The summary form against stubs/db/sample.sql. Lines (store/staff/terminal/product: qty):
''' 1/1/1/011:10 1/1/1/035:4 1/1/2/059:20 1/42/2/066:15 1/42/2/080:30 1/42/2/097:12
''' 2/1/3/028:8 2/1/3/042:3 2/1/3/073:6 2/42/4/110:2 2/42/4/103:9
''' 3/1/5/127:25 3/1/5/011:5 3/42/5/035:2 3/42/6/080:40 (191 in all).
''' </summary>
Public Class SummaryTests

    ''' <summary>Item 41 over fetch item 31 (or 32), all three detail columns.</summary>
    Private Shared Sub Totals(ByVal frm As mFrm集計明細, Optional ByVal item As Integer = 31)
        frm.gPara取得(41).blnGetFlag = True
        frm.gPara取得(item).blnGetFlag = True
        frm.gPara取得(item).intTotal41 = 1
        For i As Integer = 1 To 3
            frm.gPara明細(i).blnGetFlag = True
        Next
    End Sub

    ''' <summary>
    ''' Sort slots are filled from 1 in the order given, so the first name is the primary key; slots
    ''' past names.Length keep whatever subPara_new left.
    ''' </summary>
    Private Shared Sub Sort(ByVal frm As mFrm集計明細, ByVal ParamArray names() As String)
        For i As Integer = 0 To names.Length - 1
            frm.gParaソート(i + 1).blnSort_Flag = True
            ' A leading "-" marks a descending key: "-GTENPO" becomes name GTENPO with type 1,
            ' while "GMAKER" keeps its name with type 0.
            frm.gParaソート(i + 1).strSort_Name = names(i).TrimStart("-"c)
            frm.gParaソート(i + 1).intSort_Type = If(names(i).StartsWith("-"), 1, 0)
        Next
    End Sub

    ''' <summary>Runs the dialog on a fresh sample and returns the table.</summary>
    Private Shared Function Run(ByVal frm As mFrm集計明細) As DataTable
        ' The form runs its query from ShowDialog and must close itself; DoEvents then drains the
        ' pending messages before the form is checked.
        frm.ShowDialog()
        Application.DoEvents()
        Assert.False(frm.Visible)
        ' gintRowCo must agree with the table, so every run also checks the form's own row count.
        Assert.Equal(frm.gudtOutTable_1.Rows.Count, frm.gintRowCo)
        Return frm.gudtOutTable_1
    End Function

    ''' <summary>The rows as "a/b/c …", codes shortened to their last six digits.</summary>
    Private Shared Function Cells(ByVal dt As DataTable, ByVal ParamArray cols() As String) As String
        ' Each cell goes through CDec, so every listed column must be numeric; 4900000000028 Mod
        ' 1000000 gives 28, formatted "28", and a store code of 1 stays "1".
        Return String.Join(" ", dt.Rows.Cast(Of DataRow).Select(Function(r) String.Join("/", cols.Select(Function(c) (CDec(r(c)) Mod 1000000D).ToString("0.##")))))
    End Function

    Private Shared Function Columns(ByVal dt As DataTable) As String
        Return String.Join(" ", dt.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
    End Function

    Private Shared Sub WithForm(ByVal work As Action(Of mFrm集計明細))
        TestDb.LoadSample()
        ' Using disposes the form and the connection together once work returns, even when an
        ' assert throws.
        Using cnn As OracleConnection = TestDb.Open(), frm As New mFrm集計明細
            frm.gcnnMate = cnn
            work(frm)
        End Using
    End Sub

    <Fact>
    Public Sub GroupsInIntGroupOrderAndSortsByTheSortList()
        WithForm(Sub(frm)
                     ' The program's store × department run.
                     frm.subPara_new()
                     frm.gPara基本(3).intGroup = 0
                     frm.gPara基本(6).intGroup = 1
                     frm.gPara基本(10).intGroup = 2
                     frm.gPara基本(19).intGroup = 3
                     Totals(frm)
                     Sort(frm, "GTENPO", "GBUMON", "GSYOHN", "GITAKU")
                     Dim dt As DataTable = Run(frm)
                     Assert.Equal("GTENPO GBUMON GSYOHN GITAKU TOT1_KOSU TOT1_DKEI TOT1_UKEI", Columns(dt))
                     ' Store 1, group 10 holds 011:10 and 035:4, matching the sample lines from
                     ' staff 1, terminal 1.
                     Assert.Equal("1/10/11/0/10 1/10/35/1/4 1/20/59/0/20 1/20/66/1/15 1/30/80/0/30 1/30/97/1/12 " &
                                  "2/10/28/0/8 2/10/42/0/3 2/20/73/0/6 2/20/110/1/2 2/30/103/0/9 " &
                                  "3/10/11/0/5 3/10/35/1/2 3/10/127/0/25 3/30/80/0/40",
                                  Cells(dt, "GTENPO", "GBUMON", "GSYOHN", "GITAKU", "TOT1_KOSU"))

                     ' Store × maker, the groups declared out of slot order, some sorts descending.
                     frm.subPara_new()
                     frm.gPara基本(8).intGroup = 0
                     frm.gPara基本(3).intGroup = 1
                     frm.gPara基本(19).intGroup = 2
                     frm.gPara基本(10).intGroup = 3
                     Totals(frm)
                     Sort(frm, "-GTENPO", "GMAKER", "-GSYOHN", "GITAKU")
                     dt = Run(frm)
                     Assert.Equal("GMAKER GTENPO GITAKU GSYOHN TOT1_KOSU TOT1_DKEI TOT1_UKEI", Columns(dt))
                     ' The rows follow the sort list and not the column order: stores descend from
                     ' 3, makers ascend, and within store 3, maker 100, product 127 comes before
                     ' 11.
                     Assert.Equal("3/100/127 3/100/11 3/200/35 3/300/80 2/100/110 2/100/28 2/200/73 2/200/42 2/300/103 " &
                                  "1/100/66 1/100/11 1/200/59 1/200/35 1/300/97 1/300/80",
                                  Cells(dt, "GTENPO", "GMAKER", "GSYOHN"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub Tot1SumsTheItemsTiedToItem41AtLineOrMasterPrices()
        WithForm(Sub(frm)
                     ' Lines 2/028 (cost 1100) and 3/035 (cost 2400) differ from the master; so does
                     ' 028's master price once raised to 3000.
                     TestDb.Exec(frm.gcnnMate, "UPDATE SYOHN SET BAIKA = 3000 WHERE SYOHN = 4900000000028")
                     Dim sCols() As String = {"GTENPO", "GBUMON", "TOT1_KOSU", "TOT1_DKEI", "TOT1_UKEI"}
                     Dim setUp = Sub(items() As Integer)
                                     frm.subPara_new()
                                     frm.gPara基本(3).intGroup = 0
                                     frm.gPara基本(6).intGroup = 1
                                     Sort(frm, "GTENPO", "GBUMON")
                                     For Each item As Integer In items
                                         Totals(frm, item)
                                     Next
                                 End Sub

                     ' 31 at the line's prices; 32 fetched but not tied to 41 adds nothing.
                     setUp({31})
                     frm.gPara取得(32).blnGetFlag = True
                     ' Store 1, group 10 gives 14 = 10 + 4 from products 011 and 035.
                     Assert.Equal("1/10/14/22000/52200 1/20/35/9750/25000 1/30/42/9300/22260 2/10/11/26800/61600 " &
                                  "2/20/8/12400/27600 2/30/9/2520/5850 3/10/32/15800/38600 3/30/40/6000/14000",
                                  Cells(Run(frm), sCols))

                     setUp({32})
                     Dim dt As DataTable = Run(frm)
                     ' With item 32, DKEI rises 26800 to 27600 and UKEI 61600 to 62400: 800 each
                     ' over the 8 units of 028, or 100 per unit.
                     Assert.Equal("2/10/11/27600/62400", Cells(dt, sCols).Split(" "c)(3))
                     ' Product 035 here moves DKEI by 200 over its 2 units while UKEI stays 38600.
                     Assert.Equal("3/10/32/16000/38600", Cells(dt, sCols).Split(" "c)(6))

                     setUp({31, 32})
                     ' Tying both items adds the two runs: 11 + 11 = 22, 26800 + 27600 = 54400,
                     ' 61600 + 62400 = 124000.
                     Assert.Equal("2/10/22/54400/124000", Cells(Run(frm), sCols).Split(" "c)(3))

                     ' Only the detail columns asked for.
                     setUp({31})
                     frm.gPara明細(2).blnGetFlag = False
                     Assert.Equal("GTENPO GBUMON TOT1_KOSU TOT1_UKEI", Columns(Run(frm)))
                 End Sub)
    End Sub

    <Fact>
    Public Sub EachSlotFiltersItsColumnByFromTo()
        ' slot, from, to, quantity of the lines in range (品番 is a string range).
        Dim cases(,) As Object = {
            {3, 2, 2, 28}, {4, 3, 3, 91}, {5, 11, 12, 29}, {6, 20, 20, 43}, {7, 5002, 5002, 99},
            {8, 100, 100, 65}, {9, 2, 2, 9}, {10, 4900000000011L, 4900000000011L, 15}, {11, 42, 42, 110},
            {15, 2, 2, 77}, {19, 1, 1, 35}, {26, "FD-002", "JK-100", 24}, {27, 1, 1, 49}, {28, 1, 1, 66},
            {29, 2, 2, 50}}
        WithForm(Sub(frm)
                     ' GetUpperBound(0) is the last row of cases, so all 15 slot cases run against
                     ' the same form.
                     For i As Integer = 0 To cases.GetUpperBound(0)
                         Dim slot As Integer = cases(i, 0)
                         frm.subPara_new()
                         Totals(frm)
                         frm.gPara基本(slot).blnWhereFlag = True
                         ' Slot 26 is a string range, so it is set through the separate gstrHINBAN
                         ' pair; the other slots take numbers in lngFrom and lngTo.
                         If slot = 26 Then
                             frm.gstrHINBANFrom = cases(i, 1)
                             frm.gstrHINBANTo = cases(i, 2)
                         Else
                             frm.gPara基本(slot).lngFrom = cases(i, 1)
                             frm.gPara基本(slot).lngTo = cases(i, 2)
                         End If
                         ' The slot is prefixed on both sides so that a failure names its case;
                         ' for slot 3 at store 2, 8 + 3 + 6 + 2 + 9 = 28.
                         Assert.Equal(slot & ":" & cases(i, 3), slot & ":" & Cells(Run(frm), "TOT1_KOSU"))
                     Next
                 End Sub)
    End Sub

    <Fact>
    Public Sub FreeListsFilterAndSubParaNewClearsThem()
        WithForm(Sub(frm)
                     frm.subPara_new()
                     frm.gPara基本(3).intGroup = 0
                     Totals(frm)
                     Sort(frm, "GTENPO")
                     For Each slot As Integer In {3, 6, 7, 8, 29}
                         frm.gPara基本(slot).blnWhereFlag = True
                         frm.gPara基本(slot).lngFrom = 30     ' ignored while the list is on
                         frm.gPara基本(slot).lngTo = 30
                     Next
                     ' Store 3 lies past the list's count.
                     frm.mudtTENPO_SET = {1, 2, 3} : frm.mintTENPO_Free_MAX = 2 : frm.mblnTenpoFree = True
                     frm.mudtBUMON_SET = {10, 20} : frm.mintBUMON_Free_MAX = 2 : frm.mblnBumonFree = True
                     frm.mudtSIIRE_SET = {5001} : frm.mintSIIRE_Free_MAX = 1 : frm.mblnSiireFree = True
                     frm.mudtMAKER_SET = {100, 200} : frm.mintMAKER_Free_MAX = 2 : frm.mblnMakerFree = True
                     frm.mudtKISETU_SET = {1, 2} : frm.mintKISETU_Free_MAX = 2 : frm.mblnKisetuFree = True
                     ' All five lists apply together, leaving store 1 at 45 and store 2 at 8,
                     ' while the range of 30 to 30 has no effect.
                     Assert.Equal("1/45 2/8", Cells(Run(frm), "GTENPO", "TOT1_KOSU"))

                     ' An empty maker list with count 0 and the flag still set lets no line
                     ' through, so the run returns no rows.
                     ReDim frm.mudtMAKER_SET(-1)
                     frm.mintMAKER_Free_MAX = 0
                     Assert.Equal(0, Run(frm).Rows.Count)

                     ' A new run keeps neither the lists nor the store group.
                     frm.subPara_new()
                     ' After subPara_new the lists no longer filter, so the range of 100 to 300
                     ' alone decides, and the totals match slot 8's 65 from the range test.
                     frm.gPara基本(8).intGroup = 0
                     Totals(frm)
                     Sort(frm, "GMAKER")
                     frm.gPara基本(8).blnWhereFlag = True
                     frm.gPara基本(8).lngFrom = 100
                     frm.gPara基本(8).lngTo = 300
                     Assert.Equal("100/65 200/35 300/91", Cells(Run(frm), "GMAKER", "TOT1_KOSU"))
                 End Sub)
    End Sub

End Class
