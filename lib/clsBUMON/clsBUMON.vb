Imports System.Data.OracleClient

Namespace clsBUMON

    ''' <summary>
    ''' The department master. Key in mudtBUMON(0).mintBUMON, name out in mudtBUMON(0).mstrNM.
    ''' </summary>
    Public Class mclsBUMON

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public Structure udtBUMON
            Public mintBUMON As Integer
            Public mstrNM As String
        End Structure

        Public mudtBUMON(0) As udtBUMON

        ''' <summary>
        ''' Returns False when no department row matches and leaves mstrNM as it was, so a name from
        ''' an earlier lookup stays. When several rows match, the first row fetched is used.
        ''' </summary>
        Public Function fnc部門_get() As Boolean
            Dim row As DataRow = clsCommDB.fncDBRow(mcnnMate, "SELECT NM FROM BUMON WHERE BUMON = :K0", mudtBUMON(0).mintBUMON)
            If row Is Nothing Then Return False
            mudtBUMON(0).mstrNM = row("NM").ToString
            Return True
        End Function

    End Class

End Namespace
