' Stand-in for the outside control cntFkeyPanel86.cntFkeyPanel86: the function key bar at the
' bottom of the form. It shows F1-F12 buttons, a message line and a progress bar, all drawn from
' the public arrays, and raises cntFkey_Down(n) for an enabled key (F key press or button click).
Namespace cntFkeyPanel86

    Public Class cntFkeyPanel86
        Inherits UserControl

        ' Display modes; these match the program's conCntF_ALL / conCntF_Pbar / conCntMsg1.
        Private Const conCntF_ALL As Integer = 0      ' buttons, message and bar
        Private Const conCntF_Pbar As Integer = 1     ' progress bar only
        Private Const conCntMsg1 As Integer = 2       ' message line only

        Private Const KeyCount As Integer = 12        ' buttons shown (F1-F12)

        Public mcntFPintF_FUNC(24) As Boolean         ' (n) = F n enabled
        Public mcntFPstrL_NAME(24) As String          ' key label, e.g. "F1"
        Public mcntFPstrB_NAME(24) As String          ' function name, e.g. "終了"
        Public mcntFPcolBColor(24) As Color           ' button back colour
        Public mcntFPcolFColor(24) As Color           ' button text colour
        Public mcntFPstrMsg As String = ""            ' message line
        Public mcntFPintPbar(1) As Integer            ' (0) = maximum, (1) = position

        Public Event cntFkey_Down(ByVal e As Integer)

        Private ReadOnly btnKey(KeyCount) As Button   ' index 1..12
        Private ReadOnly lblMsg As New Label()
        Private ReadOnly pbar As New ProgressBar()

        Public Sub New()
            Size = New Size(788, 92)
            lblMsg.Location = New Point(4, 4)
            lblMsg.Size = New Size(560, 20)
            lblMsg.BorderStyle = BorderStyle.Fixed3D
            lblMsg.TextAlign = ContentAlignment.MiddleLeft
            Controls.Add(lblMsg)
            pbar.Location = New Point(570, 4)
            pbar.Size = New Size(214, 20)
            Controls.Add(pbar)

            ' Three groups of four buttons, 60 wide, with a wider gap between groups.
            Dim x As Integer = 4
            For n As Integer = 1 To KeyCount
                Dim b As New Button()
                b.Location = New Point(x, 28)
                b.Size = New Size(60, 60)
                b.TabStop = False
                b.Tag = n
                AddHandler b.Click, AddressOf Button_Click
                Controls.Add(b)
                btnKey(n) = b
                x += If(n Mod 4 = 0, 74, 62)
            Next
            mcntFP_Init()
            cntsubFP_Disp(conCntF_ALL)
        End Sub

        ' Resets every key, name, colour, the message and the bar to defaults (does not redraw).
        Public Sub mcntFP_Init()
            For n As Integer = 0 To 24
                mcntFPintF_FUNC(n) = False
                mcntFPstrL_NAME(n) = ""
                mcntFPstrB_NAME(n) = ""
                mcntFPcolBColor(n) = SystemColors.Control
                mcntFPcolFColor(n) = SystemColors.ControlText
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
        End Sub

        ' Redraws what the mode names: conCntF_ALL, conCntF_Pbar or conCntMsg1.
        Public Sub cntsubFP_Disp(ByVal mode As Integer)
            If mode = conCntF_ALL Then
                For n As Integer = 1 To KeyCount
                    Dim b As Button = btnKey(n)
                    If mcntFPstrL_NAME(n) = "" AndAlso mcntFPstrB_NAME(n) = "" Then
                        b.Text = ""
                    Else
                        b.Text = mcntFPstrL_NAME(n) & vbCrLf & mcntFPstrB_NAME(n)
                    End If
                    b.BackColor = mcntFPcolBColor(n)
                    b.ForeColor = mcntFPcolFColor(n)
                    b.Enabled = mcntFPintF_FUNC(n)
                Next
            End If
            If mode = conCntF_ALL OrElse mode = conCntMsg1 Then
                lblMsg.Text = mcntFPstrMsg
                lblMsg.Refresh()
            End If
            If mode = conCntF_ALL OrElse mode = conCntF_Pbar Then
                Dim max As Integer = Math.Max(0, mcntFPintPbar(0))
                pbar.Minimum = 0
                pbar.Maximum = max
                pbar.Value = Math.Min(Math.Max(0, mcntFPintPbar(1)), max)
                pbar.Refresh()
            End If
        End Sub

        ' Raises cntFkey_Down(n) only when key n (1..12) is enabled.
        Public Sub cntFkey_Down_Chk(ByVal n As Integer)
            If n < 1 OrElse n > KeyCount Then Return
            If Not mcntFPintF_FUNC(n) Then Return
            RaiseEvent cntFkey_Down(n)
        End Sub

        Private Sub Button_Click(sender As Object, e As EventArgs)
            cntFkey_Down_Chk(CInt(CType(sender, Button).Tag))
        End Sub

    End Class

End Namespace
