' Lists 部門 master rows from Oracle, BUMON joined with BUNRI group names, and lets the user narrow,
' print, export or pick one for a caller. Load opens or borrows the connection and copies XML
' settings into globals, mfrm_load_sub applies the caller's public inputs or standalone defaults,
' and Shown sets up the function-key panel and runs the first query. subNewSQL_Set builds the
' SELECT from the enabled-column flags, fcGet_Exec runs it into the shared gDBTable and binds the
' grid, and the CSV export reuses that table. Fkey holds key availability until subFkey_Function
' pushes it to the panel; picks leave through mlngOutCD, mstrOutNM and mblnOutFlag.
Partial Public Class mFrmBUMON_OUT
    '   同時変更：要注意
    Public mcnnMate As New Oracle.DataAccess.Client.OracleConnection                        '外部接続用
    Private mcmdMate As New Oracle.DataAccess.Client.OracleCommand
    '外部設定入り口 //////////////////////////////////////////////////////////////////////////////
    Public mintInMode As Integer = 0                    '0：選択　1：検索
    ''' <summary>
    ''' Zero means the caller set no inputs, so mfrm_load_sub fills standalone defaults for
    ''' conBumon; conBumon is the only master with SQL, grid and output branches in this form.
    ''' </summary>
    Public mintInMaster As Integer                      '起動マスター
    ''' <summary>
    ''' Placed straight into the WHERE clause as A.KAISYA, so it must be set before the first query
    ''' runs in Shown.
    ''' </summary>
    Public mintInKaisya As Integer                      '会社
    ''' <summary>
    ''' Indices 1 to 50 switch SELECT columns, grid columns and CSV header entries on or off by
    ''' their conBumon_* position; index 0 is read by subChangeState, where False enables F5 to F8.
    ''' </summary>
    Public mblnIn有効(50) As Boolean                     '有効／無効
    '抽出条件
    Public mblnInCond1_Flag As Boolean      'フラグ   TRUE：有効  FALSE:無効
    Public mstrInCond1_Name As String
    Public mlngInCond1_From As Long
    Public mlngInCond1_To As Long

    ''' <summary>
    ''' Condition 2 is displayed only when condition 1 is also enabled, because its block sits
    ''' inside the condition 1 test in mfrm_load_sub.
    ''' </summary>
    Public mblnInCond2_Flag As Boolean      'フラグ   TRUE：有効  FALSE:無効
    Public mstrInCond2_Name As String       '抽出条件2：名称
    Public mlngInCond2_From As Long         '抽出条件2：開始
    Public mlngInCond2_To As Long            '抽出条件2：終了

    Public mlngInCd As Long                 '選択時

    '外部設定出口 //////////////////////////////////////////////////////////////////////////////
    Public mbln選択 As Boolean = False               '選択したか？　TRUE:ＯＫ

    ''' <summary>
    ''' Set True by subOutData_Set when a row is taken and False when F1 closes the form; a caller
    ''' can read it after the form closes, together with the code and name below.
    ''' </summary>
    Public mblnOutFlag As Boolean
    Public mlngOutCond1 As Long
    Public mlngOutCond2 As Long
    ''' <summary>
    ''' Taken from cells 0 and 1 of the grid's current row, which hold CD and NM while both columns
    ''' are enabled.
    ''' </summary>
    Public mlngOutCD As Long
    Public mstrOutNM As String

    '　上書きは要注意　'   同時変更：要注意
    Private mbln有効(50) As Boolean         '
    Private mstrCD As String
    ''' <summary>
    ''' Holds conSearchCd or conSearchKana once subEdit_Selection has classified the typed text.
    ''' </summary>
    Private mintSearchMode As Integer
    ''' <summary>
    ''' LIKE patterns: mstrSearch1 for code searches and mstrSearch2 for name searches, each with
    ''' single quotes doubled and % wildcards added.
    ''' </summary>
    Private mstrSearch1 As String
    Private mstrSearch2 As String
    ''' <summary>
    ''' mstrSQL is the full statement passed to fcGet_Exec; it is assembled from the main SELECT,
    ''' the optional search clause and the ORDER BY part.
    ''' </summary>
    Private mstrSQL As String
    Private mstrSQL_Main As String
    Private mstrSQL_Where As String
    Private mstrSQL_Order As String

    ''' <summary>
    ''' False makes fcGet_Exec rebuild the grid columns; subDataGrid_Set_5 sets it True, and Shown
    ''' clears it before the first query so columns are built once per showing.
    ''' </summary>
    Private blnDataGrid_set As Boolean

    ''' <summary>
    ''' Numeric bounds read from the text boxes in subNewSQL_Set: Cond1 bounds A.GRUP and Cond3
    ''' bounds A.CD.
    ''' </summary>
    Dim mlngCond1_From As Long
    Dim mlngCond1_To As Long
    Dim mlngCond2_From As Long
    Dim mlngCond2_To As Long
    Dim mlngCond3_From As Long
    Dim mlngCond3_To As Long

    ''' <summary>
    ''' Working copy of function-key availability, indices 1 to 24 for F1 to F24; code edits this
    ''' array and subFkey_Function copies it into the panel.
    ''' </summary>
    Dim Fkey(24) As Boolean

    ''' <summary>
    ''' Leads the log line written after a successful CSV export.
    ''' </summary>
    Private mstrPGMID As String = "mFrmBumon_Out"


#Region "定数"

    '//////////////////////////////////////////////////////////////////////////////////////////////////////////
    '（注意！）FIxedは固定文字として下さい。（該当画面対応するよう！）
    Const F終了 = 1
    Const F中止 = 3
    Const F印刷 = 5
    Const F即印刷 = 6
    Const FＰＤＦ = 7
    Const FＣＳＶ = 8
    Const F検索 = 11
    Const F選択 = 12

