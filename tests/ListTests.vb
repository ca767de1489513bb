Imports frmBUMON_Out

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Start, search, cancel, exit and select.</summary>
Public Class ListTests

    ''' <summary>
    ''' Reads the first cell of each grid row as an integer, in display order, so a comparison with
    ''' it checks both which departments are listed and their sequence.
    ''' </summary>
    Private Shared Function Codes(frm As Form) As Integer()
        Return Ctl(Of DataGridView)(frm, "dgvBody").Rows.Cast(Of DataGridViewRow).Select(Function(r) CInt(r.Cells(0).Value)).ToArray()
    End Function

    ''' <summary>
    ''' Returns the function-key panel's entry for key n; the tests read True as that key being
    ''' enabled.
    ''' </summary>
    Private Shared Function FkeyOn(frm As Form, n As Integer) As Boolean
        Return Ctl(Of cntFkeyPanel86.cntFkeyPanel86)(frm, "CntFP").mcntFPintF_FUNC(n)
    End Function

    <Fact>
    Public Sub Start_ListsTheCompanysDepartmentsInCodeOrderWithGroupNames()
        ' With the SNAME flag row at 1, MENKUBN is listed and shown. Department 21 sits in group
        ' 5, which has no BUNRI row, so its group-name cell holds a single space.
        Reset(taxFree:=1)
        Run(New mFrmBUMON_OUT,
            Sub(f)
                Dim dgv = Ctl(Of DataGridView)(f, "dgvBody")
                Assert.StartsWith("部門マスタ出力処理(Ver ", Ctl(Of Label)(f, "lblTITLE").Text)
                Assert.True(dgv.Visible)
                Assert.Equal({12, 21, 120, 1200}, Codes(f))
                Assert.Equal("食品", dgv.Rows(0).Cells("分類名称").Value.ToString)
                Assert.Equal(" ", dgv.Rows(1).Cells("分類名称").Value.ToString)
                Assert.True(dgv.Columns("MENKUBN").Visible)
                ' search mode: no F12, print and export on
                Assert.False(FkeyOn(f, conFkey_F12))
                Assert.True({conFkey_F1, conFkey_F3, conFkey_F5, conFkey_F6, conFkey_F7, conFkey_F8, conFkey_F11}.All(Function(n) FkeyOn(f, n)))
            End Sub)
    End Sub

    <Theory>
    <InlineData(0)>
    <InlineData(Nothing)>
    Public Sub Start_HidesTheTaxFreeColumnUnlessTheFlagIsOne(taxFree As Integer?)
        ' Both a flag of 0 and a missing SNAME row must hide MENKUBN. The second check shows the
        ' column is left out of the query result, not merely hidden in the grid.
        Reset(taxFree)
        Run(New mFrmBUMON_OUT,
            Sub(f)
                Assert.False(Ctl(Of DataGridView)(f, "dgvBody").Columns("MENKUBN").Visible)
                Assert.False(gDBTable.Columns.Contains("MENKUBN"))
            End Sub)
    End Sub

    ''' <summary>
    ''' Codes match as four-digit text. Front match on "012" hits only 0120. Partial "12" hits 0012,
    ''' 0120 and 1200 but not 0021. By name, 鮮 starts only 鮮魚, while partial match also finds 冷凍鮮魚.
    ''' </summary>
    <Theory>
    <InlineData(True, True, "012", New Integer() {120})>
    <InlineData(True, False, "12", New Integer() {12, 120, 1200})>
    <InlineData(False, True, "鮮", New Integer() {120})>
    <InlineData(False, False, "鮮", New Integer() {120, 1200})>
    Public Sub Search_ByCodeOrNameFrontOrPartialMatch(byCode As Boolean, front As Boolean, text As String, expected As Integer())
        Reset()
        Run(New mFrmBUMON_OUT,
            Sub(f)
                Ctl(Of RadioButton)(f, If(byCode, "rdbCd", "rdbNm")).Checked = True
                Ctl(Of RadioButton)(f, If(front, "rdbFront", "rdbPart")).Checked = True
                Ctl(Of TextBox)(f, "NnsTxtSearch").Text = text
                ' F11 re-runs the search with the radio buttons and text set above, replacing the
                ' listing.
                Press(f, Keys.F11)
                Assert.Equal(expected, Codes(f))
            End Sub)
    End Sub

    <Fact>
    Public Sub Search_KeepsToTheGroupAndCodeRanges()
        Reset()
        Run(New mFrmBUMON_OUT,
            Sub(f)
                ' A group lower bound of 2 drops 12, which is in group 1; the other three are in
                ' groups 5 and 2.
                Ctl(Of TextBox)(f, "txtCond1_From").Text = "2"
                Press(f, Keys.F11)
                Assert.Equal({21, 120, 1200}, Codes(f))
                ' Capping the code range at 999 then drops 1200 as well, so both ranges apply at
                ' once.
                Ctl(Of TextBox)(f, "txtCond3_To").Text = "999"
                Press(f, Keys.F11)
                Assert.Equal({21, 120}, Codes(f))
            End Sub)
    End Sub

    <Fact>
    Public Sub Search_WithNoHitSaysSoAndKeepsTheListHidden()
        Reset()
        ' The reply is queued before Run because the not-found box opens modally inside the step,
        ' where the answerer timer dequeues it.
        Answer(Reply(DialogResult.OK))
        Run(New mFrmBUMON_OUT,
            Sub(f)
                ' No base code or name contains 9, so the search finds nothing and the query table
                ' is left empty.
                Ctl(Of TextBox)(f, "NnsTxtSearch").Text = "9"
                Press(f, Keys.F11)
                Assert.Equal({"対象データは見つかりませんでした"}, Messages)
                Assert.Equal(0, gDBTable.Rows.Count)
            End Sub)
    End Sub

    <Theory>
    <InlineData(DialogResult.Yes)>
    <InlineData(DialogResult.No)>
    Public Sub Start_WarnsAtAThousandRowsAndNoCancels(choice As DialogResult)
        ' The 996 extra rows plus the four base departments give exactly 1000, which triggers the
        ' warning. Single also proves that only one dialog appeared.
        Reset(extraRows:=996)
        Answer(Reply(choice))
        Run(New mFrmBUMON_OUT,
            Sub(f)
                Assert.Contains("対象データが多すぎます。", Messages.Single())
                Assert.Equal(choice = DialogResult.Yes, Ctl(Of DataGridView)(f, "dgvBody").Visible)
                ' Answering No hides the list and sets the code range's upper bound back to twelve
                ' nines.
                If choice = DialogResult.No Then Assert.Equal("999999999999", Ctl(Of TextBox)(f, "txtCond3_To").Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub Cancel_HidesTheListAndResetsRangesAndSearchText()
        Reset()
        Run(New mFrmBUMON_OUT,
            Sub(f)
                ' F3 hides the list, clears the search text and restores each range to 0 through
                ' twelve nines.
                Ctl(Of TextBox)(f, "NnsTxtSearch").Text = "12"
                Ctl(Of TextBox)(f, "txtCond1_From").Text = "2"
                Press(f, Keys.F3)
                Assert.False(Ctl(Of DataGridView)(f, "dgvBody").Visible)
                Assert.Equal("", Ctl(Of TextBox)(f, "NnsTxtSearch").Text)
                Assert.Equal("0", Ctl(Of TextBox)(f, "txtCond1_From").Text)
                Assert.Equal("999999999999", Ctl(Of TextBox)(f, "txtCond1_To").Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub Select_ADisabledKeyDoesNothing()
        Reset()
        ' Setting mintInMode and mintInMaster opens the form as a picker for a caller; only code
        ' and name are enabled here.
        Dim frm As New mFrmBUMON_OUT With {.mintInMode = 0, .mintInMaster = conBumon, .mintInKaisya = Kaisya,
                                           .mblnInCond1_Flag = True, .mlngInCond1_To = conGroupMax}
        frm.mblnIn有効(conBumon_Cd) = True
        frm.mblnIn有効(conBumon_NM) = True
        Run(frm,
            Sub(f)
                ' After F3 cancels, F12 is off, so pressing it neither selects nor hides the form.
                Press(f, Keys.F3)
                Assert.False(FkeyOn(f, conFkey_F12))
                Press(f, Keys.F12)
                Assert.True(f.Visible)
            End Sub)
        ' Run closes the form once the steps finish, so a False flag here means that closing
        ' without a selection hands nothing back.
        Assert.False(frm.mblnOutFlag)
    End Sub

    <Fact>
    Public Sub Exit_SavesStaffAndCsvFolderAndClosesItsConnection()
        Reset()
        Dim frm As New mFrmBUMON_OUT
        Run(frm,
            Sub(f)
                ' The globals are set inside the step, after the form is shown, so it is F1's exit
                ' path that must write them to Setting.xml; the staff number is saved padded to
                ' five digits.
                glngIni担当者 = 123
                gintIni担当Level = 4
                gstrIniCSV_WRITE_PATHLast = "/tmp/bumon-last"
                Press(f, Keys.F1)
            End Sub)
        Assert.False(frm.mblnOutFlag)
        ' No connection was passed in, so the form's own connection must be closed on exit.
        Assert.Equal(ConnectionState.Closed, gobjCommDB.mcnnMate.State)
        Dim saved = IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Setting.xml"))
        Assert.Contains("<Xml担当者>00123</Xml担当者>", saved)
        Assert.Contains("<Xml担当Level>4</Xml担当Level>", saved)
        Assert.Contains("<XmlCSV_WRITE_PATHLast>/tmp/bumon-last</XmlCSV_WRITE_PATHLast>", saved)
    End Sub

    ''' <summary>A calling screen with its own connection, as in the README's example.</summary>
    <Theory>
    <InlineData("F12")>
    <InlineData("double click")>
    <InlineData("Enter")>
    <InlineData("first column click")>
    Public Sub Select_HandsTheChosenDepartmentBackToTheCaller(how As String)
        ' The caller opens its own connection from the string Reset returns and passes it in as
        ' mcnnMate; it must still be open after the selection.
        Dim cnn As New Oracle.DataAccess.Client.OracleConnection With {.ConnectionString = Reset()}
        cnn.Open()
        Dim frm As New mFrmBUMON_OUT With {.mcnnMate = cnn, .mintInMode = 0, .mintInMaster = conBumon, .mintInKaisya = Kaisya,
                                           .mblnInCond1_Flag = True, .mstrInCond1_Name = "分類:", .mlngInCond1_To = conGroupMax}
        frm.mblnIn有効(0) = True
        For i = conBumon_Cd To conBumon_POSBUMON
            frm.mblnIn有効(i) = True
        Next
        Run(frm,
            Sub(f)
                Assert.StartsWith("部門マスタ検索（　一覧表示　）", Ctl(Of Label)(f, "lblTITLE").Text)
                Assert.True(FkeyOn(f, conFkey_F12))
                ' In picker mode F12 selects, and the print and export keys F5 to F8 are off.
                Assert.False({conFkey_F5, conFkey_F6, conFkey_F7, conFkey_F8}.Any(Function(n) FkeyOn(f, n)))
                Dim dgv = Ctl(Of DataGridView)(f, "dgvBody")
                ' Row 2 of the code-ordered list is department 120, 鮮魚; each of the four gestures
                ' must hand it back and hide the form.
                dgv.CurrentCell = dgv.Rows(2).Cells(0)
                Select Case how
                    Case "F12" : Press(f, Keys.F12)
                    ' DataGridViewCellEventArgs takes the column index first, so (0, 2) is the
                    ' first cell of row 2.
                    Case "double click" : Raise(dgv, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, 2))
                    Case "Enter" : Press(dgv, Keys.Enter)
                    Case Else : Raise(dgv, "OnCellContentClick", New DataGridViewCellEventArgs(0, 2))
                End Select
                Assert.False(f.Visible)
            End Sub)
        Assert.True(frm.mblnOutFlag)
        Assert.Equal(120, frm.mlngOutCD)
        Assert.Equal("鮮魚", frm.mstrOutNM)
        Assert.Equal(ConnectionState.Open, cnn.State)
        cnn.Close()
    End Sub

    <Fact>
    Public Sub Start_FailsWithoutSettingsOrDatabase()
        Dim comm As New clsCommDB With {.mstrPATH = IO.Path.GetTempPath()}
        ' With the temp folder as path, startup returns False; the test's base directory, which
        ' holds the Setting.xml copy, makes it return True.
        Assert.False(comm.pfc共通開始(Nothing))
        comm.mstrPATH = AppDomain.CurrentDomain.BaseDirectory
        Assert.True(comm.pfc共通開始(Nothing))
        ' Replacing 55432 with 1 in the connection string leaves the settings loaded but gives a
        ' string pfcDBOpen cannot open, so it returns False.
        comm.Xml初期設定.Xmlオラクル = comm.Xml初期設定.Xmlオラクル.Replace("55432", "1")
        Assert.False(comm.pfcDBOpen())
    End Sub
End Class
