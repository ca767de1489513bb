Imports frmBUMON_Out

''' <summary>Preview, print, PDF and CSV of the listing.</summary>
Public Class OutputTests

    ''' <summary>
    ''' A Guid in N format gives each call a fresh name in the temp folder. The file itself is not
    ''' created, so a test can check that it stays absent.
    ''' </summary>
    Private Shared Function TempFile(ext As String) As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), "bumon-" & Guid.NewGuid().ToString("N") & ext)
    End Function

    Private Shared Function PdfText(path As String) As String
        ' Given "-", pdftotext writes the text to standard output. Redirecting that output needs
        ' UseShellExecute off, and the path is quoted in case it holds spaces.
        Using p = Process.Start(New ProcessStartInfo("pdftotext", """" & path & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Return p.StandardOutput.ReadToEnd()
        End Using
    End Function

    <Fact>
    Public Sub Preview_ShowsTheListedDepartmentsOverSeveralPages()
        ' Sixty extra rows plus the four base ones make 64, which the preview must spread over two
        ' pages.
        Reset(extraRows:=60)
        Dim texts As New List(Of String), pageCount As Integer
        ' The preview opens modally from F5, so its answer is queued first. It reads the private
        ' mPages through Field, collects each item's mstrText by late binding, then closes the
        ' preview with Escape.
        Answer(Sub(d)
                   Dim pages As Object = Field(d, "mPages")
                   pageCount = pages.Count
                   For Each page As Object In pages
                       For Each item As Object In page
                           texts.Add(item.mstrText)
                       Next
                   Next
                   Press(d, Keys.Escape)
               End Sub)
        Run(New mFrmBUMON_OUT, Sub(f) Press(f, Keys.F5))
        Assert.Equal(2, pageCount)
        Assert.Contains("冷凍鮮魚", texts)
        Assert.Contains("追加60", texts)
        ' Escape must also have closed the preview form, leaving none open.
        Assert.Empty(Application.OpenForms.OfType(Of mFrmRptPrint))
    End Sub

    <Fact>
    Public Sub Print_SendsTheListToTheConfiguredPrinter()
        Reset(extraRows:=60)
        ' F6 prints without any dialog. The test expects the configured printer to write a new PDF
        ' under the user's PDF folder, so files already there are excluded.
        Dim folder = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim before = If(IO.Directory.Exists(folder), IO.Directory.GetFiles(folder), {})
        Run(New mFrmBUMON_OUT, Sub(f) Press(f, Keys.F6))
        Dim printed As String = Nothing
        ' Polls up to 60 times at 500 ms, about 30 seconds, for the new file to appear.
        For i = 1 To 60
            printed = If(IO.Directory.Exists(folder), IO.Directory.GetFiles(folder, "*.pdf").Except(before).FirstOrDefault(), Nothing)
            If printed IsNot Nothing Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.NotNull(printed)
        ' The file may appear before it is fully written, so the test waits another second before
        ' reading it.
        Threading.Thread.Sleep(1000)
        Dim text = PdfText(printed)
        Assert.Contains("冷凍鮮魚", text)
        Assert.Contains("追加60", text)
    End Sub

    <Fact>
    Public Sub Pdf_WritesTheListToTheChosenFile()
        Reset(extraRows:=60)
        Dim path = TempFile(".pdf")
        ' The save dialog is answered with the temp path; 64 rows give a page footer of 2 / 2.
        Answer(SaveAs(path))
        Run(New mFrmBUMON_OUT, Sub(f) Press(f, Keys.F7))
        Dim text = PdfText(path)
        Assert.Contains("冷凍鮮魚", text)
        Assert.Contains("追加60", text)
        Assert.Contains("2 / 2", text)
    End Sub

    <Theory>
    <InlineData(1)>
    <InlineData(0)>
    <InlineData(1, True)>
    Public Sub Csv_WritesTitleHeaderAndOneLinePerDepartment(taxFree As Integer, Optional callerColumns As Boolean = False)
        ' A taxFree of 1 lists MENKUBN and 0 leaves it out; the third case opens the form as a
        ' picker with only some columns enabled.
        Reset(taxFree)
        Dim path = TempFile(".csv")
        Answer(SaveAs(path))
        Dim frm As New mFrmBUMON_OUT
        If callerColumns Then       'a calling screen that lists some columns only, F5–F8 on
            frm = New mFrmBUMON_OUT With {.mintInMode = 0, .mintInMaster = conBumon, .mintInKaisya = Kaisya,
                                          .mblnInCond1_Flag = True, .mlngInCond1_To = conGroupMax}
            For Each i In {conBumon_Cd, conBumon_NM, conBumon_GRUP, conBumon_TAXNO, conBumon_MenKubn, conBumon_POSBUMON}
                frm.mblnIn有効(i) = True
            Next
        End If
        Run(frm,
            Sub(f)
                Press(f, Keys.F8)
                Dim panel = Ctl(Of cntFkeyPanel86.cntFkeyPanel86)(f, "CntFP")
                Assert.Equal("ＣＳＶ書出し終了しました。", panel.mcntFPstrMsg)
                ' The progress counter at conCntLoop ends at 4, one per base department.
                Assert.Equal(4, panel.mcntFPintPbar(conCntLoop))
            End Sub)
        Dim lines = IO.File.ReadAllLines(path, Text.Encoding.GetEncoding("shift_jis"))
        ' The first line is the title and the third the header, so data starts on the fourth and
        ' four departments give Length - 3 = 4.
        Assert.Equal("部門マスター(BUMON)", lines(0))
        Assert.Equal(taxFree = 1, lines(2).Contains(",MENKUBN,"))
        Assert.Equal(4, lines.Length - 3)
        If callerColumns Then
            Assert.Equal(" CD,NM,GRUP,GrupName,TAXNO,TAXNO2,TAXNO_D,MENKUBN, POSBUMON", lines(2))
            Assert.StartsWith("12,青果,1,食品,", lines(3))
        Else
            ' Without a caller, KANA follows the name. Department 21's group 5 has no BUNRI row,
            ' so its group name is a single space.
            Assert.StartsWith("12,青果,ｾｲｶ,1,食品,", lines(3))
            Assert.StartsWith("21,日用品,ﾆﾁﾖｳﾋﾝ,5, ,", lines(4))
        End If
        ' Each data line has one more comma-separated field than the header.
        Assert.Equal(lines(2).Split(","c).Length + 1, lines(3).Split(","c).Length)
        ' The chosen file's folder is remembered as the last CSV folder, and the export is
        ' recorded in the Shift JIS log file.
        Assert.Equal(IO.Path.GetDirectoryName(path), gstrIniCSV_WRITE_PATHLast)
        Dim log = IO.File.ReadAllText(IO.Path.Combine(gobjCommDB.mstrLOG_Path, gobjCommDB.mstrMs_Log), Text.Encoding.GetEncoding("shift_jis"))
        Assert.Contains("部門マスターcsv出力", log)
    End Sub

    <Theory>
    <InlineData(Keys.F7, Nothing, "ＰＤＦ書込み　キャンセル　されました。 ")>
    <InlineData(Keys.F7, ".txt", "ＰＤＦ書込み　ＰＤＦではありません。 ")>
    <InlineData(Keys.F8, Nothing, "ＣＳＶ書込み　キャンセル　されました。 ")>
    Public Sub FileDialog_CancelOrWrongExtensionOnlySaysSo(key As Keys, ext As String, message As String)
        Reset()
        ' A Nothing path makes SaveAs press Cancel; a .txt path is refused by the form as not a
        ' PDF.
        Dim path = If(ext Is Nothing, Nothing, TempFile(ext))
        ' Answers are used in order: first the file dialog, then the message box that reports the
        ' outcome.
        Answer(SaveAs(path))
        Answer(Reply(DialogResult.OK))
        Run(New mFrmBUMON_OUT, Sub(f) Press(f, key))
        Assert.Equal({message}, Messages)
        ' Neither case writes the file or leaves a report form open.
        If path IsNot Nothing Then Assert.False(IO.File.Exists(path))
        Assert.Empty(Application.OpenForms.OfType(Of mFrmRptPrint))
    End Sub
End Class
