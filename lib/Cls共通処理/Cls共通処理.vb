Namespace Cls共通処理

    ''' <summary>The shared routines object: the program only declares it.</summary>
    Public Class mCls共通処理
    End Class

End Namespace
