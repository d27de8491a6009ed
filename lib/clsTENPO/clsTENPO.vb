Imports System.Data.OracleClient

Namespace clsTENPO

    ''' <summary>
    ''' The store master. Key in mudtTENPO(0).mintTENPO, name out in mudtTENPO(0).mstrNM.
    ''' </summary>
    Public Class mclsTENPO

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public Structure udtTENPO
            Public mintTENPO As Integer
            Public mstrNM As String
        End Structure

        Public mudtTENPO(0) As udtTENPO

        ''' <summary>
        ''' Returns False when no store row matches and leaves mstrNM as it was, so a name from an
        ''' earlier lookup stays. When several rows match, the first row fetched is used. The key
        ''' binds to :K0 through fncDBRow.
        ''' </summary>
        Public Function fnc店舗_get() As Boolean
            Dim row As DataRow = clsCommDB.fncDBRow(mcnnMate, "SELECT NM FROM TENPO WHERE TENPO = :K0", mudtTENPO(0).mintTENPO)
            If row Is Nothing Then Return False
            mudtTENPO(0).mstrNM = row("NM").ToString
            Return True
        End Function

    End Class

End Namespace
