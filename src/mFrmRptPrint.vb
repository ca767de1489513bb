Imports System.Drawing.Printing
Imports PdfSharpCore.Drawing
Imports PdfSharpCore.Pdf

''' <summary>
''' 部門マスター一覧表：gDBTable の行を gintPrintType に従って
''' プレビュー（conPrintView）、即印字（conPrintKill）、ＰＤＦ書出し（conPrintPDF）する。
''' 頁のレイアウトは一度だけ作り（mPages）、プリンターとＰＤＦの両方に使う。
''' </summary>
Public Class mFrmRptPrint
    Inherits Form

    ''' <summary>頁の上の文字一つ。位置と大きさはポイント（A4 縦 595×842）。</summary>
    Friend Class clsRptItem
        Public mstrText As String
        ''' <summary>
        ''' msngX and msngY give the top-left corner of the text, measured from the top-left of the
        ''' page; the printer and the PDF both draw from that corner.
        ''' </summary>
        Public msngX As Single
        Public msngY As Single
        ''' <summary>
        ''' The font size in points; on Mono the printer path scales it by 0.72 before drawing.
        ''' </summary>
        Public msngSize As Single
    End Class

    ''' <summary>
    ''' Used both by the GDI Font and by the PdfSharpCore XFont, so the printer and the PDF ask for
    ''' the same face.
    ''' </summary>
    Private Const conFont As String = "IPAGothic"
    ''' <summary>
    ''' With 50 lines of 14 points starting at 100, the last detail line sits at 100 + 49×14 = 786,
    ''' inside the page height of 842.
    ''' </summary>
    Private Const conPageLines As Integer = 50          '１頁の明細行数
    Private Const conLineTop As Single = 100            '明細１行目の位置
    Private Const conLineH As Single = 14               '明細の行の高さ

    ''' <summary>
    ''' Built once in Load; PrintPage indexes it by mintPage, and the next-page button bounds
    ''' StartPage by its count.
    ''' </summary>
    Friend mPages As List(Of List(Of clsRptItem))       '頁ごとの文字
    Friend mPreview As PrintPreviewControl
    ''' <summary>
    ''' WithEvents connects BeginPrint, PrintPage and EndPrint below; the preview control raises the
    ''' same events when it renders.
    ''' </summary>
    Private WithEvents mDoc As New PrintDocument
    Private WithEvents mbtnBack As Button
    Private WithEvents mbtnNext As Button
    Private WithEvents mbtnClose As Button
    ''' <summary>
    ''' Reset to 0 in BeginPrint, so every print and every preview rendering starts again from the
    ''' first page.
    ''' </summary>
    Private mintPage As Integer                          '印刷中の頁
    ''' <summary>
    ''' True when running on Mono; it switches on the printer checks and the scaling workarounds
    ''' below.
    ''' </summary>
    Private mblnMono As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing

    Public Sub New()
        Me.Text = "部門マスター　印刷"
        Me.ClientSize = New Size(800, 900)
        Me.StartPosition = FormStartPosition.CenterParent
        ' KeyPreview lets the form's KeyDown see Esc, PgUp and PgDn before the focused control
        ' does.
        Me.KeyPreview = True
        mPreview = New PrintPreviewControl With {.Dock = DockStyle.Fill}
        Dim pnlBtn As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36}
        mbtnBack = New Button With {.Text = "前頁(PgUp)", .Width = 100}
        mbtnNext = New Button With {.Text = "次頁(PgDn)", .Width = 100}
        mbtnClose = New Button With {.Text = "閉じる(Esc)", .Width = 100}
        pnlBtn.Controls.AddRange(New Control() {mbtnBack, mbtnNext, mbtnClose})
        ' The Fill control is added first so that the bottom panel, added later, docks first and
        ' the preview takes the remaining space.
        Me.Controls.Add(mPreview)
        Me.Controls.Add(pnlBtn)
    End Sub

    Private Sub mFrmRptPrint_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The pages are built before the mode is chosen, so preview, print and PDF all share one
        ' layout and one print time.
        mPages = fncPages_Make()
        mDoc.DocumentName = "部門マスター"
        Select Case gintPrintType
            Case conPrintView
                If fncPrinter_Set() Then
                    mPreview.Document = mDoc
                Else
                    ' When no printer is usable, the form closes without showing the preview.
                    Me.Close()
                End If
            Case conPrintKill
                If fncPrinter_Set() Then
                    Try
                        ' StandardPrintController prints without the progress dialog that the
                        ' default controller shows.
                        mDoc.PrintController = New StandardPrintController
                        mDoc.Print()
                    Catch ex As Exception
                        MsgBox("印刷でエラーが発生しました。" & vbCrLf & ex.Message, , "印刷")
                    End Try
                End If
                ' In the direct-print and PDF modes the form closes inside Load, so it never stays
                ' open.
                Me.Close()
            Case conPrintPDF
                Try
                    ' The file name is the one pfcCSV_Write_Main stored on the shared gobjCommDB;
                    ' this branch does not check printers.
                    subPDF_Write(gobjCommDB.mstrCSV_Write_File_Name)
                Catch ex As Exception
                    MsgBox("ＰＤＦ書込みでエラーが発生しました。" & vbCrLf & ex.Message, , "ＰＤＦ")
                End Try
                Me.Close()
        End Select
    End Sub

    '------------------------------------------------------------------------------------------
    '   頁のレイアウト（ポイント）
    '------------------------------------------------------------------------------------------
    Friend Function fncPages_Make() As List(Of List(Of clsRptItem))
        Dim lstPages As New List(Of List(Of clsRptItem))
        ' A gDBTable of Nothing counts as zero rows.
        Dim intRows As Integer = If(gDBTable Is Nothing, 0, gDBTable.Rows.Count)
        ' Rounds up and never gives fewer than one page: 0 rows → 1 page with headings only, 50 →
        ' 1, 51 → 2.
        Dim intPageMax As Integer = Math.Max(1, CInt(Math.Ceiling(intRows / conPageLines)))
        ' Taken once, so every page shows the same time.
        Dim strDate As String = "印刷日：" & Format(Now, "yyyy/MM/dd HH:mm")
        For intPage As Integer = 1 To intPageMax
            Dim lst As New List(Of clsRptItem)
            subItem_Add(lst, "部門マスター", 40, 36, 16)
            subItem_Add(lst, strDate, 430, 36, 9)
            subItem_Add(lst, intPage & " / " & intPageMax & " 頁", 430, 50, 9)
            '見出し
            subItem_Add(lst, "コード", 40, 80, 10)
            subItem_Add(lst, "部門名称", 80, 80, 10)
            subItem_Add(lst, "カナ", 250, 80, 10)
            subItem_Add(lst, "グループ", 380, 80, 10)
            subItem_Add(lst, "分類名称", 430, 80, 10)
            '明細
            For intLine As Integer = 0 To conPageLines - 1
                Dim intRow As Integer = (intPage - 1) * conPageLines + intLine
                ' Stops early on the last page: with 51 rows, page 2 holds only row 50.
                If intRow >= intRows Then Exit For
                Dim dtrow As DataRow = gDBTable.Rows(intRow)
                Dim sngY As Single = conLineTop + intLine * conLineH
                ' A numeric code is zero-padded to four digits: 7 → '0007'.
                subItem_Add(lst, fncItem(dtrow, "CD", "0000"), 40, sngY, 10)
                subItem_Add(lst, fncItem(dtrow, "NM", ""), 80, sngY, 10)
                subItem_Add(lst, fncItem(dtrow, "KANA", ""), 250, sngY, 10)
                subItem_Add(lst, fncItem(dtrow, "GRUP", "0000"), 380, sngY, 10)
                subItem_Add(lst, fncItem(dtrow, "分類名称", ""), 430, sngY, 10)
            Next
            lstPages.Add(lst)
        Next
        Return lstPages
    End Function

    Private Sub subItem_Add(lst As List(Of clsRptItem), strText As String, sngX As Single, sngY As Single, sngSize As Single)
        lst.Add(New clsRptItem With {.mstrText = strText, .msngX = sngX, .msngY = sngY, .msngSize = sngSize})
    End Sub

    '選択されていない項目（列が無い）は空白
    Private Function fncItem(dtrow As DataRow, strCol As String, strFormat As String) As String
        ' A missing column or a NULL value prints blank, so the list works with whichever columns
        ' the query selected.
        If Not dtrow.Table.Columns.Contains(strCol) OrElse IsDBNull(dtrow(strCol)) Then Return ""
        ' Text columns are trimmed of leading and trailing spaces.
        If strFormat = "" Then Return dtrow(strCol).ToString.Trim
        Return Format(dtrow(strCol), strFormat)
    End Function

    '------------------------------------------------------------------------------------------
    '   プリンター設定
    '------------------------------------------------------------------------------------------
    Private Function fncPrinter_Set() As Boolean
        ' Mono：CUPS にプリンターが無いとプレビューも印刷も InvalidPrinterException、
        '       登録されていない名前を入れると NullReferenceException になるので先に調べる
        If mblnMono AndAlso PrinterSettings.InstalledPrinters.Count = 0 Then
            MsgBox("プリンターが登録されていません。", , "印刷")
            Return False
        End If
        ' An empty setting keeps the default printer of PrinterSettings.
        If gstrIniプリンター = "" Then
            '既定のプリンター
        ElseIf Not mblnMono OrElse PrinterSettings.InstalledPrinters.Cast(Of String).Contains(gstrIniプリンター) Then
            mDoc.PrinterSettings.PrinterName = gstrIniプリンター
        ElseIf gintPrintType = conPrintKill Then
            MsgBox("プリンター「" & gstrIniプリンター & "」がありません。", , "印刷")
            Return False
        End If
        'A4 縦
        For Each ps As PaperSize In mDoc.PrinterSettings.PaperSizes
            ' If no size is A4, the driver's paper is kept; if several are A4, the last one wins.
            If ps.Kind = PaperKind.A4 Then mDoc.DefaultPageSettings.PaperSize = ps
        Next
        ' Portrait, to match the 595×842 layout.
        mDoc.DefaultPageSettings.Landscape = False
        Return True
    End Function

    Private Sub mDoc_BeginPrint(sender As Object, e As PrintEventArgs) Handles mDoc.BeginPrint
        mintPage = 0
    End Sub

    Private Sub mDoc_EndPrint(sender As Object, e As PrintEventArgs) Handles mDoc.EndPrint
        ' Mono：プレビュー作成中の「Printing」画面が閉じるとキー入力がこの画面に戻らないので戻す
        If mblnMono AndAlso gintPrintType = conPrintView AndAlso IsHandleCreated Then Me.BeginInvoke(New MethodInvoker(Sub() mPreview.Focus()))
    End Sub

    Private Sub mDoc_PrintPage(sender As Object, e As PrintPageEventArgs) Handles mDoc.PrintPage
        Dim sngRitu As Single = 1
        ' Setting points lets the layout's coordinates map directly onto the page outside Mono.
        e.Graphics.PageUnit = GraphicsUnit.Point
        If mblnMono Then
            ' Mono は PageUnit を見ない：プリンターは位置がポイントで文字が 100/72 倍、
            ' プレビューは位置が 1/100 インチで文字はそのまま。どちらも位置をポイントに、文字を等倍にする
            sngRitu = 0.72F
            ' Scaling the preview by 100/72 turns X = 40 into 55.6 hundredths of an inch, which is
            ' 40 points; the same scale undoes the 0.72 applied to text.
            If gintPrintType = conPrintView Then e.Graphics.ScaleTransform(100 / 72.0F, 100 / 72.0F)
        End If
        For Each itm As clsRptItem In mPages(mintPage)
            ' A font is created and disposed for each item, because sizes differ between items.
            Using fnt As New Font(conFont, itm.msngSize * sngRitu, FontStyle.Regular, GraphicsUnit.Point)
                e.Graphics.DrawString(itm.mstrText, fnt, Brushes.Black, itm.msngX, itm.msngY)
            End Using
        Next
        mintPage += 1
        ' Printing stops after the last page that was built; at least one page always exists.
        e.HasMorePages = (mintPage < mPages.Count)
    End Sub

    '------------------------------------------------------------------------------------------
    '   ＰＤＦ書出し（PdfSharpCore）
    '------------------------------------------------------------------------------------------
    Private Sub subPDF_Write(strFile As String)
        ' Layout values are used unchanged, because XGraphics measures in points from the top-left
        ' corner.
        Using pdf As New PdfDocument
            pdf.Info.Title = "部門マスター"
            For Each lst As List(Of clsRptItem) In mPages
                Dim pg As PdfPage = pdf.AddPage()
                pg.Size = PdfSharpCore.PageSize.A4
                pg.Orientation = PdfSharpCore.PageOrientation.Portrait
                Using gfx As XGraphics = XGraphics.FromPdfPage(pg)
                    For Each itm As clsRptItem In lst
                        ' Unicode encoding lets Japanese characters be written into the PDF.
                        Dim fnt As New XFont(conFont, itm.msngSize, XFontStyle.Regular, New XPdfFontOptions(PdfFontEncoding.Unicode))
                        ' TopLeft makes Y the top of the text, as in the GDI path, so both outputs
                        ' line up.
                        gfx.DrawString(itm.mstrText, fnt, XBrushes.Black, itm.msngX, itm.msngY, XStringFormats.TopLeft)
                    Next
                End Using
            Next
            pdf.Save(strFile)
        End Using
    End Sub

    '------------------------------------------------------------------------------------------
    '   ボタン・キー
    '------------------------------------------------------------------------------------------
    Private Sub mbtnClose_Click(sender As Object, e As EventArgs) Handles mbtnClose.Click
        Me.Close()
    End Sub

    Private Sub mbtnBack_Click(sender As Object, e As EventArgs) Handles mbtnBack.Click
        ' Together with the next-page check, this keeps StartPage within 0 to page count − 1.
        If mPreview.StartPage > 0 Then mPreview.StartPage -= 1
    End Sub

    Private Sub mbtnNext_Click(sender As Object, e As EventArgs) Handles mbtnNext.Click
        If mPreview.StartPage < mPages.Count - 1 Then mPreview.StartPage += 1
    End Sub

    Private Sub mFrmRptPrint_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            ' The keys call PerformClick, so keys and buttons behave the same way.
            Case Keys.Escape : Me.Close()
            Case Keys.PageUp : mbtnBack.PerformClick()
            Case Keys.PageDown : mbtnNext.PerformClick()
        End Select
    End Sub

End Class
