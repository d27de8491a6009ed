Imports System.Data.OracleClient

Namespace Frmプリント範囲

    ''' <summary>
    ''' A pick list: on its first showing it reads every code and name of its master into a
    ''' CheckedListBox and its subclass's list; closing it stores the ticks as the list's flags.
    ''' </summary>
    Public MustInherit Class mFrm選択
        Inherits Form

        ''' <summary>
        ''' OnLoad queries with this connection, so it must be set before the first showing;
        ''' subBtn_Click in the range form sets it before each ShowDialog.
        ''' </summary>
        Public mcnnMate As OracleConnection
        ''' <summary>The company, for a master keyed by company (SNAME).</summary>
        Public mstrKaisya As String

        ''' <summary>
        ''' The subclass's query; column 0 must be an integer code and column 1 a name, in the order
        ''' the list shows them.
        ''' </summary>
        Private mstrSQL As String
        ''' <summary>
        ''' CheckOnClick ticks an entry on a single click instead of a select-then-click.
        ''' </summary>
        Private lst As New CheckedListBox With {.Name = "lst", .CheckOnClick = True}
        ''' <summary>
        ''' The codes in list order, so index i names lst item i and the subclass's entry i. Empty
        ''' means the list has not been read yet.
        ''' </summary>
        Private mintCd As New List(Of Integer)

        ''' <summary>
        ''' The OK button's DialogResult closes the modal dialog, and AcceptButton lets Enter do the
        ''' same.
        ''' </summary>
        Protected Sub New(ByVal strTitle As String, ByVal strSQL As String)
            mstrSQL = strSQL
            Text = strTitle
            Font = New Font("IPAGothic", 10.0F)
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            ShowInTaskbar = False
            ClientSize = New Size(360, 440)
            lst.SetBounds(10, 10, 340, 380)
            Dim btnOK As New Button With {.Name = "btnOK", .Text = "ＯＫ", .DialogResult = DialogResult.OK}
            btnOK.SetBounds(260, 400, 90, 30)
            Controls.Add(lst)
            Controls.Add(btnOK)
            AcceptButton = btnOK
        End Sub

        ''' <summary>Sets entry i of the subclass's list, growing it as needed.</summary>
        Protected MustOverride Sub subItem(ByVal i As Integer, ByVal intCd As Integer, ByVal blnSel As Boolean)

        ''' <summary>
        ''' Reads only while mintCd is empty, so a later showing keeps the earlier ticks and does
        ''' not query again. A query that returns no rows leaves it empty, so the next showing
        ''' queries again.
        ''' </summary>
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            If mintCd.Count = 0 Then
                Dim cmd As New OracleCommand(mstrSQL, mcnnMate)
                ' Only a query that names :KAISYA gets the company bound; CInt needs mstrKaisya to
                ' be numeric text.
                If mstrSQL.Contains(":KAISYA") Then cmd.Parameters.Add(New OracleParameter(":KAISYA", CInt(mstrKaisya)))
                Dim rdr As OracleDataReader = cmd.ExecuteReader()
                Do While rdr.Read()
                    ' subItem runs before the Add, so i = mintCd.Count is the new entry's index;
                    ' the third row read gets i = 2 and an unticked flag.
                    subItem(mintCd.Count, CInt(rdr(0)), False)
                    mintCd.Add(CInt(rdr(0)))
                    ' The item text is the code, two spaces, then the name: code 12 shows as "12"
                    ' followed by its name.
                    lst.Items.Add(Format(CInt(rdr(0))) & "  " & rdr(1).ToString())
                Loop
                rdr.Close()
            End If
            MyBase.OnLoad(e)
        End Sub

        ''' <summary>
        ''' Every close, by OK or by the close box, copies each tick into the subclass's flags
        ''' before the base closing logic runs.
        ''' </summary>
        Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
            For i As Integer = 0 To mintCd.Count - 1
                subItem(i, mintCd(i), lst.GetItemChecked(i))
            Next
            MyBase.OnFormClosing(e)
        End Sub

        ''' <summary>Unticks every entry and clears every flag.</summary>
        Public Sub subClear()
            ' mFrmプリント範囲.subInput_Init calls this on reset. On a list never read, mintCd is empty
            ' and nothing happens.
            For i As Integer = 0 To mintCd.Count - 1
                lst.SetItemChecked(i, False)
                subItem(i, mintCd(i), False)
            Next
        End Sub

    End Class

    ''' <summary>
    ''' The store list; after a close, mudtTENPO_SET(0 to mintTenpo_Max - 1) holds each store code
    ''' with its tick.
    ''' </summary>
    Public Class mFrm店舗選択
        Inherits mFrm選択
        Public Structure udtTENPO_SET
            Public blnTSEL As Boolean
            Public intCd As Integer
        End Structure
        ''' <summary>
        ''' The number of entries in mudtTENPO_SET. subClear and later closes rewrite the entries
        ''' but never lower the count.
        ''' </summary>
        Public mintTenpo_Max As Integer
        Public mudtTENPO_SET() As udtTENPO_SET
        Public Sub New()
            MyBase.New("店舗選択", "SELECT TENPO, NM FROM TENPO ORDER BY TENPO")
        End Sub
        Protected Overrides Sub subItem(ByVal i As Integer, ByVal intCd As Integer, ByVal blnSel As Boolean)
            ' The array grows only when i reaches the count. Since OnLoad passes i = 0, 1, 2… in
            ' order, each new row adds one entry: with a count of 2, i = 2 makes the count 3 and
            ' the array 0 to 2.
            If i >= mintTenpo_Max Then mintTenpo_Max = i + 1 : ReDim Preserve mudtTENPO_SET(i)
            mudtTENPO_SET(i).intCd = intCd
            mudtTENPO_SET(i).blnTSEL = blnSel
        End Sub
    End Class

    ''' <summary>
    ''' The 部門 list, built the same way as the store list, with its flags in mudtBUMON_SET.
    ''' </summary>
    Public Class mFrm部門選択
        Inherits mFrm選択
        Public Structure udtBUMON_SET
            Public blnBSEL As Boolean
            Public intCd As Integer
        End Structure
        Public mintBumon_Max As Integer
        Public mudtBUMON_SET() As udtBUMON_SET
        Public Sub New()
            MyBase.New("部門選択", "SELECT BUMON, NM FROM BUMON ORDER BY BUMON")
        End Sub
        Protected Overrides Sub subItem(ByVal i As Integer, ByVal intCd As Integer, ByVal blnSel As Boolean)
            ' Grows by one entry per new row, as in the store list.
            If i >= mintBumon_Max Then mintBumon_Max = i + 1 : ReDim Preserve mudtBUMON_SET(i)
            mudtBUMON_SET(i).intCd = intCd
            mudtBUMON_SET(i).blnBSEL = blnSel
        End Sub
    End Class

    ''' <summary>
    ''' The 仕入先 list; its flags are in mudtSiire_SET, counted by mintSiire_Max.
    ''' </summary>
    Public Class mFrm仕入選択
        Inherits mFrm選択
        Public Structure udtSiire_SET
            Public blnSEL As Boolean
            Public intCd As Integer
        End Structure
        Public mintSiire_Max As Integer
        Public mudtSiire_SET() As udtSiire_SET
        Public Sub New()
            MyBase.New("仕入先選択", "SELECT SIIRE, NM FROM SIIRE ORDER BY SIIRE")
        End Sub
        Protected Overrides Sub subItem(ByVal i As Integer, ByVal intCd As Integer, ByVal blnSel As Boolean)
            If i >= mintSiire_Max Then mintSiire_Max = i + 1 : ReDim Preserve mudtSiire_SET(i)
            mudtSiire_SET(i).intCd = intCd
            mudtSiire_SET(i).blnSEL = blnSel
        End Sub
    End Class

    ''' <summary>
    ''' The maker list; its flags are in mudtmaker_SET, counted by mintmaker_Max.
    ''' </summary>
    Public Class mFrmメーカー選択
        Inherits mFrm選択
        Public Structure udtmaker_SET
            Public blnSEL As Boolean
            Public intCd As Integer
        End Structure
        Public mintmaker_Max As Integer
        Public mudtmaker_SET() As udtmaker_SET
        Public Sub New()
            MyBase.New("メーカー選択", "SELECT MAKER, NM FROM MAKER ORDER BY MAKER")
        End Sub
        Protected Overrides Sub subItem(ByVal i As Integer, ByVal intCd As Integer, ByVal blnSel As Boolean)
            If i >= mintmaker_Max Then mintmaker_Max = i + 1 : ReDim Preserve mudtmaker_SET(i)
            mudtmaker_SET(i).intCd = intCd
            mudtmaker_SET(i).blnSEL = blnSel
        End Sub
    End Class

    ''' <summary>
    ''' The 季節 list; its flags are in mudtKISETU_SET, counted by mintKisetu_Max.
    ''' </summary>
    Public Class mFrm季節選択
        Inherits mFrm選択
        Public Structure udtKISETU_SET
            Public blnSEL As Boolean
            Public intCd As Integer
        End Structure
        Public mintKisetu_Max As Integer
        Public mudtKISETU_SET() As udtKISETU_SET
        Public Sub New()
            ' The only query here with :KAISYA, so this list needs mstrKaisya set before its first
            ' showing; the codes come from SUB and the names from NM of SNAME.
            MyBase.New("季節選択", "SELECT SUB, NM FROM SNAME WHERE KAISYA = :KAISYA AND MAIN = 1393 ORDER BY SUB")
        End Sub
        Protected Overrides Sub subItem(ByVal i As Integer, ByVal intCd As Integer, ByVal blnSel As Boolean)
            ' Grows by one entry per new row, as in the store list.
            If i >= mintKisetu_Max Then mintKisetu_Max = i + 1 : ReDim Preserve mudtKISETU_SET(i)
            mudtKISETU_SET(i).intCd = intCd
            mudtKISETU_SET(i).blnSEL = blnSel
        End Sub
    End Class

End Namespace
