Imports System.Data.OracleClient

Namespace clsKYAKU

    ''' <summary>The customer master object: here only its connection.</summary>
    Public Class mclsKYAKU

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

    End Class

End Namespace