#End Region

    ''' <summary>
    ''' Writes the operator number, level and last CSV write path back into the XML settings object
    ''' before calling the common shutdown routine; the connection is closed only when this form
    ''' opened it itself.
    ''' </summary>
    Private Sub mFrmBUMON_OUT_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '//////////////////////////////////////////////////////////////////////
        '
        ' 内容  : 基本設定値をセットし、共通終了処理
        '//////////////////////////////////////////////////////////////////////
        ' 備考  :
        '//////////////////////////////////////////////////////////////////////

        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        ' The operator number is padded to five digits, for example 42 becomes 00042, and the
        ' level is written as a single digit.
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        '1.2.0.10
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        '共通終了処理
        Call gobjCommDB.psb共通終了()
        ' blnDBOpen is True only when Load opened the connection through pfcDBOpen; a connection
        ' passed in by the caller is left open for it.
        If blnDBOpen = True Then
            Call gobjCommDB.mcnnMate.Close()
        End If

    End Sub

    ''' <summary>
    ''' Runs before Shown. It sets version and path globals, runs the common start-up, picks the
    ''' connection, hands it to the gobjBumon and gobjSname helpers, copies every XML setting into
    ''' globals and reads the tax-free flag, then calls mfrm_load_sub to lay out the controls.
    ''' </summary>
    Private Sub mfrm_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        '//////////////////////////////////////////////////////////////////////
        '
        ' 内容  : 基本設定値を XML ファイルから読み込み
        '
        ' 戻り値:
        '//////////////////////////////////////////////////////////////////////
        ' Ｄｂ関連
        Dim p As Process = Process.GetCurrentProcess

        'バージョン情報の設定
        gstrVER = "Ver " & Me.ProductVersion
        '自分のフォルダ名をセット
        gstrAPL_PATH = Application.StartupPath
        gobjCommDB.mstrPATH = gstrAPL_PATH
        '共通開始処理  別画面からのUNLOADに注意
        If gobjCommDB.pfc共通開始(Nothing) = False Then
            ' End stops the whole application at once, not only this form, when the common
            ' start-up fails.
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If
        '外部接続（移植）
        If mcnnMate.State = ConnectionState.Closed Then
            'ＤＢ　OPEN
            '接続エラーは　mcnMate　で　設定された物
            If gobjCommDB.pfcDBOpen() = False Then
                ' As with the start-up failure, End terminates the whole process here, so no
                ' calling form regains control.
                Call MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If
            ' Records that this form owns the connection, so FormClosed closes it.
            blnDBOpen = True
        Else
            '外部の接続を使用
            gobjCommDB.mcnnMate = mcnnMate
            ' The caller's open connection is reused through gobjCommDB and is not closed by this
            ' form.
            blnDBOpen = False
        End If

        '------------------- for POS -------------------
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjSname.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mobjcommDB.mcnnMate = gobjCommDB.mcnnMate
        gobjSname.mobjcommDB.mcnnMate = gobjCommDB.mcnnMate
        ' gobjBumon's inner common object also receives the log path and log setting; gobjSname's
        ' receives only the connection.
        gobjBumon.mobjcommDB.mstrLOG_Path = gobjCommDB.mstrLOG_Path
        gobjBumon.mobjcommDB.mstrMs_Log = gobjCommDB.mstrMs_Log

        ' The database date and time read here become the program start date and start time
        ' globals.
        Call gobjCommDB.pfcGetSysdate()
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        ' Every XML setting is copied into a global so the rest of the program reads the globals,
        ' not the XML object; FormClosed writes back only the operator, level and last CSV write
        ' path.
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
        gintInt複数起動 = CInt(gobjCommDB.Xml初期設定.Xml複数起動)
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        '-- 2011/11/02 PG -- Add --------------------------------------------
        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level
        '---------------------------------------------------------------------
        '-- 2014/04/30 PG -- Add --------------------------------------------
        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
        '---------------------------------------------------------------------
        '-- 2018/12/11 PG -- Add
        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック
        '-- 2018/12/11 PG -- end --
        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
        '-- 2015/02/03 PG -- Add --------------------------------------------
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo
        '---------------------------------------------------------------------
        '-- 2016/03/06 PG -- Add --------------------------------------------
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
        '---------------------------------------------------------------------
        '-- 2016/07/20 PG -- Add --------------------------------------------
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗
        '---------------------------------------------------------------------
        '-- 2017/11/17 PG -- Add --------------------------------------------
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        '---------------------------------------------------------------------
        '-- 2018/06/21 PG -- Add --------------------------------------------
        gintIni合計検証 = gobjCommDB.Xml初期設定.Xml合計検証
        '---------------------------------------------------------------------
        '-- 2019/01/19 PG -- Add --------------------------------------------
        gintIniTotalPage = gobjCommDB.Xml初期設定.XmlTotalPage
        '---------------------------------------------------------------------

        gintTaxFree = 0
        ' gintTaxFree starts at 0 and becomes VALUE1 of the other-name entry keyed by company
        ' gintIni会社, main 999 and sub 319, only when fncその他名_get finds it; a value of 1 adds
        ' MENKUBN to the SELECT and CSV header and shows its grid column.
        With gobjSname
            Call .subその他名_Clear_All()

            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 319

            If .fncその他名_get() = True Then
                ' CInt rounds the decimal VALUE1 to an integer, for example 1.4 gives 1, which
                ' still turns MENKUBN on.
                gintTaxFree = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
        End With


        'メイン処理
        Call mfrm_load_sub()
    End Sub

    ''' <summary>
    ''' Applies either the caller's input fields or, when mintInMaster is 0, standalone defaults:
    ''' conBumon, mode 1, the login company, every column flag 1 to 50 on and condition 1 spanning
    ''' groups 0 to conGroupMax. It then fixes the form style, shows the condition boxes the inputs
    ''' ask for, sets the code range and title, and puts the screen in its initial state.
    ''' </summary>
    Private Sub mfrm_load_sub()
        '//////////////////////////////////////////////////////////////////////
        '
        ' 内容  : 各コントロールをセット
        '
        ' 戻り値:
        '//////////////////////////////////////////////////////////////////////
        Dim intWork_Index As Integer

        ' メイン
        If mintInMaster = 0 Then
            'MDIの設定
            mintInMaster = conBumon      '部門 初期値
            mintInMode = 1               '検索
            mintInKaisya = gintIni会社

            ' Index 0 is left as declared (False), which keeps F5 to F8 enabled in subChangeState
            ' once these flags are copied into mbln有効.
            For intWork_Index = 1 To 50
                mblnIn有効(intWork_Index) = True
            Next
            mblnInCond1_Flag = True
            mstrInCond1_Name = "分類:"   '文字列
            mlngInCond1_From = 0
            mlngInCond1_To = conGroupMax   '9999

            ' With condition 2 off, only the group range and the code range filter the list.
            mblnInCond2_Flag = False
        End If

        'メインフォームの設定
        With Me
            .ControlBox = False  'アイコン等を消す
            .Text = " "
            .SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide   '下側のサイズ変更の必要を隠す
            ' KeyPreview lets mfrm_KeyDown see F1 to F24 before the focused control does, which is
            ' how keystrokes reach the function-key panel.
            .KeyPreview = True

            .StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen '画面来る場所外部指定

            .MaximizeBox = False            '最大ボタン
            .MinimizeBox = False            '最小ボタン
            .FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D              '外形固定 
            'ヘルプボタン未対応
        End With

        ' 検索表示リスト
        With dgvBody
            ' Full-row selection highlights the whole row whose cells subOutData_Set reads through
            ' CurrentRow.
            .AllowUserToResizeRows = False
            .RowHeadersVisible = False
            '行をクリック
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .AlternatingRowsDefaultCellStyle.BackColor = Color.LightCyan
        End With

        ' 条件設定１
        lblCond1.Visible = False
        ' All condition 1 and 2 controls start hidden and are shown again below only when the
        ' matching input flags are True; the condition 3 code range controls are always visible.
        txtCond1_From.Visible = False
        Label1.Visible = False
        txtCond1_To.Visible = False

        ' 条件設定２
        lblCond2.Visible = False
        txtCond2_From.Visible = False
        Label2.Visible = False
        txtCond2_To.Visible = False

        ' 条件設定３
        lblCond3.Visible = True
        txtCond3_From.Visible = True
        Label3.Visible = True
        txtCond3_To.Visible = True

        ' 条件設定１
        If mblnInCond1_Flag = True Then
            lblCond1.Visible = True
            txtCond1_From.Visible = True
            Label1.Visible = True
            txtCond1_To.Visible = True

            lblCond1.Text = mstrInCond1_Name                           '条件名称
            ' The format drops leading zeros but keeps a single 0, so 0 shows as 0 and 9999 as
            ' 9999.
            txtCond1_From.Text = Format(mlngInCond1_From, "############0")
            txtCond1_To.Text = Format(mlngInCond1_To, "############0")
            ' 条件設定２
            If mblnInCond2_Flag = True Then
                lblCond2.Visible = True
                txtCond2_From.Visible = True
                Label2.Visible = True
                txtCond2_To.Visible = True

                lblCond2.Text = mstrInCond2_Name                           '条件名称
                txtCond2_From.Text = Format(mlngInCond2_From, "############0")
                txtCond2_To.Text = Format(mlngInCond2_To, "############0")

            End If
        End If

        txtCond3_From.Text = Format(mlngInCond2_From, "0")


        ' MDB 初期設定
        ' MDB 基本設定
        Select Case mintInMaster

            Case conBumon
                lblCond3.Text = "コード"
                ' For conBumon the code range starts at 0 to 9999, the largest value that fits the
                ' 4-character code search box.
                txtCond3_From.Text = "0"
                txtCond3_To.Text = "9999"
                ' Mode 0 gives the list-display title and any other mode the output-processing
                ' title, both carrying the version string.
                If mintInMode = 0 Then
                    lblTITLE.Text = "部門マスタ検索（　一覧表示　）(" + gstrVER + ")"
                Else
                    lblTITLE.Text = "部門マスタ出力処理(" + gstrVER + ")"
                End If


        End Select

        ' Puts the screen in the initial search state: grid hidden, F3 and F12 off, code search
        ' with prefix match and empty search text.
        Call subChangeState(0)
    End Sub

    ''' <summary>
    ''' Runs after Load. It initialises the function-key panel with the labels, colours and
    ''' availability of F1, F3, F5 to F8, F11 and F12, captures that availability into Fkey, builds
    ''' the SQL from the current inputs and runs the first query. If rows come back the grid is
    ''' shown and focused; otherwise focus goes to the search box.
    ''' </summary>
    Private Sub mfrm_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        '//////////////////////////////////////////////////////////////////////
        ' 内容  : 読込形式選択
        '
        ' 戻り値:
        '//////////////////////////////////////////////////////////////////////
        Dim Index As Integer

        ' Initialising the panel here replaces whatever availability subChangeState pushed during
        ' Load, and Fkey is refilled from these settings below.
        CntFP.mcntFP_Init()
        ' subProc_Cancel reads the panel through gcntFP, also when the first listing is declined.
        gcntFP = CntFP
        'ファンクションキーのコントロール
        'ファンクションキーの使用をセット（個別）
        CntFP.mcntFPintF_FUNC(0) = True
        ' Index 0 and F1 are switched on; F1 closes the form.
        CntFP.mcntFPintF_FUNC(conFkey_F1) = True
        'ファンクションキーの名称（個別）
        CntFP.mcntFPstrL_NAME(conFkey_F1) = "F1"
        CntFP.mcntFPstrB_NAME(conFkey_F1) = "終了"
        CntFP.mcntFPcolBColor(conFkey_F1) = Color.LightCoral
        CntFP.mcntFPcolFColor(conFkey_F1) = Color.Black

        ' F3 stays unavailable until a listing is shown, since subChangeState(1) is what turns it
        ' on.
        CntFP.mcntFPintF_FUNC(conFkey_F3) = False          '使用不可
        CntFP.mcntFPstrL_NAME(conFkey_F3) = "F3"
        CntFP.mcntFPstrB_NAME(conFkey_F3) = "中止"
        CntFP.mcntFPcolBColor(conFkey_F3) = Color.LightPink
        CntFP.mcntFPcolFColor(conFkey_F3) = Color.Red

        CntFP.mcntFPintF_FUNC(conFkey_F5) = True
        CntFP.mcntFPstrL_NAME(conFkey_F5) = "F5"
        CntFP.mcntFPstrB_NAME(conFkey_F5) = "表示"
        CntFP.mcntFPcolBColor(conFkey_F5) = Color.LightGray
        CntFP.mcntFPcolFColor(conFkey_F5) = Color.Black

        CntFP.mcntFPintF_FUNC(conFkey_F6) = True
        CntFP.mcntFPstrL_NAME(conFkey_F6) = "F6"
        CntFP.mcntFPstrB_NAME(conFkey_F6) = "即印字"
        CntFP.mcntFPcolBColor(conFkey_F6) = Color.LightGray
        CntFP.mcntFPcolFColor(conFkey_F6) = Color.Black

        CntFP.mcntFPintF_FUNC(conFkey_F7) = True
        CntFP.mcntFPstrL_NAME(conFkey_F7) = "F7"
        CntFP.mcntFPstrB_NAME(conFkey_F7) = "ＰＤＦ"
        CntFP.mcntFPcolBColor(conFkey_F7) = Color.LightGray
        CntFP.mcntFPcolFColor(conFkey_F7) = Color.Black

        CntFP.mcntFPintF_FUNC(conFkey_F8) = True
        CntFP.mcntFPstrL_NAME(conFkey_F8) = "F8"
        CntFP.mcntFPstrB_NAME(conFkey_F8) = "ＣＳＶ"
        CntFP.mcntFPcolBColor(conFkey_F8) = Color.LightGray
        CntFP.mcntFPcolFColor(conFkey_F8) = Color.Black

        CntFP.mcntFPintF_FUNC(conFkey_F11) = True
        CntFP.mcntFPstrL_NAME(conFkey_F11) = "F11"
        CntFP.mcntFPstrB_NAME(conFkey_F11) = "検索"
        CntFP.mcntFPcolBColor(conFkey_F11) = Color.LightGray
        CntFP.mcntFPcolFColor(conFkey_F11) = Color.Black

        ' F12 starts unavailable; after a query it is enabled only in select mode
        ' (conMode_Select_F12).
        CntFP.mcntFPintF_FUNC(conFkey_F12) = False              '使用不可
        CntFP.mcntFPstrL_NAME(conFkey_F12) = "F12"
        CntFP.mcntFPstrB_NAME(conFkey_F12) = "選択"
        CntFP.mcntFPcolBColor(conFkey_F12) = Color.WhiteSmoke
        CntFP.mcntFPcolFColor(conFkey_F12) = Color.DarkGreen

        'ファンクションキーのコントロール
        For Index = 1 To 24
            ' Fkey now mirrors the panel; later state changes edit Fkey and push it back through
            ' subFkey_Function.
            Fkey(Index) = CntFP.mcntFPintF_FUNC(Index)
        Next
        CntFP.cntsubFP_Disp(conCntF_ALL)

        ' ABC 検索MODE
        ' MDB 検索MODE
        Call subNewSQL_Set(mintInMaster)

        ' Clearing the flag forces the first successful query to build the grid columns from the
        ' enabled flags.
        blnDataGrid_set = False
        ' The first listing runs on the input ranges without any search text; subNewSQL_Set has
        ' already put the full statement into mstrSQL.
        If fcGet_Exec() = True Then
            Call subChangeState(1)
            dgvBody.Select()
        Else
            '  一致なし
            NnsTxtSearch.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Copies all 24 entries of Fkey into the panel and redraws every key, so changes to Fkey take
    ''' effect only after this call.
    ''' </summary>
    Private Sub subFkey_Function()
        '//////////////////////////////////////////////////////////////////////////////////
        '機能：ファンクションキーの設定
        '　　：見た目、対応ともに個別である
        '引数：なし
        '戻値：なし
        '//////////////////////////////////////////////////////////////////////////////////
        Dim Index As Integer

        'ファンクションキーのコントロール
        For Index = 1 To 24
            CntFP.mcntFPintF_FUNC(Index) = Fkey(Index)
        Next
        CntFP.cntsubFP_Disp(conCntF_ALL)
    End Sub


    Private Sub mfrm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        '//////////////////////////////////////////////////////////////////////
        ' 内容  : ファンクションキー入力時でコモンのサブ
        '
        ' 機能  :
        '//////////////////////////////////////////////////////////////////////
        ' ... パラメタ （なし）
        ' ... 戻り値
        '//////////////////////////////////////////////////////////////////////

        If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F24 Then
            ' Keys.F1 is 112 and the F keys are consecutive, so subtracting 111 gives the key
            ' number: F1 gives 1, F12 gives 12, F24 gives 24; CntFP_cntFkey_Down below handles the
            ' resulting panel event.
            CntFP.cntFkey_Down_Chk(e.KeyCode - 111)   'ＦＰカウント
        End If


    End Sub

    ''' <summary>
    ''' Receives the key number raised by the panel and dispatches it: F1 closes, F3 clears the
    ''' listing, F5 to F7 open the report form in view, direct-print or PDF mode, F8 exports CSV,
    ''' F11 searches and F12 takes the current row.
    ''' </summary>
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        '//////////////////////////////////////////////////////////////////////////////////
        ' 機能  : システムが決定したコントロールバーのボタンの動作設定をする
        '//////////////////////////////////////////////////////////////////////////////////
        ' パラメタ   :
        ' 戻り値     :
        '//////////////////////////////////////////////////////////////////////////////////

        'ファンクションキーのコントロール
        gcntFP = CntFP
        ' Each key press first resets the panel's progress bar counter and redraws it.
        gcntFP.mcntFPintPbar(conCntLoop) = 0
        gcntFP.cntsubFP_Disp(conCntF_Pbar)


        '===============================================
        ' F1  終了
        If e = conFkey_F1 Then
            ' Leaving mblnOutFlag False tells a caller that nothing was chosen.
            mblnOutFlag = False
            Me.Close()
            '===============================================
            ' F3   中止
        ElseIf e = conFkey_F3 Then
            Call subProc_Cancel()
            '===============================================
            ' F5   表示
        ElseIf e = conFkey_F5 Then
            ' gintPrintType is set before mFrmRptPrint opens modally; setting the My.Forms default
            ' instance to Nothing disposes it, so the next press creates a fresh form.
            gintPrintType = conPrintView
            My.Forms.mFrmRptPrint.ShowDialog()
            My.Forms.mFrmRptPrint = Nothing
            '===============================================
            ' F6   即印字
        ElseIf e = conFkey_F6 Then
            gintPrintType = conPrintKill
            My.Forms.mFrmRptPrint.ShowDialog()
            My.Forms.mFrmRptPrint = Nothing
            '===============================================
            ' F7   ＰＤＦ書出し
        ElseIf e = conFkey_F7 Then
            Dim rc As Integer
            ' The report form opens in PDF mode only when the file dialog returns status 0; a
            ' cancelled or rejected name has already been reported by subPDFFile_Out.
            rc = subPDFFile_Out()
            If rc = 0 Then
                gintPrintType = conPrintPDF
                My.Forms.mFrmRptPrint.ShowDialog()
                My.Forms.mFrmRptPrint = Nothing
            End If
            '===============================================
            ' F8   ＣＳＶ書出し
        ElseIf e = conFkey_F8 Then
            Call subＣＳＶ書出処理()
            '===============================================
            ' F11  検索
        ElseIf e = conFkey_F11 Then
            Call subSearch_Syori()
            '===============================================
            ' F12  選択
        ElseIf e = conFkey_F12 Then
            ' subOutData_Set already sets mblnOutFlag and, in select mode, closes the form.
            Call subOutData_Set()
            mblnOutFlag = True

        End If

        e = 0
    End Sub


    ''' <summary>
    ''' Borrows the common CSV save-dialog routine with a PDF title, folder, default name and
    ''' filter, then reports cancel, a non-PDF name or any other error in a message box. The raw
    ''' status is returned so the F7 handler opens the report only on 0.
    ''' </summary>
    Private Function subPDFFile_Out() As Integer
        '引数：なし
        '戻値：エラーステイタス(0は正常）
        '機能：ＰＤＦ書込み
        gobjCommDB.mstrCSV_Write_Title = "部門マスターＰＤＦ書出し"
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        gobjCommDB.mstrCSV_Write_Name = "部門MF(BUMON).PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"
        gobjCommDB.pfcCSV_Write_Main()
        Dim strPDF_File_Name As String = gobjCommDB.mstrCSV_Write_File_Name
        Dim intStatus_rc As Integer = gobjCommDB.mintCSV_Write_Status
        ' conPDF_Write_OK shows nothing; every other status gets a message, with the catch-all
        ' covering unknown codes.
        Select Case intStatus_rc
            Case conPDF_Write_OK
            Case conPDF_Write_Cancel
                MsgBox("ＰＤＦ書込み　キャンセル　されました。 ", , "キャンセル")
            Case conPDF_Write_NO_PDF
                MsgBox("ＰＤＦ書込み　ＰＤＦではありません。 ", , "キャンセル")
            Case Else
                MsgBox("ＰＤＦ書込み　エラーが検出されました。 ", , "キャンセル")
        End Select
        subPDFFile_Out = intStatus_rc
    End Function

    ''' <summary>
    ''' Clears the SQL parts and, for conBumon, builds a SELECT whose column list follows the
    ''' enabled flags in conBumon_* order, joined to BUNRI for the group name and filtered by
    ''' company, group range and code range. The result lands in mstrSQL_Main, mstrSQL_Order and
    ''' mstrSQL, which subSearch_Syori extends with a search clause.
    ''' </summary>
    Private Sub subNewSQL_Set(ByVal intMaster As Integer)
        '//////////////////////////////////////////////////////////////////////////////////
        ' 機能  : 共通ＳＱＬ文の作成
        '//////////////////////////////////////////////////////////////////////////////////
        ' パラメタ   :
        ' 戻り値     :
        '//////////////////////////////////////////////////////////////////////////////////
        Dim intWork_Index As Integer

        mstrSQL = ""
        mstrSQL_Main = ""
        mstrSQL_Where = ""

        ' Only conBumon has a branch; other master values leave the SQL strings as cleared above.
        Select Case intMaster

            '------------------------------------------------------------------------------
            ' 部門マスタ SQL
            '------------------------------------------------------------------------------
            Case conBumon
                'MDB BUMON  MDB 有効
                mbln有効 = mblnIn有効
                ' An empty group start becomes 0 before conversion.
                If txtCond1_From.Text = vbNullString Then txtCond1_From.Text = "0"
                If txtCond2_From.Text = vbNullString Then txtCond2_From.Text = "9999999999999"

                ' CLng converts the text boxes, so the bounds follow what the user typed; for
                ' example group 0 to 9999 and code 100 to 199 list codes 100 to 199 in every
                ' group.
                mlngCond1_From = CLng(txtCond1_From.Text)
                mlngCond1_To = CLng(txtCond1_To.Text)
                mlngCond3_From = CLng(txtCond3_From.Text)
                mlngCond3_To = CLng(txtCond3_To.Text)

                mstrSQL_Main = mstrSQL_Main & " SELECT "
                ' Walks the flags from conBumon_Cd to conBumon_POSBUMON and appends one column
                ' expression per enabled flag, so the SELECT order equals the grid column order
                ' and the CSV header order.
                For intWork_Index = conBumon_Cd To conBumon_POSBUMON
                    If mbln有効(intWork_Index) = True Then
                        Select Case intWork_Index
                            Case conBumon_Cd
                                ' Only CD is written without a leading comma, so the SELECT list
                                ' is well formed only when conBumon_Cd is enabled and comes first.
                                mstrSQL_Main = mstrSQL_Main & "  NVL(A.CD,0)        AS CD "
                            Case conBumon_NM
                                ' NVL turns NULL text into a single space and NULL numbers into 0,
                                ' so these columns reach the grid and the CSV as values rather
                                ' than NULL.
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(A.NM,' ')      AS NM "
                            Case conBumon_KANA
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(A.KANA,' ')    AS KANA "
                            Case conBumon_GRUP
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(A.GRUP,0)      AS GRUP "
                                ' The GRUP flag also adds 分類名称 from BUNRI, one flag giving two
                                ' columns; the grid and CSV header add a matching second column.
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(B.NM,' ')      AS 分類名称 "
                            Case conBumon_BKUBN1
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(A.BKUBN1,0)    AS BKUBN1 "
                            Case conBumon_BKUBN2
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(A.BKUBN2,0)    AS BKUBN2 "
                            Case conBumon_ZKUBN
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(A.ZKUBN,0)     AS ZKUBN "
                            Case conBumon_MKUBN
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(A.MKUBN,0)     AS MKUBN "
                            Case conBumon_GENKARITU
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(A.GENKARITU,0) AS GENKARITU "
                            Case conBumon_IKUBN
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(A.IKUBN,0)     AS IKUBN "
                            Case conBumon_SYOKA
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(A.SYOKA,0)     AS SYOKA "
                            Case conBumon_ISIIRE
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(A.ISIIRE,0)    AS ISIIRE "
                            Case conBumon_KRRKI
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(A.KRRKI,0)     AS KRRKI "
                            Case conBumon_KYKF
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(A.KYKF,0)      AS KYKF "
                            Case conBumon_PBAISU
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(A.PBAISU,0)    AS PBAISU "
                            Case conBumon_URITAX
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(A.URITAX,0)    AS URITAX "
                            Case conBumon_SIRTAX
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(A.SIRTAX,0)    AS SIRTAX "
                            Case conBumon_TAXNO
                                ' The TAXNO flag likewise yields three columns: TAXNO, TAXNO2 and
                                ' TAXNO_D.
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(A.TAXNO,0)     AS TAXNO "
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(A.TAXNO2,0)   AS TAXNO2 "
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(A.TAXNO_D,0)   AS TAXNO_D "
                            Case conBumon_NBRITU
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(A.NBRITU,0)    AS NBRITU "
                            Case conBumon_NBSDATE
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(A.NBSDATE,0)   AS NBSDATE "
                            Case conBumon_NBEDATE
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(A.NBEDATE,0)   AS NBEDATE "
                            Case conBumon_NKUBN1
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(A.NKUBN1,0)    AS NKUBN1 "
                            Case conBumon_NKUBN2
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(A.NKUBN2,0)    AS NKUBN2 "
                            Case conBumon_Zone
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(A.ZONE,0)      AS ZONE "
                            Case conBumon_Sizekubn
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(A.SIZEKUBN,0)  AS SIZEKUBN "
                            Case conBumon_Hinkubn
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(A.HINKUBN,0)   AS HINKUBN "
                            Case conBumon_MenKubn
                                ' 2011.02.07  start
                                If gintTaxFree = 1 Then
                                    ' MENKUBN is selected only when gintTaxFree is 1, even with
                                    ' its flag on; the grid column is then hidden instead of
                                    ' removed, and the CSV header skips it under the same test.
                                    mstrSQL_Main = mstrSQL_Main & " ,NVL(A.MENKUBN,0)   AS MENKUBN "
                                End If
                                ' 2011.02.07  end
                            Case conBumon_Budumi_P
                                ' The aliases BUDUMIP and BUDUMIKIN drop the underscore, and the
                                ' grid columns bind to these alias names, not to the table column
                                ' names.
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(A.BUDUMI_P,0)   AS BUDUMIP "
                            Case conBumon_Budumi_KIN
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(A.BUDUMI_KIN,0)   AS BUDUMIKIN "
                            Case conBumon_POSBUMON
                                mstrSQL_Main = mstrSQL_Main & " ,NVL(A.POSBUMON,0)   AS POSBUMON "

                        End Select
                    End If
                Next
                ' Comma join with Oracle (+) outer-join markers on B: a department whose group has
                ' no BUNRI row is still listed, with 分類名称 becoming a space through NVL.
                mstrSQL_Main = mstrSQL_Main & " FROM BUMON A , BUNRI B"

                ' The numbers are concatenated into the SQL text; for example company 1, group 0
                ' to 9999 and code 0 to 9999 give WHERE A.KAISYA = 1 AND A.GRUP BETWEEN 0 AND 9999
                ' AND A.CD BETWEEN 0 AND 9999, and BETWEEN includes both ends.
                mstrSQL_Main = mstrSQL_Main & " WHERE A.KAISYA = " & mintInKaisya
                mstrSQL_Main = mstrSQL_Main & "   AND A.GRUP BETWEEN  " & mlngCond1_From & " AND " & mlngCond1_To
                mstrSQL_Main = mstrSQL_Main & "   AND A.CD   BETWEEN  " & mlngCond3_From & " AND " & mlngCond3_To

                mstrSQL_Main = mstrSQL_Main & "   AND A.KAISYA = B.KAISYA(+) "
                mstrSQL_Main = mstrSQL_Main & "   AND A.GRUP   = B.CD(+) "

                ' ORDER BY 1 sorts on the first selected column, which is CD when it is enabled.
                mstrSQL_Order = " ORDER BY 1 "
                ' The full statement without search text; Shown runs it as is, and subSearch_Syori
                ' reassigns mstrSQL when a search clause is needed.
                mstrSQL = mstrSQL_Main & mstrSQL_Order

        End Select

    End Sub


    ''' <summary>
    ''' The search button runs the same routine as F11.
    ''' </summary>
    Private Sub cmdSearch_Click(sender As System.Object, e As System.EventArgs) Handles cmdSearch.Click
        ' 検索ボタン
        Call subSearch_Syori()
    End Sub

    ''' <summary>
    ''' Rebuilds the base SELECT from the current condition boxes, adds the code or name LIKE clause
    ''' when the search box has text, and reruns the query; on success the grid is shown and
    ''' focused, while no rows or a declined large result are handled inside fcGet_Exec.
    ''' </summary>
    Private Sub subSearch_Syori()
        mbln有効 = mblnIn有効
        mstrSQL = ""
        mstrSQL_Where = ""

        Call subNewSQL_Set(mintInMaster)

        ' An empty box lists everything within the ranges; the length test is on the untrimmed
        ' text, so a box holding only spaces still goes through subEdit_Selection and ends as a
        ' bare % pattern.
        If NnsTxtSearch.Text.Length = 0 Then
            mstrSQL = mstrSQL_Main & mstrSQL_Order
        Else
            '検索文字選択処理
            Call subEdit_Selection()
            ' mstrSQL_Where starts with AND, so it follows the WHERE conditions directly and comes
            ' before the ORDER BY.
            mstrSQL = mstrSQL_Main & " " & mstrSQL_Where & mstrSQL_Order
        End If

        If fcGet_Exec() = True Then
            Call subChangeState(1)
            dgvBody.Select()
        End If
    End Sub

    Private Sub cmdExit_Click(sender As System.Object, e As System.EventArgs)
        ' 終了ボタン
        mblnOutFlag = False
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs)
        ' 中止ボタン
        Call subProc_Cancel()
    End Sub

    ''' <summary>
    ''' In numeric mode (NnsMode 1) any text whose value is 0 or less is erased, for example 0000
    ''' becomes empty, so the next search runs without a code filter.
    ''' </summary>
    Private Sub NnsTxtSearch_Validated(sender As Object, e As System.EventArgs) Handles NnsTxtSearch.Validated
        If 0 < Trim(NnsTxtSearch.Text).Length Then
            If NnsTxtSearch.NnsMode = 1 Then
                If 0 >= CInt(RTrim(NnsTxtSearch.Text)) Then
                    NnsTxtSearch.Text = ""
                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' Both radio buttons call the same layout routine; CheckedChanged fires on the button losing
    ''' its check as well as on the one gaining it, so the routine can run twice per switch.
    ''' </summary>
    Private Sub rdbCd_CheckedChanged(sender As Object, e As System.EventArgs) Handles rdbCd.CheckedChanged
        ' //////////////////////////////////////////////////////////////////////////////////
        ' 機能  : コード/カナラジオボタンをセレクト・チェックした時の処理
        '
        ' パラメタ   :
        ' 戻り値     :
        ' //////////////////////////////////////////////////////////////////////////////////
        Call pnlCd_Kana_Ctrl()
        NnsTxtSearch.Focus()
    End Sub
    Private Sub rdbKana_CheckedChanged(sender As Object, e As System.EventArgs) Handles rdbNm.CheckedChanged
        ' //////////////////////////////////////////////////////////////////////////////////
        ' 機能  : コード/カナラジオボタンをセレクト・チェックした時の処理
        '
        ' パラメタ   :
        ' 戻り値     :
        ' //////////////////////////////////////////////////////////////////////////////////

        Call pnlCd_Kana_Ctrl()
        NnsTxtSearch.Focus()
    End Sub
    ''' <summary>
    ''' Prepares the search box for code or name input: code mode disables the IME, uses half-width
    ''' mode, allows 4 characters and defaults to partial match; name mode turns on Hiragana input,
    ''' allows 20 characters and 20 bytes and defaults to prefix match. The box is cleared in both
    ''' cases.
    ''' </summary>
    Private Sub pnlCd_Kana_Ctrl()
        ' //////////////////////////////////////////////////////////////////////////////////
        ' 機能  : コード/カナラジオボタン表示内容設定処理
        '
        ' パラメタ   :
        ' 戻り値     :
        ' //////////////////////////////////////////////////////////////////////////////////

        If rdbCd.Checked Then
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'CD
            rdbFront.Checked = False
            rdbPart.Visible = True
            rdbPart.Checked = True
            NnsTxtSearch.Text = ""
            'ImeMode設定
            NnsTxtSearch.ImeMode = Windows.Forms.ImeMode.Disable
            NnsTxtSearch.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.HANKAKU
            Select Case mintInMaster
                Case 3, conBumon, 6
                    ' Four characters match the FM0000 text that subEdit_Selection compares codes
                    ' against.
                    NnsTxtSearch.MaxLength = 4 '4文字（9999も）
                    mintSearchMode = 0
            End Select

        Else
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'Kana
            rdbFront.Checked = True
            rdbPart.Checked = False
            rdbPart.Visible = True
            NnsTxtSearch.Text = ""

            'ImeModeをひらがなに
            NnsTxtSearch.ImeMode = Windows.Forms.ImeMode.Hiragana
            NnsTxtSearch.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.NONE
            Select Case mintInMaster
                Case 3, conBumon, 6, 14
                    NnsTxtSearch.NnsFormat = ""
                    ' MaxLength limits characters and NnsMaxByte limits bytes; both are set to 20
                    ' here.
                    NnsTxtSearch.MaxLength = 20 '20文字
                    '
                    NnsTxtSearch.NnsMaxByte = 20 '20文字
                    mintSearchMode = 0
            End Select

        End If

    End Sub

    ''' <summary>
    ''' Switches the screen between the search state (mode conChgState_disp) and the listing state:
    ''' the first hides the grid, disables F3 and F12 and resets the search controls; the second
    ''' shows the grid, enables F3 and, in select mode, F12. In both, F5 to F8 follow mbln有効(0), and
    ''' the result is pushed to the panel.
    ''' </summary>
    Private Sub subChangeState(ByVal mode As Integer)
        ' //////////////////////////////////////////////////////////////////////////////////
        ' 機能  : 検索後、エラー後の情報初期化
        ' //////////////////////////////////////////////////////////////////////////////////
        ' 「０」検索状態へ　初期　（リストvisible=false、初期化、FoCus）
        ' 「１」処理後　      （DataGridView表示）
        ' //////////////////////////////////////////////////////////////////////////////////
        If mode = conChgState_disp Then
            dgvBody.Visible = False
            Fkey(conFkey_F3) = False    'F3使用不可  中止
            Fkey(conFkey_F12) = False   'F12使用不可  選択
            ' Checking rdbCd can fire its CheckedChanged handler, whose routine picks partial
            ' match; the next line then sets prefix match, so the order of these two lines decides
            ' the final match mode.
            rdbCd.Checked = True        'コード 選択にする
            rdbFront.Checked = True     '前方一致　にする
            NnsTxtSearch.Text = ""
            NnsTxtSearch.Focus()
        Else
            dgvBody.Visible = True
            Fkey(conFkey_F3) = True     'F3使用可　中止
            ' F12 is turned on only in select mode; in other modes it keeps the value it already
            ' had.
            If mintInMode = conMode_Select_F12 Then
                Fkey(conFkey_F12) = True    'F12使用可　選択
            End If
        End If
        ' mbln有効(0) False enables the print, PDF and CSV keys and True disables them; a standalone
        ' start leaves it False.
        If mbln有効(0) = False Then
            Fkey(conFkey_F5) = True
            Fkey(conFkey_F6) = True
            Fkey(conFkey_F7) = True
            Fkey(conFkey_F8) = True
        Else
            Fkey(conFkey_F5) = False
            Fkey(conFkey_F6) = False
            Fkey(conFkey_F7) = False
            Fkey(conFkey_F8) = False
        End If

        ' Nothing on the panel changes until Fkey is copied across here.
        Call subFkey_Function()
    End Sub

    ''' <summary>
    ''' Clears the listing without running a new query: hides the grid, empties the search box,
    ''' widens every range box to 0 through 999999999999, disables F12, and resets the progress bar
    ''' and the message line. F3 keeps its availability.
    ''' </summary>
    Private Sub subProc_Cancel()
        ' //////////////////////////////////////////////////////////////////////////////////
        ' 機能  : 中止処理　（キャンセル処理）
        ' //////////////////////////////////////////////////////////////////////////////////
        dgvBody.Visible = False
        NnsTxtSearch.Text = ""
        Fkey(conFkey_F12) = False   'F12使用不可　選択
        ' The next search is therefore not narrowed by group or code until the user types new
        ' bounds.
        txtCond1_From.Text = "0"
        txtCond1_To.Text = "999999999999"
        txtCond2_From.Text = "0"
        txtCond2_To.Text = "999999999999"
        txtCond3_From.Text = "0"
        txtCond3_To.Text = "999999999999"

        NnsTxtSearch.Focus()

        Call subFkey_Function()

        ' CntFP and gcntFP refer to the same panel once Shown has assigned gcntFP, so both names
        ' act on one control here.
        CntFP.mcntFPintPbar(0) = 0
        gcntFP.cntsubFP_Disp(conCntF_Pbar)
        gcntFP.mcntFPstrMsg = ""
        CntFP.cntsubFP_Disp(conCntMsg1)

    End Sub

    ''' <summary>
    ''' Turns the search box text into a LIKE condition in mstrSQL_Where: code mode matches the
    ''' 4-digit zero-padded CD text, name mode matches A.NM. Single quotes are doubled so the text
    ''' stays inside the quoted literal, and % is added after the text for prefix match or on both
    ''' sides for partial match.
    ''' </summary>
    Private Sub subEdit_Selection()
        ' //////////////////////////////////////////////////////////////////////////////////
        ' 機能  : 検索文字列作成
        ' //////////////////////////////////////////////////////////////////////////////////
        '     ' 検索モードの加工

        mintSearchMode = conSearch_None                 ' 検索なし
        mstrSearch1 = ""
        mstrSearch2 = ""

        ' コードか
        If rdbCd.Checked Then
            mintSearchMode = conSearchCd
            ' Both pattern strings get wildcards below, but only the one for the chosen mode is
            ' used in the clause.
            mstrSearch1 = Replace(Trim(NnsTxtSearch.Text), "'", "''")
        Else
            ' 名称か
            mintSearchMode = conSearchKana
            mstrSearch2 = Replace(Trim(NnsTxtSearch.Text), "'", "''")
        End If

        ' 前方一致か
        If rdbFront.Checked Then
            mstrSearch1 = mstrSearch1 & "%"
            mstrSearch2 = mstrSearch2 & "%"
        Else
            mstrSearch1 = "%" & mstrSearch1 & "%"
            mstrSearch2 = "%" & mstrSearch2 & "%"
        End If
        ' mstrSearch1  なら　数字
        ' mstrSearch2  なら　文字
        ' mstrSearch1　の Cd 加工
        If mintSearchMode = conSearchCd Then
            ' For text 12, prefix match gives '12%', which on FM0000 text matches codes 1200 to
            ' 1299 but not 12 (0012); partial match '%12%' also matches 0012, 0120 and 2312.
            Select Case mintInMaster

                Case 3, conBumon, 6, 13
                    'コード検索の場合
                    mstrSQL_Where = " AND TO_CHAR(A.CD,'FM0000') LIKE '" & mstrSearch1 & "'   "

            End Select
        Else  'mintSearchMode = conSearchKana then

            ' The name search filters on A.NM, not on the KANA column.
            Select Case mintInMaster

                Case 3, conBumon, 6, 13
                    'カナ検索（文字）の場合（全角１－４０）
                    mstrSQL_Where = " AND A.NM  LIKE  '" & mstrSearch2 & "' "

            End Select

        End If

    End Sub

    ''' <summary>
    ''' Runs mstrSQL through gobjBumon, stores the result in the shared gDBTable and binds it to the
    ''' grid. It returns False on query failure, on zero rows (after a message) and when the user
    ''' declines an oversized result (after clearing the screen through subProc_Cancel); otherwise
    ''' it builds the columns if needed, sizes the grid and returns True, and the caller shows the
    ''' grid through subChangeState(1).
    ''' </summary>
    Private Function fcGet_Exec() As Boolean
        ' //////////////////////////////////////////////////////////////////////////////////
        ' 機能  : データ取得
        ' //////////////////////////////////////////////////////////////////////////////////
        ' DB検索の実行
        ' //////////////////////////////////////////////////////////////////////////////////

        Dim mIntRecNo As Decimal = 0

        ' Refresh forces an immediate repaint before the blocking database call.
        Me.Refresh()
        If gobjBumon.fncSQL_DataTable_EXEC(mstrSQL) Then
            ' gDBTable is shared with the CSV export, so the CSV holds the rows of the most recent
            ' query run here, including one that returned no rows or was declined.
            gDBTable = gobjBumon.mDBTable

            '検索結果０件
            dgvBody.Visible = False
            ' F12 is enabled in select mode before the row count is known and turned off again
            ' when no rows come back.
            If mintInMode = conMode_Select_F12 Then
                Fkey(conFkey_F12) = True    'F12使用可　選択
            End If
            '　対象データの変更　recordset -> Table
            mIntRecNo = gDBTable.Rows.Count

            If gDBTable.Rows.Count = 0 Then
                Fkey(conFkey_F12) = False    'F12使用不可　選択
                MsgBox("対象データは見つかりませんでした")
                ''
                Me.NnsTxtSearch.Focus()
                Return False
            Else
                ' When the count reaches conDgvNumMax the user must answer Yes to keep the result;
                ' No clears the screen and returns False.
                If gDBTable.Rows.Count >= conDgvNumMax Then
                    If MsgBoxResult.Yes <> MsgBox(
                    "対象データが多すぎます。" & vbCrLf &
                               vbCrLf &
                               "抽出データ数は  : " & Format(gDBTable.Rows.Count, "0000000") & vbCrLf &
                               "１０００行を超えました。 絞込みを適切に行ってください。" & vbCrLf &
                               vbCrLf &
                               "このまま表示しますか？？  ",
                    MsgBoxStyle.YesNo, "！！警告！！") Then
                        Call subProc_Cancel()
                        Return False
                    End If
                End If

                '-----------------------------------------------------
                'DataGridView項目定義
                '-----------------------------------------------------
                If blnDataGrid_set = False Then
                    ' Column definitions exist only for conBumon.
                    Select Case mintInMaster
                        '共通Set
                        Case conBumon
                            Call subDataGrid_Set_5()
                    End Select
                End If

                ' Ten rows or fewer give a 760-pixel grid and more give 780; for example 10 rows
                ' give 760 and 11 give 780.
                If mIntRecNo <= 10 Then
                    dgvBody.Width = 760
                Else
                    dgvBody.Width = 780
                End If

                ' Binding after the columns exist lets each DataPropertyName link a grid column to
                ' the SELECT alias of the same name.
                dgvBody.DataSource = gDBTable
                dgvBody.Focus()
                Return True

            End If
        Else
            ' A failed query returns False without a message from this routine, leaving the grid
            ' state as it was.
            Return False
        End If

    End Function

    ''' <summary>
    ''' Removes all grid columns and inserts one text column per enabled flag, in the conBumon_*
    ''' order used by the SELECT, with name, binding, sort mode, width, number format, header and
    ''' alignment. GRUP and TAXNO insert extra columns inside their cases, which is why the insert
    ''' position i is advanced there as well as after the Select.
    ''' </summary>
    Private Sub subDataGrid_Set_5()
        ' <summary>
        '１．データグリッドビューのクリア　カラムコレクションのカラムがなくなるまで削除 
        '２．カラムの追加
        '３．カラムのプロパティ設定
        ' </summary>

        '　コーディングルール違反　に注意！！！
        ' public 関数で変数設定、これはＮＧ、性能劣化

        Dim lngloopcounter As Integer                   ' ループカウンタ
        Dim intcount As Integer                         ' ループカウンタ
        Dim i As Integer
        Dim dgvtextColumn As New System.Windows.Forms.DataGridViewTextBoxColumn()
        Dim dgvbuttonColumn As New System.Windows.Forms.DataGridViewButtonColumn()

        ' データグリッドの数を保持
        intcount = dgvBody.Columns.Count

        ' a.データグリッドビューのクリア　カラムコレクションのカラムがなくなるまで削除 
        For lngloopcounter = intcount - 1 To 0 Step -1
            ' Removal runs from the last index down so the remaining indices stay valid while
            ' columns are deleted.
            dgvBody.Columns.RemoveAt(lngloopcounter)
        Next
        ' i is the next insert position; for example with CD, NM and GRUP enabled, CD goes to 0,
        ' NM to 1, GRUP to 2, 分類名称 to 3, and i ends at 4.
        i = 0                                   '位置カウント：２個挿入されるため、位置を加算指示をする。
        dgvtextColumn = Nothing

        '1.機械的項目
        '　・列の名前（これは不要と思われるが）
        '　・更新可/不可
        '2.内容　ソート氏名
        '　・幅サイズ
        '　・Header（列名）
        '　・Cellstyle：配置

        Dim intColumns As Integer
        For intColumns = conBumon_Cd To conBumon_POSBUMON
            If mbln有効(intColumns) = True Then
                Select Case intColumns
                    Case conBumon_Cd
                        ''
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        ' Only CD, NM, KANA and GRUP can be sorted by clicking the header; the
                        ' other columns are NotSortable.
                        dgvtextColumn.Name = "CD"           '列の名前
                        dgvtextColumn.DataPropertyName = "CD"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.Automatic
                        dgvtextColumn.Width = 65                    '幅
                        ' Format 0000 pads codes to four digits, for example 7 shows as 0007,
                        ' matching the FM0000 text used in code searches.
                        dgvtextColumn.DefaultCellStyle.Format = "0000"      'テーブル値をFormat整形
                        dgvtextColumn.HeaderText = "コード*"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                    Case conBumon_NM        '
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "NM"           '列の名前
                        dgvtextColumn.DataPropertyName = "NM"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.Automatic
                        dgvtextColumn.Width = 130                    '幅
                        dgvtextColumn.HeaderText = "部門名（漢字）*"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                    Case conBumon_KANA        '
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "KANA"           '列の名前
                        dgvtextColumn.DataPropertyName = "KANA"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.Automatic
                        dgvtextColumn.Width = 130                    '幅
                        dgvtextColumn.HeaderText = "部門名（カナ）*"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                    Case conBumon_GRUP        'col.4 追加
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "GRUP"           '列の名前
                        dgvtextColumn.DataPropertyName = "GRUP"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.Automatic
                        dgvtextColumn.Width = 60                    '幅
                        dgvtextColumn.DefaultCellStyle.Format = "0000"      'テーブル値をFormat整形
                        dgvtextColumn.HeaderText = "分類*"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                        '分類名称の追加（名称）　2012.1.16
                        dgvBody.Columns.Insert(i, dgvtextColumn)
                        ' The variable is cleared after each insert so the common insert after the
                        ' Select adds only the column built last, not one already placed.
                        dgvtextColumn = Nothing
                        i += 1
                        ''
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "分類名称"       '列の名前
                        dgvtextColumn.DataPropertyName = "分類名称"       'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvtextColumn.HeaderText = "分類名称"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
                    Case conBumon_BKUBN1        'col.5 追加
                        ''
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "BKUBN1"           '列の名前
                        dgvtextColumn.DataPropertyName = "BKUBN1"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvtextColumn.Width = 60                    '幅
                        dgvtextColumn.DefaultCellStyle.Format = "0"      'テーブル値をFormat整形
                        dgvtextColumn.HeaderText = "部区分１"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                    Case conBumon_BKUBN2        'col.6 追加
                        ''
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "BKUBN2"           '列の名前
                        dgvtextColumn.DataPropertyName = "BKUBN2"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvtextColumn.Width = 60                    '幅
                        dgvtextColumn.DefaultCellStyle.Format = "0"      'テーブル値をFormat整形
                        dgvtextColumn.HeaderText = "部区分２"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                    Case conBumon_ZKUBN        'col.7 追加
                        ''
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "ZKUBN"           '列の名前
                        dgvtextColumn.DataPropertyName = "ZKUBN"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvtextColumn.Width = 60                    '幅
                        dgvtextColumn.DefaultCellStyle.Format = "0"      'テーブル値をFormat整形
                        dgvtextColumn.HeaderText = "在庫更新"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                    Case conBumon_MKUBN        'col.8 追加
                        ''
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "MKUBN"           '列の名前
                        dgvtextColumn.DataPropertyName = "MKUBN"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvtextColumn.Width = 60                    '幅
                        dgvtextColumn.DefaultCellStyle.Format = "0"      'テーブル値をFormat整形
                        dgvtextColumn.HeaderText = "－部門"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                    Case conBumon_GENKARITU        'col.9 追加
                        ''
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "GENKARITU"           '列の名前
                        dgvtextColumn.DataPropertyName = "GENKARITU"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvtextColumn.Width = 60                    '幅
                        ' Two decimals with no grouping, for example 35.5 shows as 35.50.
                        dgvtextColumn.DefaultCellStyle.Format = "####0.00"      'テーブル値をFormat整形
                        dgvtextColumn.HeaderText = "原価率"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight

                    Case conBumon_IKUBN        'col.10 追加
                        ''
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "IKUBN"           '列の名前
                        dgvtextColumn.DataPropertyName = "IKUBN"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvtextColumn.Width = 60                    '幅
                        dgvtextColumn.DefaultCellStyle.Format = "0"      'テーブル値をFormat整形
                        dgvtextColumn.HeaderText = "委託区分"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter

                    Case conBumon_SYOKA        'col.11 追加
                        ''
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "SYOKA"           '列の名前
                        dgvtextColumn.DataPropertyName = "SYOKA"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvtextColumn.Width = 60                    '幅
                        dgvtextColumn.DefaultCellStyle.Format = "0"      'テーブル値をFormat整形
                        dgvtextColumn.HeaderText = "消化区分"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                    Case conBumon_ISIIRE        'col.12 追加
                        ''
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "ISIIRE"           '列の名前
                        dgvtextColumn.DataPropertyName = "ISIIRE"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvtextColumn.Width = 60                    '幅
                        dgvtextColumn.DefaultCellStyle.Format = "000000"      'テーブル値をFormat整形
                        dgvtextColumn.HeaderText = "委託仕入"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                    Case conBumon_KRRKI        'col.13 追加
                        ''
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "KRRKI"           '列の名前
                        dgvtextColumn.DataPropertyName = "KRRKI"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvtextColumn.Width = 60                    '幅
                        dgvtextColumn.DefaultCellStyle.Format = "0"      'テーブル値をFormat整形
                        dgvtextColumn.HeaderText = "顧客履歴"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                    Case conBumon_KYKF        'col.14 追加
                        ''
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "KYKF"           '列の名前
                        dgvtextColumn.DataPropertyName = "KYKF"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvtextColumn.Width = 60                    '幅
                        dgvtextColumn.DefaultCellStyle.Format = "0"      'テーブル値をFormat整形
                        dgvtextColumn.HeaderText = "顧客更新"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                    Case conBumon_PBAISU        'col.15 追加
                        ''
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "PBAISU"           '列の名前
                        dgvtextColumn.DataPropertyName = "PBAISU"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvtextColumn.Width = 60                    '幅
                        dgvtextColumn.DefaultCellStyle.Format = "00"      'テーブル値をFormat整形
                        dgvtextColumn.HeaderText = "顧客Ｐタ"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                    Case conBumon_URITAX        'col.16 追加
                        ''
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "URITAX"           '列の名前
                        dgvtextColumn.DataPropertyName = "URITAX"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvtextColumn.Width = 60                    '幅
                        dgvtextColumn.DefaultCellStyle.Format = "0"      'テーブル値をFormat整形
                        dgvtextColumn.HeaderText = "税(売上)"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                    Case conBumon_SIRTAX        'col.17 追加
                        ''
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "SIRTAX"           '列の名前
                        dgvtextColumn.DataPropertyName = "SIRTAX"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvtextColumn.Width = 60                    '幅
                        dgvtextColumn.DefaultCellStyle.Format = "0"      'テーブル値をFormat整形
                        dgvtextColumn.HeaderText = "税(仕入)"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                    Case conBumon_TAXNO        'col.18 追加
                        ''
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "TAXNO"           '列の名前
                        dgvtextColumn.DataPropertyName = "TAXNO"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvtextColumn.Width = 60                    '幅
                        dgvtextColumn.DefaultCellStyle.Format = "00"      'テーブル値をFormat整形
                        dgvtextColumn.HeaderText = "税コード1"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                        ' TAXNO and TAXNO2 are inserted here; TAXNO_D is left for the common
                        ' insert after the Select.
                        dgvBody.Columns.Insert(i, dgvtextColumn)
                        dgvtextColumn = Nothing
                        i += 1
                        '２
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "TAXNO2"           '列の名前
                        dgvtextColumn.DataPropertyName = "TAXNO2"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvtextColumn.Width = 60                    '幅
                        dgvtextColumn.DefaultCellStyle.Format = "00"      'テーブル値をFormat整形
                        dgvtextColumn.HeaderText = "税コード2"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                        dgvBody.Columns.Insert(i, dgvtextColumn)
                        dgvtextColumn = Nothing
                        i += 1
                        '３  2013/11/22追加
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "TAXNO_D"           '列の名前
                        dgvtextColumn.DataPropertyName = "TAXNO_D"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvtextColumn.Width = 80                    '幅
                        dgvtextColumn.DefaultCellStyle.Format = "00"      'テーブル値をFormat整形
                        dgvtextColumn.HeaderText = "税コード原価"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                    Case conBumon_NBRITU        'col.18 追加
                        ''
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "NBRITU"           '列の名前
                        dgvtextColumn.DataPropertyName = "NBRITU"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvtextColumn.Width = 60                    '幅
                        dgvtextColumn.DefaultCellStyle.Format = "####0.00"      'テーブル値をFormat整形
                        dgvtextColumn.HeaderText = "売値引率"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight

                    Case conBumon_NBSDATE        'col.19 追加
                        '
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "NBSDATE"           '列の名前
                        dgvtextColumn.DataPropertyName = "NBSDATE"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvtextColumn.Width = 70                    '幅
                        ' Slashes are inserted as literal characters into the number, for example
                        ' 12345678 shows as 1234/56/78; the value is not converted to a date.
                        dgvtextColumn.DefaultCellStyle.Format = "0000/00/00"      'テーブル値をFormat整形
                        dgvtextColumn.HeaderText = "売値開始"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                    Case conBumon_NBEDATE        'col.20 追加
                        '
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "NBEDATE"           '列の名前
                        dgvtextColumn.DataPropertyName = "NBEDATE"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvtextColumn.Width = 70                    '幅
                        dgvtextColumn.DefaultCellStyle.Format = "0000/00/00"      'テーブル値をFormat整形
                        dgvtextColumn.HeaderText = "売値終了"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter

                    Case conBumon_NKUBN1        'col.21 追加
                        ''
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "NKUBN1"           '列の名前
                        dgvtextColumn.DataPropertyName = "NKUBN1"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvtextColumn.Width = 60                    '幅
                        dgvtextColumn.DefaultCellStyle.Format = "0"      'テーブル値をFormat整形
                        dgvtextColumn.HeaderText = "値引対１"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                    Case conBumon_NKUBN2        'col.22 追加
                        ''
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "NKUBN2"           '列の名前
                        dgvtextColumn.DataPropertyName = "NKUBN2"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvtextColumn.Width = 60                    '幅
                        dgvtextColumn.DefaultCellStyle.Format = "0"      'テーブル値をFormat整形
                        dgvtextColumn.HeaderText = "按分対象"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter

                    Case conBumon_Zone        'col.23 追加
                        ''
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "ZONE"           '列の名前
                        dgvtextColumn.DataPropertyName = "ZONE"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvtextColumn.Width = 60                    '幅
                        dgvtextColumn.DefaultCellStyle.Format = "000"      'テーブル値をFormat整形
                        dgvtextColumn.HeaderText = "ゾーン"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                    Case conBumon_Sizekubn        'col.24 追加
                        ''
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "SIZEKUBN"           '列の名前
                        dgvtextColumn.DataPropertyName = "SIZEKUBN"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvtextColumn.Width = 100                    '幅
                        dgvtextColumn.DefaultCellStyle.Format = "000"      'テーブル値をFormat整形
                        dgvtextColumn.HeaderText = "サイズ区分"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter

                    Case conBumon_Hinkubn        'col.25 追加
                        ''
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "HINKUBN"           '列の名前
                        dgvtextColumn.DataPropertyName = "HINKUBN"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvtextColumn.Width = 100                    '幅
                        dgvtextColumn.DefaultCellStyle.Format = "000"      'テーブル値をFormat整形
                        dgvtextColumn.HeaderText = "品番区分"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                    Case conBumon_MenKubn        'col.26 追加
                        ''
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "MENKUBN"           '列の名前
                        dgvtextColumn.DataPropertyName = "MENKUBN"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvtextColumn.Width = 100                    '幅
                        dgvtextColumn.DefaultCellStyle.Format = "0"      'テーブル値をFormat整形
                        dgvtextColumn.HeaderText = "免税区分"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                        ' The MENKUBN column is created whenever its flag is on but stays hidden
                        ' unless gintTaxFree is 1, the same test that puts MENKUBN into the
                        ' SELECT.
                        If gintTaxFree = 1 Then
                            dgvtextColumn.Visible = True
                        Else
                            dgvtextColumn.Visible = False
                        End If

                    Case conBumon_Budumi_P        'col.29 追加
                        ' 2011.02.07
                        ''
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        ' Binds to the alias BUDUMIP from the SELECT, not to BUDUMI_P.
                        dgvtextColumn.Name = "BUDUMIP"           '列の名前
                        dgvtextColumn.DataPropertyName = "BUDUMIP"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvtextColumn.Width = 60                    '幅
                        ' The escaped percent sign is printed literally without scaling, for
                        ' example 3.5 shows as 3.50%.
                        dgvtextColumn.DefaultCellStyle.Format = "#0.00\%"      'テーブル値をFormat整形
                        dgvtextColumn.HeaderText = "％歩積み"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
                    Case conBumon_Budumi_KIN        'col.30 追加
                        ''
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "BUDUMIKIN"           '列の名前
                        dgvtextColumn.DataPropertyName = "BUDUMIKIN"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvtextColumn.Width = 100                    '幅
                        ' The doubled backslash prints one literal backslash before the whole
                        ' number, for example 1500 shows as \1500.
                        dgvtextColumn.DefaultCellStyle.Format = "\\0"      'テーブル値をFormat整形
                        dgvtextColumn.HeaderText = "金額歩積み"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
                    Case conBumon_POSBUMON        'col.30 追加
                        ''
                        dgvtextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        dgvtextColumn.Name = "POSBUMON"           '列の名前
                        dgvtextColumn.DataPropertyName = "POSBUMON"           'CSVヘッダーなしの場合
                        dgvtextColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvtextColumn.Width = 100                    '幅
                        dgvtextColumn.DefaultCellStyle.Format = "#0"      'テーブル値をFormat整形
                        dgvtextColumn.HeaderText = "POS部門"
                        dgvtextColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight

                End Select
                '定義のない項目は追加しない
                If Not dgvtextColumn Is Nothing Then
                    ' Cases that build nothing leave the variable Nothing, so a flag without a
                    ' matching case adds no column.
                    dgvBody.Columns.Insert(i, dgvtextColumn)
                    dgvtextColumn = Nothing
                    i += 1
                End If
            End If
        Next
        ' Columns stay in place for later queries until Shown clears the flag again.
        blnDataGrid_set = True
    End Sub

    ''' <summary>
    ''' Double-click, Enter on the grid and a content click in column 0 all take the current row
    ''' through subOutData_Set.
    ''' </summary>
    Private Sub dgvbody_CellDoubleClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvBody.CellDoubleClick
        ' ダブルクリック処理には、ファンクションキーの設定を行うこと
        Call subOutData_Set()
    End Sub

    Private Sub dgvbody_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles dgvBody.KeyDown
        ' //////////////////////////////////////////////////////////////////////////////////
        ' 機能  : Enter・Return処理
        '
        ' パラメタ   :
        ' 戻り値     :
        ' //////////////////////////////////////////////////////////////////////////////////

        If e.KeyCode = Keys.Enter Then
            Call subOutData_Set()
        End If

    End Sub

    Private Sub cmdSelect_Click(sender As System.Object, e As System.EventArgs)
        '選択動作
        Call subOutData_Set()
    End Sub

    Private Sub dgvbody_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvBody.CellContentClick
        ' Only content clicks in the first column take the row.
        If e.ColumnIndex = 0 Then
            Call subOutData_Set()
        End If
    End Sub
    ''' <summary>
    ''' For conBumon, marks a pick, copies code and name from the first two cells of the current row
    ''' into mlngOutCD and mstrOutNM, and in select mode closes the form so the caller can read
    ''' them.
    ''' </summary>
    Private Sub subOutData_Set()
        '   No data Table
        Select Case mintInMaster

            Case conBumon

                mblnOutFlag = True
                '最終行選択((0)list;最終行,(1)タブ　未加工
                mlngOutCD = CInt(dgvBody.CurrentRow.Cells(0).Value)
                mstrOutNM = dgvBody.CurrentRow.Cells(1).Value.ToString
                If mintInMode = conMode_Select_F12 Then
                    Me.Close()
                End If
        End Select
    End Sub

    '=============================================================================
    ' ＣＳＶ書出し処理　共通
    '=============================================================================

    Private Sub subＣＳＶ書出処理()
        '//////////////////////////////////////////////////////////////////////////////////

        'ファイル書き込み
        gobjCommDB.mstrCSV_Write_Title = "部門マスターＣＳＶ書出し"
        ' Exports the last query result to CSV: the common save dialog picks the file, starting in
        ' the last used path when gintIniCSV_WRITE_Last is 1 and in the default path otherwise. On
        ' OK it writes the title, the column header and every row, logs the export, shows progress
        ' messages and stores the chosen path as the last write path, which FormClosed copies back
        ' into the XML settings object.
        If gintIniCSV_WRITE_Last = 1 Then       '今回変更
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast       '今回変更
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH       '初期値
        End If
        gobjCommDB.mstrCSV_Write_Name = "部門MF(BUMON).csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"                '拡張子がないとき付加する。
        gobjCommDB.pfcCSV_Write_Main()
        Dim strCSV_File_Name As String = gobjCommDB.mstrCSV_Write_File_Name
        Dim intStatus_rc As Integer = gobjCommDB.mintCSV_Write_Status
        Select Case intStatus_rc
            Case conCSV_Write_OK
                CntFP.mcntFPstrMsg = "ＣＳＶ書出し中です。"
                CntFP.cntsubFP_Disp(conCntMsg1)
                ' Rows are written only after both header lines succeed, and the log line and path
                ' update happen only when every row has been written.
                If fncCSV_Write_Head() = True Then
                    If fncCSV_Write_Item() = True Then
                        gobjCommDB.psbログ出力(mstrPGMID & ",部門マスターcsv出力 ,担当者 : " & Format(glngIni担当者, "000000000000"))
                        CntFP.mcntFPstrMsg = "ＣＳＶ書出し終了しました。"
                        CntFP.cntsubFP_Disp(conCntMsg1)
                        ' The path the common routine reports back becomes the starting point of
                        ' the next export when gintIniCSV_WRITE_Last is 1.
                        gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path       '今回変更
                    End If
                End If
            ' Cancel, a wrong extension and other statuses only show a message; nothing is
            ' written.
            Case conCSV_Write_Cancel
                MsgBox("ＣＳＶ書込み　キャンセル　されました。 ", , "キャンセル")
            Case conCSV_Write_No_CSV
                MsgBox("ＣＳＶ書込み　ＣＳＶではありません。 ", , "キャンセル")
            Case Else
                MsgBox("ＣＳＶ書込み　エラーが検出されました。 ", , "キャンセル")
        End Select
    End Sub

    '------------------------------------------------------------------------------------------
    '   ﾃﾞｰﾀタイトル見出し書込み
    '------------------------------------------------------------------------------------------
    Private Function fncCSV_Write_Head() As Boolean

        ' Writes the table title line, then the column header through fncCSV_Write_Title; returns
        ' True only if both writes succeed, showing its own message only when the title write
        ' fails.
        Dim Title As String

        Title = "部門マスター(BUMON)" & vbCrLf
        ' The title line is written with False as the second argument, and every later line with
        ' True.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, Title) = True Then
            If fncCSV_Write_Title() = True Then
                fncCSV_Write_Head = True
            Else
                fncCSV_Write_Head = False
            End If
        Else
            MsgBox("ＣＳＶ書込みでエラーが発生しました")
            fncCSV_Write_Head = False
        End If
    End Function
    '------------------------------------------------------------------------------------------
    '   ﾀｲﾄﾙ項目書込み
    '------------------------------------------------------------------------------------------
    Private Function fncCSV_Write_Title() As Boolean

        ' Returns False with a message when the header write fails, which stops the export before
        ' any rows.
        Dim Title As String
        Dim intWork_Index As Integer
        ' Each CSV row holds every table column in SELECT order, so this header must list the names
        ' of the enabled columns (mbln有効) in the same order as subNewSQL_Set. GrupName stands for
        ' 分類名称, which comes right after GRUP, and TAXNO brings TAXNO2 and TAXNO_D. MENKUBN is added
        ' only under the same gintTaxFree test as the SELECT.
        Dim strTitle() As String = {"", " CD", ",NM", ",KANA", ",GRUP,GrupName", ",BKUBN1", ",BKUBN2", ",ZKUBN", ",MKUBN", ",GENKARITU", ",IKUBN", ",SYOKA", ",ISIIRE", ",KRRKI", ",KYKF", ",PBAISU", ",URITAX", ",SIRTAX", ",TAXNO,TAXNO2,TAXNO_D", ",NBRITU", ",NBSDATE", ",NBEDATE", ",NKUBN1", ",NKUBN2", ",ZONE", ",SIZEKUBN", ",HINKUBN", ",MENKUBN", ",BUDUMI_P", ",BUDUMI_KIN", ", POSBUMON"}
        Title = ""
        ' strTitle is indexed directly by the conBumon_* values, so its entries must stay at the
        ' positions of those constants, with index 0 as an empty placeholder; for example with CD,
        ' NM and GRUP on, the header is  CD,NM,GRUP,GrupName.
        For intWork_Index = conBumon_Cd To conBumon_POSBUMON
            ' 2011.02.07
            If mbln有効(intWork_Index) = True And (intWork_Index <> conBumon_MenKubn Or gintTaxFree = 1) Then
                Title = Title & strTitle(intWork_Index)
            End If
        Next

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, Title) = True Then
            fncCSV_Write_Title = True
        Else
            MsgBox("ＣＳＶ書込みでエラーが発生しました")
            fncCSV_Write_Title = False
        End If

    End Function

    '------------------------------------------------------------------------------------------
    '   ﾃﾞｰﾀ書込み
    '------------------------------------------------------------------------------------------
    Private Function fncCSV_Write_Item() As Boolean
        ' Writes each row of gDBTable as one line, advancing the panel's progress bar per row, and
        ' stops at the first failed write.
        Dim strWork As String
        Dim lngFieldCount As Integer                                '見出し項目数
        Dim intcount As Integer                                     '見出し項目数
        Dim lngrowscount As Integer = 0                             'gDBFC ページカーソル


        ' Columns are taken from the table itself, so each line has as many fields as the SELECT
        ' list, including the extra GRUP and TAXNO columns and MENKUBN only when selected.
        lngFieldCount = gDBTable.Columns.Count  '見出し項目数　インデックスと異なることに注意

        ' The progress maximum is the row count and the counter starts at 0.
        CntFP.mcntFPintPbar(0) = gDBTable.Rows.Count
        CntFP.mcntFPintPbar(1) = lngrowscount
        Dim dtrow As DataRow

        ' The result starts True, so an empty table writes no rows and still counts as success.
        fncCSV_Write_Item = True
        For Each dtrow In gDBTable.Rows

            lngrowscount = lngrowscount + 1
            gcntFP.mcntFPintPbar(conCntLoop) = lngrowscount
            gcntFP.cntsubFP_Disp(conCntF_Pbar)

            strWork = ""
            For intcount = 0 To lngFieldCount - 1

                ' Every field, the last one included, is followed by a comma, for example a row
                ' 12, Food, 3 becomes 12,Food,3, with a trailing comma; values are written through
                ' ToString without quoting.
                strWork = strWork & dtrow.Item(intcount).ToString & ","

            Next
            ' A failed write shows a message and returns False, so the caller skips the log line
            ' and the path update.
            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strWork) = True Then
            Else
                MsgBox("ＣＳＶ書込みでエラーが発生しました")
                fncCSV_Write_Item = False
                Exit For
            End If
        Next
    End Function

End Class
