Imports System.Data.OracleClient

Namespace clsSNAME

    ''' <summary>
    ''' The other-names master (settings and lists). Keys in mudtSNAME(0).mintKAISYA, mintMAIN,
    ''' mlngSUB; name and value out in mstrNM and mdecVALUE1.
    ''' </summary>
    Public Class mclsSNAME

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public Structure udtSNAME
            Public mintKAISYA As Integer
            Public mintMAIN As Integer
            Public mlngSUB As Long
            Public mstrNM As String
            Public mdecVALUE1 As Decimal
        End Structure

        Public mudtSNAME(0) As udtSNAME

        Public Function fncその他名_get() As Boolean
            With mudtSNAME(0)
                Dim row As DataRow = clsCommDB.fncDBRow(mcnnMate, "SELECT NM, VALUE1 FROM SNAME WHERE KAISYA = :K0 AND MAIN = :K1 AND SUB = :K2", .mintKAISYA, .mintMAIN, .mlngSUB)
                If row Is Nothing Then Return False
                .mstrNM = row("NM").ToString
                .mdecVALUE1 = row("VALUE1")
            End With
            Return True
        End Function

    End Class

End Namespace
