Imports System.Data.OracleClient

Namespace clsSYSTM

    ''' <summary>
    ''' The system master. Key in mudtSYSTM(0).mintKAISYA, the company's row out in mudtSYSTM(0).
    ''' </summary>
    Public Class mclsSYSTM

        Public mcnnMate As OracleConnection

        Public Structure udtSYSTM
            Public mintKAISYA As Integer
            Public mstrNM As String
            Public mstrADDR1 As String
            Public mstrADDR2 As String
            Public mstrTEL As String
            Public mintHAJIME As Integer
            Public mintSIME As Integer
        End Structure

        Public mudtSYSTM(0) As udtSYSTM

        ''' <summary>Strings "" and numbers 0, so .Trim works when no row is found.</summary>
        Public Sub subシステム_Clear_All()
            ' New udtSYSTM also resets mintKAISYA to 0, so the company key must be set after this
            ' call, not before.
            mudtSYSTM(0) = New udtSYSTM With {.mstrNM = "", .mstrADDR1 = "", .mstrADDR2 = "", .mstrTEL = ""}
        End Sub

        Public Function fncシステム_get() As Boolean
            Dim row As DataRow = clsCommDB.fncDBRow(mcnnMate, "SELECT NM, ADDR1, ADDR2, TEL, HAJIME, SIME FROM SYSTM WHERE KAISYA = :K0", mudtSYSTM(0).mintKAISYA)
            ' No row returns False with mudtSYSTM(0) untouched, so after subシステム_Clear_All the
            ' strings are still "". HAJIME and SIME are converted straight to Integer, so a NULL
            ' in either throws instead of returning False.
            If row Is Nothing Then Return False
            With mudtSYSTM(0)
                .mstrNM = row("NM").ToString
                .mstrADDR1 = row("ADDR1").ToString
                .mstrADDR2 = row("ADDR2").ToString
                .mstrTEL = row("TEL").ToString
                .mintHAJIME = row("HAJIME")
                .mintSIME = row("SIME")
            End With
            Return True
        End Function

    End Class

End Namespace
