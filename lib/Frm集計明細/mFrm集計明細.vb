Imports System.Data.OracleClient

Namespace Frm集計明細

    ''' <summary>
    ''' The summary. The caller resets it with subPara_new, sets the parameters and calls
    ''' ShowDialog: a small progress window runs one grouped query over TANA joined with SYOHN,
    ''' fills gudtOutTable_1 and gintRowCo and closes itself.
    ''' </summary>
    Public Class mFrm集計明細
        Inherits Form

        ''' <summary>
        ''' There is one of these per slot, 0 to 41. Slots 0 to 29 line up with mstr項目, and where a
        ''' slot's column is "" its filter and grouping are skipped. Slots above 29 are never read
        ''' for filters or grouping here. lngFrom and lngTo bound an inclusive BETWEEN.
        ''' </summary>
        Public Structure udtPara基本
            Public blnWhereFlag As Boolean
            Public lngFrom As Long
            Public lngTo As Long
            ''' <summary>Position among the group columns, -1 = not grouped.</summary>
            Public intGroup As Integer
        End Structure

        ''' <summary>
        ''' The query built here reads only slot 41's blnGetFlag and the intTotal41 of slots 31 and
        ''' 32.
        ''' </summary>
        Public Structure udtPara取得
            Public blnGetFlag As Boolean
            ''' <summary>1 = this fetch item is summed into item 41.</summary>
            Public intTotal41 As Integer
        End Structure

        ''' <summary>1 KOSU, 2 DKEI, 3 UKEI.</summary>
        Public Structure udtPara明細
            ''' <summary>
            ''' Slot 0 is never read. Slots 1 to 3 each add one SUM column when slot 41 of gPara取得
            ''' has blnGetFlag set.
            ''' </summary>
            Public blnGetFlag As Boolean
        End Structure

        ''' <summary>
        ''' strSort_Name is placed in double quotes in ORDER BY, so it must match a column alias
        ''' such as GTENPO or TOT1_KOSU exactly, letter case included.
        ''' </summary>
        Public Structure udtParaソート
            Public blnSort_Flag As Boolean
            Public strSort_Name As String
            ''' <summary>0 ascending, 1 descending.</summary>
            Public intSort_Type As Integer
        End Structure

        Public gPara基本() As udtPara基本
        Public gPara取得() As udtPara取得
        Public gPara明細() As udtPara明細
        Public gParaソート() As udtParaソート

        ''' <summary>
        ''' When mblnTenpoFree is set, the first mintTENPO_Free_MAX entries become the IN list for
        ''' slot 3, so the array must hold at least that many. The four lists below work the same
        ''' way for slots 6, 7, 8 and 29.
        ''' </summary>
        Public mudtTENPO_SET() As Integer
        Public mintTENPO_Free_MAX As Integer
        Public mblnTenpoFree As Boolean
        Public mudtBUMON_SET() As Integer
        Public mintBUMON_Free_MAX As Integer
        Public mblnBumonFree As Boolean
        Public mudtSIIRE_SET() As Integer
        Public mintSIIRE_Free_MAX As Integer
        Public mblnSiireFree As Boolean
        Public mudtMAKER_SET() As Integer
        Public mintMAKER_Free_MAX As Integer
        Public mblnMakerFree As Boolean
        Public mudtKISETU_SET() As Integer
        Public mintKISETU_Free_MAX As Integer
        Public mblnKisetuFree As Boolean

        ''' <summary>
        ''' Slot 26 (S.HINBAN) takes its range from these two strings instead of lngFrom and lngTo.
        ''' </summary>
        Public gstrHINBANFrom As String
        Public gstrHINBANTo As String

        Public gintDataTableNo As Integer
        Public gintBaraType As Integer
        Public gblnFrmDisp As Boolean

        Public gcnnMate As OracleConnection

        ''' <summary>
        ''' Each run replaces this with a new table, and gintRowCo holds its row count.
        ''' </summary>
        Public gudtOutTable_1 As DataTable
        Public gintRowCo As Integer

        ''' <summary>The column of each slot (index = slot); "" where the slot has none.</summary>
        Private ReadOnly mstr項目() As String = Split(",,,T.TENPO,S.DAIBUN,S.BUNRUI,S.BUMON,S.SIIRE,S.MAKER,S.CLASS,T.SYOHN,T.TANTO,,,,T.TANMATU,,,,S.ITAKU,,,,,,,S.HINBAN,S.COLOR,S.SAIZU,S.KISETU", ",")

        Public Sub New()
            Text = "集計中"
            FormBorderStyle = FormBorderStyle.FixedDialog
            ControlBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(320, 60)
            Controls.Add(New Label With {.Text = "集計しています。しばらくお待ちください。", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
            ' The reset runs here so the arrays exist before the caller sets any parameter.
            subPara_new()
        End Sub

        ''' <summary>Clears every parameter, free-choice list and flag of an earlier run.</summary>
        Public Sub subPara_new()
            Dim intI As Integer

            ' These sizes fix the slot ranges: 0 to 41 for the base and fetch items, 0 to 3 for
            ' the detail sums and 0 to 10 for the sort keys. Of the sort keys, the query reads
            ' only 1 to 10.
            ReDim gPara基本(41)
            ReDim gPara取得(41)
            ReDim gPara明細(3)
            ReDim gParaソート(10)
            For intI = 0 To 41
                ' -1 marks a slot as not grouped. Left at the Integer default of 0, every slot
                ' with a column would be grouped at position 0.
                gPara基本(intI).intGroup = -1
            Next

            ' ReDim to -1 leaves an empty array with a count of 0, not Nothing. If a list is
            ' switched on without entries, its filter becomes 1 = 0.
            ReDim mudtTENPO_SET(-1) : mintTENPO_Free_MAX = 0 : mblnTenpoFree = False
            ReDim mudtBUMON_SET(-1) : mintBUMON_Free_MAX = 0 : mblnBumonFree = False
            ReDim mudtSIIRE_SET(-1) : mintSIIRE_Free_MAX = 0 : mblnSiireFree = False
            ReDim mudtMAKER_SET(-1) : mintMAKER_Free_MAX = 0 : mblnMakerFree = False
            ReDim mudtKISETU_SET(-1) : mintKISETU_Free_MAX = 0 : mblnKisetuFree = False

            gstrHINBANFrom = ""
            gstrHINBANTo = ""
        End Sub

        ''' <summary>
        ''' Shows the progress window, runs the query and closes it again. The window is painted
        ''' before the query holds the thread.
        ''' </summary>
        Public Shadows Function ShowDialog() As DialogResult
            ' Show is not modal, so DoEvents and Refresh let the window paint before sub集計 holds
            ' the UI thread for the query.
            Show()
            Application.DoEvents()
            Refresh()
            sub集計()
            ' Hide rather than Close keeps the form, and with it gudtOutTable_1 and gintRowCo, for
            ' the caller to read. An exception from the query is not caught here and leaves this
            ' method before Hide.
            Hide()
            Return DialogResult.OK
        End Function

        Private Sub sub集計()
            Dim cmd As New OracleCommand("", gcnnMate)
            Dim lst列 As New List(Of String)
            Dim lstGroup As New List(Of String)
            Dim lstWhere As New List(Of String)
            Dim lstSort As New List(Of String)
            Dim str式(3) As String
            Dim str名() As String = {"", "KOSU", "DKEI", "UKEI"}
            Dim intI As Integer
            Dim intN As Integer

            ' Group columns in intGroup order, named G + the column.
            For intI = 0 To UBound(gPara基本)
                For intN = 0 To UBound(mstr項目)
                    If gPara基本(intN).intGroup = intI And mstr項目(intN) <> "" Then
                        lst列.Add(mstr項目(intN) & " AS ""G" & mstr項目(intN).Substring(2) & """")
                        lstGroup.Add(mstr項目(intN))
                    End If
                Next
            Next

            ' Item 41 sums the fetch items tied to it: 31 at the line's prices, 32 at the master's.
            For Each intN In New Integer() {31, 32}
                If gPara取得(intN).intTotal41 = 1 Then
                    Dim str価 As String = If(intN = 31, "T.", "S.")
                    str式(1) &= " + T.KOSU"
                    str式(2) &= " + T.KOSU * " & str価 & "GENKA"
                    str式(3) &= " + T.KOSU * " & str価 & "BAIKA"
                End If
            Next
            If gPara取得(41).blnGetFlag Then
                For intI = 1 To 3
                    ' The leading 0 keeps the SQL valid whether the expression is empty or starts
                    ' with " + ". With nothing tied the column is SUM(0), and with 31 tied it is
                    ' SUM(0 + T.KOSU * T.GENKA). Detail 1 gives TOT1_KOSU, 2 gives TOT1_DKEI and 3
                    ' gives TOT1_UKEI.
                    If gPara明細(intI).blnGetFlag Then lst列.Add("SUM(0" & str式(intI) & ") AS ""TOT1_" & str名(intI) & """")
                Next
            End If

            For intN = 0 To UBound(mstr項目)
                If gPara基本(intN).blnWhereFlag And mstr項目(intN) <> "" Then
                    Dim blnFree As Boolean = False
                    Dim intSet() As Integer = Nothing
                    Dim intMax As Integer = 0
                    ' Only slots 3, 6, 7, 8 and 29 have a free-choice list. Every other slot keeps
                    ' blnFree False and uses its range.
                    Select Case intN
                        Case 3 : blnFree = mblnTenpoFree : intSet = mudtTENPO_SET : intMax = mintTENPO_Free_MAX
                        Case 6 : blnFree = mblnBumonFree : intSet = mudtBUMON_SET : intMax = mintBUMON_Free_MAX
                        Case 7 : blnFree = mblnSiireFree : intSet = mudtSIIRE_SET : intMax = mintSIIRE_Free_MAX
                        Case 8 : blnFree = mblnMakerFree : intSet = mudtMAKER_SET : intMax = mintMAKER_Free_MAX
                        Case 29 : blnFree = mblnKisetuFree : intSet = mudtKISETU_SET : intMax = mintKISETU_Free_MAX
                    End Select
                    If blnFree Then
                        ' An empty list selects nothing.
                        Dim lstIn As New List(Of String)
                        ' Each entry binds to its own parameter, named after its slot and
                        ' position. Example: slot 3 with two entries gives T.TENPO IN (:L3_0,
                        ' :L3_1).
                        For intI = 0 To intMax - 1
                            lstIn.Add(":L" & intN & "_" & intI)
                            cmd.Parameters.Add(New OracleParameter(":L" & intN & "_" & intI, intSet(intI)))
                        Next
                        lstWhere.Add(If(intMax = 0, "1 = 0", mstr項目(intN) & " IN (" & String.Join(", ", lstIn) & ")"))
                    Else
                        ' BETWEEN includes both bounds, so From 10 and To 20 keeps rows with 10
                        ' and 20 themselves.
                        lstWhere.Add(mstr項目(intN) & " BETWEEN :F" & intN & " AND :T" & intN)
                        If intN = 26 Then
                            cmd.Parameters.Add(New OracleParameter(":F26", gstrHINBANFrom))
                            cmd.Parameters.Add(New OracleParameter(":T26", gstrHINBANTo))
                        Else
                            cmd.Parameters.Add(New OracleParameter(":F" & intN, gPara基本(intN).lngFrom))
                            cmd.Parameters.Add(New OracleParameter(":T" & intN, gPara基本(intN).lngTo))
                        End If
                    End If
                End If
            Next

            ' Sort slot 0 is skipped. Keys follow slot order 1 to 10, and each is ascending unless
            ' intSort_Type is 1.
            For intI = 1 To UBound(gParaソート)
                With gParaソート(intI)
                    If .blnSort_Flag Then lstSort.Add("""" & .strSort_Name & """" & If(.intSort_Type = 1, " DESC", ""))
                End With
            Next

            ' WHERE, GROUP BY and ORDER BY appear only when their lists have entries. Without
            ' group columns, the SUMs fold the whole filtered join into one row.
            cmd.CommandText = "SELECT " & String.Join(", ", lst列) & " FROM TANA T INNER JOIN SYOHN S ON S.SYOHN = T.SYOHN" &
                If(lstWhere.Count > 0, " WHERE " & String.Join(" AND ", lstWhere), "") &
                If(lstGroup.Count > 0, " GROUP BY " & String.Join(", ", lstGroup), "") &
                If(lstSort.Count > 0, " ORDER BY " & String.Join(", ", lstSort), "")

            gudtOutTable_1 = New DataTable
            Call New OracleDataAdapter(cmd).Fill(gudtOutTable_1)
            gintRowCo = gudtOutTable_1.Rows.Count
        End Sub

    End Class

End Namespace
