Imports System.Data.OracleClient

Namespace clsSYOHN

    ''' <summary>The product master object: here only its connection and the store-lock setting.</summary>
    Public Class mclsSYOHN

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintSyohnTenpoLock As Integer

    End Class

End Namespace
