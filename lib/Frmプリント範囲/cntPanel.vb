Namespace Frmプリント範囲

    ''' <summary>
    ''' The header panel: twelve texts (0 title, 1 company, 2 version, 3–8 store, terminal and
    ''' staff with their captions, 11 printer), shown by mcntHP_Disp.
    ''' </summary>
    Public Class cntHP
        Inherits UserControl

        ''' <summary>
        ''' The program writes these texts; the labels change only when mcntHP_Disp copies them.
        ''' </summary>
        Public mcntHP_NAME(11) As String
        Private mlbl(11) As Label

        Public Sub New()
            Height = 84
            For k As Integer = 0 To 11
                mlbl(k) = New Label With {.AutoSize = False}
                Select Case k
                    Case 0
                        mlbl(k).SetBounds(300, 6, 420, 36)
                        mlbl(k).TextAlign = ContentAlignment.MiddleCenter
                        mlbl(k).Font = New Font("IPAGothic", 16.0F, FontStyle.Bold)
                    Case 1
                        mlbl(k).SetBounds(8, 12, 280, 24)
                    Case 2
                        mlbl(k).SetBounds(800, 12, 210, 24)
                        mlbl(k).TextAlign = ContentAlignment.MiddleRight
                    Case Else
                        ' Indexes 3 to 11 share the row at y 52, each 110 px to the right of the
                        ' one before: index 3 sits at x 8, and index 11 sits at x 888 with a width
                        ' of 130 instead of 106.
                        mlbl(k).SetBounds(8 + (k - 3) * 110, 52, If(k = 11, 130, 106), 24)
                End Select
                Controls.Add(mlbl(k))
            Next
            ' Starts every text as empty, so a mcntHP_Disp before the program fills them shows
            ' blanks and not Nothing.
            mcntHP_Init()
        End Sub

        Public Sub mcntHP_Init()
            For k As Integer = 0 To 11
                mcntHP_NAME(k) = ""
            Next
        End Sub

        ''' <summary>
        ''' Copies all twelve texts at once, so a single changed text still needs this call before
        ''' it shows.
        ''' </summary>
        Public Sub mcntHP_Disp()
            For k As Integer = 0 To 11
                mlbl(k).Text = mcntHP_NAME(k)
            Next
        End Sub

    End Class

    ''' <summary>
    ''' The function panel: a message line, a progress bar and twelve key buttons showing keys 1–12,
    ''' or 13–24 while Shift is held. cntsubFP_Disp(1) shows the keys, (5) the message and (6) the
    ''' progress (mcntFPintPbar(0) maximum, (1) value). A click raises FP_Click with its key.
    ''' </summary>
    Public Class cntFP
        Inherits UserControl

        Public Event FP_Click(ByVal intKey As Integer)

        ''' <summary>
        ''' Indexes 1 to 24 are keys and index 0 is unused. A nonzero value enables that key's
        ''' button; mFrmプリント範囲.subFkey_Function sets 1 or 0 from Fkey.
        ''' </summary>
        Public mcntFPintF_FUNC(24) As Integer
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        ''' <summary>
        ''' The back colours and fore colours of the keys, applied by cntsubFP_Disp(1).
        ''' </summary>
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String
        ''' <summary>
        ''' (0) is the bar's maximum and (1) its value; neither is shown until cntsubFP_Disp(6).
        ''' </summary>
        Public mcntFPintPbar(1) As Integer
        ''' <summary>True while Shift is held: the buttons show keys 13–24.</summary>
        Public mblnShift As Boolean

        ''' <summary>
        ''' Index 0 is unused; each label's Tag holds its button number 1 to 12.
        ''' </summary>
        Private mlblKey(12) As Label
        Private mlblMsg As New Label With {.BorderStyle = BorderStyle.Fixed3D, .AutoSize = False}
        Private mpbr As New ProgressBar

        Public Sub New()
            Height = 98
            mlblMsg.SetBounds(4, 4, 700, 26)
            mpbr.SetBounds(712, 4, 300, 26)
            Controls.Add(mlblMsg)
            Controls.Add(mpbr)
            For k As Integer = 1 To 12
                ' Labels take no focus, so a click leaves the input field focused.
                mlblKey(k) = New Label With {.Tag = k, .AutoSize = False, .BorderStyle = BorderStyle.FixedSingle, .TextAlign = ContentAlignment.MiddleCenter}
                ' Buttons are 84 px apart in one row, so button 12 starts at x 928.
                mlblKey(k).SetBounds(4 + (k - 1) * 84, 36, 80, 56)
                AddHandler mlblKey(k).Click, AddressOf subKey_Click
                Controls.Add(mlblKey(k))
            Next
            mcntFP_Init()
        End Sub

        ''' <summary>
        ''' Resets every key to disabled, blank and system coloured, and resets the message and the
        ''' bar values, but does not redraw them.
        ''' </summary>
        Public Sub mcntFP_Init()
            For n As Integer = 0 To 24
                mcntFPintF_FUNC(n) = 0
                mcntFPstrL_NAME(n) = ""
                mcntFPstrB_NAME(n) = ""
                mcntFPcolBColor(n) = SystemColors.Control
                mcntFPcolFColor(n) = SystemColors.ControlText
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
        End Sub

        Public Sub cntsubFP_Disp(ByVal intNo As Integer)
            Select Case intNo
                Case 1
                    For k As Integer = 1 To 12
                        ' With Shift held, button k shows key k + 12, so button 1 shows key 13.
                        Dim n As Integer = k + If(mblnShift, 12, 0)
                        mlblKey(k).Text = mcntFPstrL_NAME(n) & vbCrLf & mcntFPstrB_NAME(n)
                        mlblKey(k).BackColor = mcntFPcolBColor(n)
                        mlblKey(k).ForeColor = mcntFPcolFColor(n)
                        ' A disabled label raises no Click, so a key whose mcntFPintF_FUNC is 0
                        ' cannot be clicked either.
                        mlblKey(k).Enabled = mcntFPintF_FUNC(n) <> 0
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                    ' Refresh paints at once, so the message appears even while the program keeps
                    ' the UI thread busy.
                    mlblMsg.Refresh()
                Case 6
                    ' Maximum is at least 1 and the value is clamped to 0..Maximum: a maximum of 0
                    ' with a value of 5 shows as 1 of 1.
                    mpbr.Maximum = Math.Max(1, mcntFPintPbar(0))
                    mpbr.Value = Math.Max(0, Math.Min(mcntFPintPbar(1), mpbr.Maximum))
                    mpbr.Refresh()
            End Select
        End Sub

        Private Sub subKey_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' Adds 12 under Shift, the same mapping as the form's F-key handling, so a button and
            ' its F key raise the same number.
            RaiseEvent FP_Click(CInt(CType(sender, Label).Tag) + If(mblnShift, 12, 0))
        End Sub

    End Class

End Namespace
