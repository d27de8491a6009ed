Imports System.Data.OracleClient

Namespace clsTANTO

    ''' <summary>
    ''' The staff master. Key in mudtTANTO(0).mlngTANTO, name out in mudtTANTO(0).mstrNM.
    ''' </summary>
    Public Class mclsTANTO

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public Structure udtTANTO
            Public mlngTANTO As Long
            Public mstrNM As String
        End Structure

        Public mudtTANTO(0) As udtTANTO

        ''' <summary>
        ''' Returns False when no staff row matches and leaves mstrNM as it was, so a name from an
        ''' earlier lookup stays. When several rows match, the first row fetched is used. The key
        ''' binds to :K0 through fncDBRow.
        ''' </summary>
        Public Function fnc担当者_get() As Boolean
            Dim row As DataRow = clsCommDB.fncDBRow(mcnnMate, "SELECT NM FROM TANTO WHERE TANTO = :K0", mudtTANTO(0).mlngTANTO)
            If row Is Nothing Then Return False
            mudtTANTO(0).mstrNM = row("NM").ToString
            Return True
        End Function

    End Class

End Namespace
