Imports System.Data.OracleClient

Namespace FrmMs_Get

    ''' <summary>
    ''' The maker master. Key in mudtMAKER(0).mlngMAKER, name out in mudtMAKER(0).mstrNM.
    ''' </summary>
    Public Class mFrmMs_Get

        ''' <summary>
        ''' Must be set before fncメーカー_get, which passes it to clsCommDB.fncDBRow for the lookup.
        ''' </summary>
        Public mcnnMate As OracleConnection

        Public Structure udtMAKER
            Public mlngMAKER As Long
            Public mstrNM As String
        End Structure

        ''' <summary>
        ''' A single element: the caller puts the maker code in mlngMAKER, and a successful lookup
        ''' fills mstrNM.
        ''' </summary>
        Public mudtMAKER(0) As udtMAKER

        Public Function fncメーカー_get() As Boolean
            Dim row As DataRow = clsCommDB.fncDBRow(mcnnMate, "SELECT NM FROM MAKER WHERE MAKER = :K0", mudtMAKER(0).mlngMAKER)
            ' With no matching row the result is False and mstrNM keeps whatever it held before.
            If row Is Nothing Then Return False
            mudtMAKER(0).mstrNM = row("NM").ToString
            Return True
        End Function

    End Class

End Namespace
