Namespace Frmプリント範囲

    ''' <summary>One field of the program's command line.</summary>
    Public Structure udtCommandData
        ''' <summary>
        ''' Like every String field in these structures, this one starts as Nothing rather than ""
        ''' until something assigns it. Code that calls methods on it must assign it first or test
        ''' for Nothing.
        ''' </summary>
        Public mstrConnand As String
    End Structure

    ''' <summary>One input item of the screen definition (Flag 0 hidden, 1 range, 10/11 pick list).</summary>
    Public Structure udt項目Data
        ''' <summary>
        ''' Each item is a Structure, so reading an array element into a local variable gives a
        ''' copy. A change to that copy reaches the array only when it is assigned back into the
        ''' element. The numeric fields start at 0, so a freshly created item has Flag 0, the hidden
        ''' case.
        ''' </summary>
        Public mstrName As String
        Public mintFlag As Integer
        Public mintKey As Integer
        Public mintPosX As Integer
        Public mintPosY As Integer
        Public mintIndex As Integer
        Public mintTabStop As Integer
        Public mintHome As Integer
        Public mintOrder As Integer
        Public mintNoteFlag As Integer
        Public mstrNoteContents As String
        Public mintToTxtFlag As Integer
        Public mstrInitFrom As String
        Public mstrInitTo As String
        Public mlngInitFrom As Long
        Public mlngInitTo As Long
        Public mintNnsMaxByte As Integer
        Public mintCopyFlag As Integer
        Public mstrMemo1 As String
        Public mstrMemo2 As String
    End Structure

    ''' <summary>A check box group: its box, then eight options (Flag shows one, _Chk ticks it).</summary>
    Public Structure udtチェックボックス項目Data
        Public mintFlag As Integer
        Public mstrGbxNm As String
        Public mintLocationX As Integer, mintLocationY As Integer, mintSizeWidth As Integer, mintSizeHeight As Integer
        ''' <summary>
        ''' Each option N from 1 to 8 repeats the same five fields in this order: whether it is
        ''' shown, its X and Y, its caption and whether it is ticked. These are separate fields, not
        ''' an array, so code that walks the options must name each one. Both Booleans start False,
        ''' so a new group shows and ticks nothing.
        ''' </summary>
        Public mblnchkNm1Flag As Boolean, mintchkNm1_X As Integer, mintchkNm1_Y As Integer, mstrchkNm1 As String, mblnchkNm1_Chk As Boolean
        Public mblnchkNm2Flag As Boolean, mintchkNm2_X As Integer, mintchkNm2_Y As Integer, mstrchkNm2 As String, mblnchkNm2_Chk As Boolean
        Public mblnchkNm3Flag As Boolean, mintchkNm3_X As Integer, mintchkNm3_Y As Integer, mstrchkNm3 As String, mblnchkNm3_Chk As Boolean
        Public mblnchkNm4Flag As Boolean, mintchkNm4_X As Integer, mintchkNm4_Y As Integer, mstrchkNm4 As String, mblnchkNm4_Chk As Boolean
        Public mblnchkNm5Flag As Boolean, mintchkNm5_X As Integer, mintchkNm5_Y As Integer, mstrchkNm5 As String, mblnchkNm5_Chk As Boolean
        Public mblnchkNm6Flag As Boolean, mintchkNm6_X As Integer, mintchkNm6_Y As Integer, mstrchkNm6 As String, mblnchkNm6_Chk As Boolean
        Public mblnchkNm7Flag As Boolean, mintchkNm7_X As Integer, mintchkNm7_Y As Integer, mstrchkNm7 As String, mblnchkNm7_Chk As Boolean
        Public mblnchkNm8Flag As Boolean, mintchkNm8_X As Integer, mintchkNm8_Y As Integer, mstrchkNm8 As String, mblnchkNm8_Chk As Boolean
    End Structure

    ''' <summary>A radio group, laid out like a check box group.</summary>
    Public Structure udtラジオボックス項目Data
        Public mintFlag As Integer
        Public mstrGbxNm As String
        Public mintLocationX As Integer, mintLocationY As Integer, mintSizeWidth As Integer, mintSizeHeight As Integer
        ''' <summary>
        ''' The options follow the check box pattern. Each option has its own _Chk Boolean, so the
        ''' structure itself puts no limit on how many of the eight are True at once.
        ''' </summary>
        Public mblnchkNm1Flag As Boolean, mintchkNm1_X As Integer, mintchkNm1_Y As Integer, mstrchkNm1 As String, mblnchkNm1_Chk As Boolean
        Public mblnchkNm2Flag As Boolean, mintchkNm2_X As Integer, mintchkNm2_Y As Integer, mstrchkNm2 As String, mblnchkNm2_Chk As Boolean
        Public mblnchkNm3Flag As Boolean, mintchkNm3_X As Integer, mintchkNm3_Y As Integer, mstrchkNm3 As String, mblnchkNm3_Chk As Boolean
        Public mblnchkNm4Flag As Boolean, mintchkNm4_X As Integer, mintchkNm4_Y As Integer, mstrchkNm4 As String, mblnchkNm4_Chk As Boolean
        Public mblnchkNm5Flag As Boolean, mintchkNm5_X As Integer, mintchkNm5_Y As Integer, mstrchkNm5 As String, mblnchkNm5_Chk As Boolean
        Public mblnchkNm6Flag As Boolean, mintchkNm6_X As Integer, mintchkNm6_Y As Integer, mstrchkNm6 As String, mblnchkNm6_Chk As Boolean
        Public mblnchkNm7Flag As Boolean, mintchkNm7_X As Integer, mintchkNm7_Y As Integer, mstrchkNm7 As String, mblnchkNm7_Chk As Boolean
        Public mblnchkNm8Flag As Boolean, mintchkNm8_X As Integer, mintchkNm8_Y As Integer, mstrchkNm8 As String, mblnchkNm8_Chk As Boolean
    End Structure

    ''' <summary>One line of report or CSV column titles.</summary>
    Public Structure udt帳票ヘッダー項目Data
        ''' <summary>
        ''' The 31 titles, numbered 0 to 30, are separate fields, so they cannot be indexed or
        ''' looped over. Code that fills or reads a line must name each field, and any unset title
        ''' is Nothing.
        ''' </summary>
        Public mstrHeaderNm0 As String, mstrHeaderNm1 As String, mstrHeaderNm2 As String, mstrHeaderNm3 As String
        Public mstrHeaderNm4 As String, mstrHeaderNm5 As String, mstrHeaderNm6 As String, mstrHeaderNm7 As String
        Public mstrHeaderNm8 As String, mstrHeaderNm9 As String, mstrHeaderNm10 As String, mstrHeaderNm11 As String
        Public mstrHeaderNm12 As String, mstrHeaderNm13 As String, mstrHeaderNm14 As String, mstrHeaderNm15 As String
        Public mstrHeaderNm16 As String, mstrHeaderNm17 As String, mstrHeaderNm18 As String, mstrHeaderNm19 As String
        Public mstrHeaderNm20 As String, mstrHeaderNm21 As String, mstrHeaderNm22 As String, mstrHeaderNm23 As String
        Public mstrHeaderNm24 As String, mstrHeaderNm25 As String, mstrHeaderNm26 As String, mstrHeaderNm27 As String
        Public mstrHeaderNm28 As String, mstrHeaderNm29 As String, mstrHeaderNm30 As String
    End Structure

End Namespace
