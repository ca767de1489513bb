Imports System.Reflection
Imports Npgsql

''' <summary>
''' Drives the program's forms as a user does: steps run one by one from a Windows.Forms timer
''' inside the form's own message loop, and the modal dialogs they open are answered in order.
''' Test data lives under company 9, which the settings copy in the test folder is set to.
''' </summary>
Friend Module Driver
    Friend Const Kaisya As Integer = 9
    Friend ReadOnly Messages As New List(Of String)          'texts of the answered message boxes
    Private ReadOnly Answers As New Queue(Of Action(Of Form))
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>Runs frm modally, then the steps; closes it when they are done.</summary>
    Friend Sub Run(frm As Form, ParamArray steps() As Action(Of Form))
        Dim todo As New Queue(Of Action(Of Form))(steps)
        Dim busy, shown As Boolean, waited As Integer, failure As Exception = Nothing
        AddHandler frm.Shown, Sub() shown = True              'after the form's own Shown (first listing)
        Dim clock = Stopwatch.StartNew()
        Messages.Clear()
        ' Two timers: Mono does not tick a timer again while its own Tick is inside a modal dialog.
        Using stepper As New Timer With {.Interval = 100}, answerer As New Timer With {.Interval = 100}
            AddHandler answerer.Tick,
                Sub()
                    Dim dlg = Dialog(frm)
                    waited = If(dlg Is Nothing, 0, waited + 1)
                    If dlg Is Nothing Then Return
                    If Answers.Count = 0 OrElse clock.Elapsed.TotalSeconds > 60 Then
                        If waited < 30 Then Return               'a window that closes by itself
                        failure = If(failure, New Exception("unanswered dialog: " & DialogText(dlg)))
                        dlg.DialogResult = DialogResult.Cancel
                    Else
                        Answers.Dequeue()(dlg)
                    End If
                End Sub
            AddHandler stepper.Tick,
                Sub()
                    If busy OrElse Not shown OrElse Dialog(frm) IsNot Nothing Then Return
                    If todo.Count = 0 OrElse failure IsNot Nothing Then frm.Close() : Return
                    busy = True
                    Try
                        todo.Dequeue()(frm)
                    Catch ex As Exception
                        failure = ex
                    End Try
                    busy = False
                End Sub
            answerer.Start()
            stepper.Start()
            frm.ShowDialog()
        End Using
        Answers.Clear()
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>The next modal dialog gets this answer.</summary>
    Friend Sub Answer(a As Action(Of Form))
        Answers.Enqueue(a)
    End Sub

    ''' <summary>Answers a message box with the button given, noting its text.</summary>
    Friend Function Reply(result As DialogResult) As Action(Of Form)
        Return Sub(d)
                   Messages.Add(DialogText(d))
                   d.DialogResult = result
               End Sub
    End Function

    ''' <summary>Answers the file dialog with this path (Save), or cancels it when Nothing.</summary>
    Friend Function SaveAs(path As String) As Action(Of Form)
        Return Sub(d)
                   Dim dlg = Field(d, "owner")
                   If path Is Nothing Then CType(Field(dlg, "cancelButton"), Button).PerformClick() : Return
                   CType(Field(dlg, "fileNameComboBox"), ComboBox).Text = path
                   CType(Field(dlg, "openSaveButton"), Button).PerformClick()
               End Sub
    End Function

    ''' <summary>A key pressed on a control (on the form, KeyPreview lets it see the key first).</summary>
    Friend Sub Press(ctl As Control, key As Keys)
        Raise(ctl, "OnKeyDown", New KeyEventArgs(key))
    End Sub

    ''' <summary>Raises a control's event through its On… method, as a user's action does.</summary>
    Friend Sub Raise(ctl As Control, onEvent As String, e As EventArgs)
        Dim ty = ctl.GetType()
        Do While ty.GetMethod(onEvent, Flags, Nothing, {e.GetType()}, Nothing) Is Nothing
            ty = ty.BaseType
        Loop
        ty.GetMethod(onEvent, Flags, Nothing, {e.GetType()}, Nothing).Invoke(ctl, {e})
    End Sub

    Friend Function Ctl(Of T As Control)(frm As Form, name As String) As T
        Return CType(frm.Controls.Find(name, True)(0), T)
    End Function

    Friend Function Field(obj As Object, name As String) As Object
        Dim ty = obj.GetType()
        Do While ty.GetField(name, Flags) Is Nothing
            ty = ty.BaseType
        Loop
        Return ty.GetField(name, Flags).GetValue(obj)
    End Function

    Private Function Dialog(frm As Form) As Form
        Return Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f IsNot frm AndAlso f.Visible AndAlso f.Modal)
    End Function

    Private Function DialogText(d As Form) As String
        Dim fi = d.GetType().GetField("msgbox_text", Flags)
        Return If(fi Is Nothing, d.Text, CStr(fi.GetValue(d)))
    End Function

    ''' <summary>
    ''' Points the settings copy at company 9 and gives it the four base departments
    ''' (0012 青果, 0021 日用品 whose group 5 has no BUNRI row, 0120 鮮魚, 1200 冷凍鮮魚), plus the
    ''' tax-free row (999/319) when taxFree is given; returns the connection string.
    ''' </summary>
    Friend Function Reset(Optional taxFree As Integer? = Nothing, Optional extraRows As Integer = 0) As String
        Dim comm As New frmBUMON_Out.clsCommDB With {.mstrPATH = AppDomain.CurrentDomain.BaseDirectory}
        Assert.True(comm.pfc共通開始(Nothing))
        comm.Xml初期設定.Xml会社 = Kaisya
        comm.psb共通終了()
        Exec("DELETE FROM BUMON WHERE KAISYA = 9; DELETE FROM BUNRI WHERE KAISYA = 9; DELETE FROM SNAME WHERE KAISYA = 9;" &
             "INSERT INTO BUNRI (KAISYA, CD, NM) VALUES (9, 1, '食品'), (9, 2, '鮮魚類');" &
             "INSERT INTO BUMON (KAISYA, CD, NM, KANA, GRUP, MENKUBN) VALUES (9, 12, '青果', 'ｾｲｶ', 1, 1)," &
             " (9, 21, '日用品', 'ﾆﾁﾖｳﾋﾝ', 5, 0), (9, 120, '鮮魚', 'ｾﾝｷﾞｮ', 2, 1), (9, 1200, '冷凍鮮魚', 'ﾚｲﾄｳｾﾝｷﾞｮ', 2, 0);" &
             "INSERT INTO BUMON (KAISYA, CD, NM, GRUP) SELECT 9, 2000 + i, '追加' || i, 1 FROM generate_series(1, @n) i",
             comm.Xml初期設定.Xmlオラクル, extraRows)
        If taxFree.HasValue Then Exec("INSERT INTO SNAME (KAISYA, MAIN, SUB, VALUE1) VALUES (9, 999, 319, @n)", comm.Xml初期設定.Xmlオラクル, taxFree.Value)
        Return comm.Xml初期設定.Xmlオラクル
    End Function

    Private Sub Exec(sql As String, cs As String, n As Integer)
        Using cnn As New NpgsqlConnection(cs), cmd As New NpgsqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("n", n)
            cnn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub
End Module
