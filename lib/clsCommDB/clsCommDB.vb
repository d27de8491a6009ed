Imports System.Data.OracleClient
Imports System.IO
Imports System.Text
Imports System.Xml.Serialization

Namespace clsCommDB

    ''' <summary>
    ''' The settings file, the shared connection, the messages and the save dialog of every program.
    ''' </summary>
    Public Class mclsCommDB

        ''' <summary>
        ''' The settings file path is this folder plus \INI\初期設定.Xml, so this must be set before
        ''' pfc共通開始 or psb共通終了.
        ''' </summary>
        Public mstrPATH As String
        ''' <summary>
        ''' pfcDBOpen assigns this connection, and pfcGetSysdate and the message lookups run on it.
        ''' They need pfcDBOpen to have succeeded first.
        ''' </summary>
        Public mcnnMate As OracleConnection

        Public Xml初期設定 As XmlData初期設定

        ''' <summary>
        ''' XmlSerializer maps each public field to an element of the same name. Renaming, adding or
        ''' removing a field therefore changes which elements are read from and written to the
        ''' settings file.
        ''' </summary>
        Public Structure XmlData初期設定
            Public Xml会社 As String
            Public Xml店舗 As String
            Public Xml名称 As String
            Public Xml端末 As String
            Public Xml端末名称 As String
            Public Xml担当者 As String
            Public Xml複数起動 As String
            Public Xmlオラクル As String
            Public XmlCSV_READ_PATH As String
            Public XmlCSV_READ_PATHLast As String
            Public XmlCSV_READ_Last As String
            Public XmlCSV_WRITE_PATH As String
            Public XmlCSV_WRITE_PATHLast As String
            Public XmlCSV_WRITE_Last As String
            Public XmlEXCEL_PATH As String
            Public XmlPDF_PATH As String
            Public XmlLOG_PATH As String
            Public XmlLOG As String
            Public Xml端末Level As String
            Public Xml担当Level As String
            Public XmlメンテMode As String
            Public Xml実行チェック As String
            Public XmlSuperPassWord As String
            Public XmlPrintNo As String
            Public Xml検索 As String
            Public Xml処理店舗 As String
            Public Xmlプリンター As String
            Public Xml週開始曜日 As String
            Public Xml下代表示 As String
            Public XmlTotalPage As String
        End Structure

        ''' <summary>
        ''' This is taken from XmlPrintNo with Val, which reads leading digits and stops at the
        ''' first other character: "12A" gives 12 and "" gives 0.
        ''' </summary>
        Public mintPrintSEQ_999 As Integer
        ''' <summary>
        ''' pfcGetSysdate fills these as numbers, so leading zeros drop: a time of 09:05:07 is held
        ''' as 90507.
        ''' </summary>
        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer

        Public mstrMsg_1 As String
        Public mstrMsg_2 As String

        Public mstrCSV_Write_Title As String
        Public mstrCSV_Write_Path As String
        Public mstrCSV_Write_Name As String
        Public mstrCSV_Write_Filter As String
        Public mstrCSV_Write_Filter_Chk As String
        Public mstrCSV_Write_File_Name As String
        Public mintCSV_Write_Status As Integer

        ''' <summary>
        ''' The same encoding serves the settings file and the CSV output.
        ''' </summary>
        Private ReadOnly mencSJIS As Encoding = Encoding.GetEncoding("Shift_JIS")

        Private ReadOnly Property mstrXmlFile As String
            Get
                Return mstrPATH & "\INI\初期設定.Xml"
            End Get
        End Property

        ''' <summary>Reads the settings file. False when it is missing or unreadable.</summary>
        Public Function pfc共通開始() As Boolean
            Try
                Using sr As New StreamReader(mstrXmlFile, mencSJIS)
                    ' When Deserialize throws, Xml初期設定 keeps its earlier value and the function
                    ' returns False.
                    Xml初期設定 = New XmlSerializer(GetType(XmlData初期設定)).Deserialize(sr)
                End Using
                mintPrintSEQ_999 = Val(Xml初期設定.XmlPrintNo)
                Return True
            Catch
                Return False
            End Try
        End Function

        ''' <summary>Writes the settings back.</summary>
        Public Sub psb共通終了()
            ' Rewrites the whole file. Errors are not caught and pass to the caller.
            Using sw As New StreamWriter(mstrXmlFile, False, mencSJIS)
                Call New XmlSerializer(GetType(XmlData初期設定)).Serialize(sw, Xml初期設定)
            End Using
        End Sub

        Public Function pfcDBOpen() As Boolean
            Try
                ' The connection object is assigned before Open, so after a failed Open mcnnMate
                ' holds an unopened connection.
                mcnnMate = New OracleConnection(Xml初期設定.Xmlオラクル)
                mcnnMate.Open()
                Return True
            Catch
                Return False
            End Try
        End Function

        ''' <summary>The database's date (yyyyMMdd) and time (HHmmss).</summary>
        Public Function pfcGetSysdate() As Boolean
            Try
                ' The time comes from the database server's clock, not the local machine's.
                Dim dtm As Date = New OracleCommand("SELECT CURRENT_TIMESTAMP FROM DUAL", mcnnMate).ExecuteScalar()
                ' An eight-digit yyyyMMdd value fits within Integer.
                mintSYSDATE = CInt(dtm.ToString("yyyyMMdd"))
                mintSYSDATE_Time = CInt(dtm.ToString("HHmmss"))
                Return True
            Catch
                Return False
            End Try
        End Function

        ''' <summary>Messages intMsg1 and intMsg2 ("" when missing). True when intMsg1 exists.</summary>
        Public Function FncGET_MSG(ByVal intMsg1 As Integer, ByVal intMsg2 As Integer) As Boolean
            ' ExecuteScalar gives Nothing when no message row exists, and Convert.ToString turns
            ' that into "". A row whose MSG is NULL comes back as DBNull, which also becomes ""
            ' but still counts as existing for the return value.
            Dim objMsg As Object = fncMsg(intMsg1)
            mstrMsg_1 = Convert.ToString(objMsg)
            mstrMsg_2 = Convert.ToString(fncMsg(intMsg2))
            Return objMsg IsNot Nothing
        End Function

        Private Function fncMsg(ByVal intMsg As Integer) As Object
            ' Each message number costs one query, so FncGET_MSG makes two round trips.
            Dim cmd As New OracleCommand("SELECT MSG FROM MSG WHERE MSGNO = :MSGNO", mcnnMate)
            cmd.Parameters.Add(New OracleParameter(":MSGNO", intMsg))
            Return cmd.ExecuteScalar()
        End Function

        ''' <summary>
        ''' Asks for the file to write. Status 0 chosen, 1 cancelled, 2 a name without the
        ''' mstrCSV_Write_Filter_Chk extension, 9 anything else.
        ''' </summary>
        Public Sub pfcCSV_Write_Main()
            Try
                Using dlg As New SaveFileDialog
                    dlg.Title = mstrCSV_Write_Title
                    dlg.InitialDirectory = mstrCSV_Write_Path
                    dlg.FileName = mstrCSV_Write_Name
                    dlg.Filter = mstrCSV_Write_Filter
                    If dlg.ShowDialog() <> DialogResult.OK Then
                        mintCSV_Write_Status = 1
                    ElseIf String.Compare(Path.GetExtension(dlg.FileName), mstrCSV_Write_Filter_Chk, True) <> 0 Then
                        mintCSV_Write_Status = 2
                    Else
                        ' The file name and folder are kept only on status 0, so the next dialog
                        ' opens in the folder last chosen.
                        mstrCSV_Write_File_Name = dlg.FileName
                        mstrCSV_Write_Path = Path.GetDirectoryName(dlg.FileName)
                        mintCSV_Write_Status = 0
                    End If
                End Using
            Catch
                mintCSV_Write_Status = 9
            End Try
        End Sub

        ''' <summary>
        ''' Writes strData as one line in Shift_JIS, anew unless blnAppend. Lines end in CR LF, as
        ''' on Windows, on every platform.
        ''' </summary>
        Public Function pfcCSV_Write_Item(ByVal strPGM As String, ByVal blnAppend As Boolean, ByVal strData As String) As Boolean
            Try
                ' Writes to the file chosen by pfcCSV_Write_Main, so that call must have ended
                ' with status 0 first. Each call opens and closes the file. A call with blnAppend
                ' False replaces any earlier content, and True adds to the end.
                Using sw As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, mencSJIS)
                    sw.Write(strData & vbCrLf)
                End Using
                Return True
            Catch
                Return False
            End Try
        End Function

    End Class

    ''' <summary>
    ''' Being Friend, fncDBRow can be called only from code in this assembly.
    ''' </summary>
    Friend Module modDB

        ''' <summary>
        ''' The first row of a keyed master lookup, Nothing when there is none. The key values bind
        ''' to :K0, :K1, ... in order.
        ''' </summary>
        Friend Function fncDBRow(ByVal cnn As OracleConnection, ByVal strSQL As String, ByVal ParamArray objKey() As Object) As DataRow
            Dim cmd As New OracleCommand(strSQL, cnn)
            For intI As Integer = 0 To objKey.Length - 1
                ' The names :K0, :K1, ... must appear in strSQL with the same numbering as the
                ' keys passed.
                cmd.Parameters.Add(New OracleParameter(":K" & intI, objKey(intI)))
            Next
            Dim dtb As New DataTable
            Call New OracleDataAdapter(cmd).Fill(dtb)
            ' No match gives Nothing, which each master lookup turns into a False return.
            If dtb.Rows.Count = 0 Then Return Nothing
            Return dtb.Rows(0)
        End Function

    End Module

End Namespace
