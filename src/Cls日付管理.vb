''' <summary>
''' The calendar settings the date handling works from: the first weekday, the period's first
''' month and the closing day.
''' </summary>
Public Class Cls日付管理
    Public mint週開始 As Integer
    Public mint期首 As Integer
    Public mint締日 As Integer
End Class
