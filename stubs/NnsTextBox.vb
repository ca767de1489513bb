' Stand-in for the outside control NnsTextBox.NnsTextBox: a TextBox with input rules.
' Only what the department search form uses is here: HANKAKU mode lets only half-width digits
' 0-9 be typed, typing stops at NnsMaxByte bytes (Shift_JIS count), Enter moves to the next
' control when NnsNextFocus is True, and NnsSelAll selects the text on entry.
' The other Nns properties are kept as plain values with no behaviour.
Namespace NnsTextBox

    Public Class NnsTextBox
        Inherits TextBox

        Public Enum USE_MODE
            NONE = 0
            HANKAKU = 1
        End Enum

        Public Enum CHAR_MODE
            NONE = 0
        End Enum

        Private Shared ReadOnly SjisEnc As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift_jis")

        Public Property NnsMode As USE_MODE = USE_MODE.NONE
        Public Property NnsMaxByte As Integer = 32767
        Public Property NnsNextFocus As Boolean = True
        Public Property NnsSelAll As Boolean = True

        ' No behaviour in this stand-in.
        Public Property NnsCharMode As CHAR_MODE = CHAR_MODE.NONE
        Public Property NnsDecimal As Integer = 0
        Public Property NnsDefault As String = ""
        Public Property NnsErrValue As Boolean = False
        Public Property NnsExitCheck As Boolean = True
        Public Property NnsFormat As String = ""
        Public Property NnsMaxValue As Decimal = 0D
        Public Property NnsMinValue As Decimal = 0D
        Public Property NnsMsg As String = ""
        Public Property NnsOnlyChar As String = ""
        Public Property Nnsﾏｲﾅｽ As Boolean = False

        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            Dim c As Char = e.KeyChar
            If c = ChrW(13) AndAlso NnsNextFocus Then
                e.Handled = True                ' Enter is handled in OnKeyDown; no beep
            ElseIf Not Char.IsControl(c) Then
                If NnsMode = USE_MODE.HANKAKU AndAlso (c < "0"c OrElse c > "9"c) Then
                    e.Handled = True
                Else
                    ' Text after the key replaces the selection.
                    Dim t As String = Text.Remove(SelectionStart, SelectionLength) & c
                    If SjisEnc.GetByteCount(t) > NnsMaxByte Then e.Handled = True
                End If
            End If
            MyBase.OnKeyPress(e)
        End Sub

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.Enter AndAlso NnsNextFocus AndAlso Not e.Handled Then
                Dim host As Control = FindForm()
                If host Is Nothing Then host = Parent
                If host IsNot Nothing Then host.SelectNextControl(Me, True, True, True, True)
                e.Handled = True
            End If
        End Sub

        Protected Overrides Sub OnEnter(e As EventArgs)
            MyBase.OnEnter(e)
            If NnsSelAll Then SelectAll()
        End Sub

    End Class

End Namespace
