''' <summary>
''' 共通モジュール：全画面で共有する変数・定数と、単独起動時の Sub Main。
''' </summary>
Public Module modGlobal

    '--- 共通オブジェクト ---
    Public gobjCommDB As New clsCommDB                  '共通ＤＢ・初期設定
    ''' <summary>
    ''' Its mcnnMate starts as Nothing and must be given an open connection before any query runs.
    ''' </summary>
    Public gobjBumon As New clsBumon                    '部門マスタ
    Public gobjSname As New clsSname                    'その他名称マスタ
    ''' <summary>
    ''' Declared without New, so it is Nothing until assigned.
    ''' </summary>
    Public gcntFP As cntFkeyPanel86.cntFkeyPanel86      'ファンクションキーパネル
    ''' <summary>
    ''' Read by mFrmRptPrint.fncPages_Make, which treats Nothing as no rows and looks up columns by
    ''' name: CD, NM, KANA, GRUP and 分類名称.
    ''' </summary>
    Public gDBTable As DataTable                        '一覧のデータ
    Public blnDBOpen As Boolean                         'TRUE：この画面でＤＢを開いた

    Public gstrPGMID As String = "frmBUMON_Out"
    Public gstrVER As String
    Public gstrAPL_PATH As String
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer
    ''' <summary>
    ''' Holds one of conPrintView, conPrintKill or conPrintPDF; mFrmRptPrint reads it in Load, in
    ''' the printer check and while drawing, so it must be set before that form is shown.
    ''' </summary>
    Public gintPrintType As Integer
    Public gintTaxFree As Integer                       '1：免税区分あり

    '--- 初期設定(XML)の写し ---
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintInt複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    ''' <summary>
    ''' An empty value keeps the default printer; mFrmRptPrint checks other names against the
    ''' installed printers only on Mono.
    ''' </summary>
    Public gstrIniプリンター As String
    Public gintIni合計検証 As Integer
    Public gintIniTotalPage As Integer

    '--- マスター ---
    Public Const conBumon As Integer = 5
    Public Const conGroupMax As Integer = 9999
    Public Const conDgvNumMax As Integer = 1000         '一覧の警告行数

    '--- 部門マスタ 項目（SELECT の順） ---
    Public Const conBumon_Cd As Integer = 1
    Public Const conBumon_NM As Integer = 2
    Public Const conBumon_KANA As Integer = 3
    Public Const conBumon_GRUP As Integer = 4
    Public Const conBumon_BKUBN1 As Integer = 5
    Public Const conBumon_BKUBN2 As Integer = 6
    Public Const conBumon_ZKUBN As Integer = 7
    Public Const conBumon_MKUBN As Integer = 8
    Public Const conBumon_GENKARITU As Integer = 9
    Public Const conBumon_IKUBN As Integer = 10
    Public Const conBumon_SYOKA As Integer = 11
    Public Const conBumon_ISIIRE As Integer = 12
    Public Const conBumon_KRRKI As Integer = 13
    Public Const conBumon_KYKF As Integer = 14
    Public Const conBumon_PBAISU As Integer = 15
    Public Const conBumon_URITAX As Integer = 16
    Public Const conBumon_SIRTAX As Integer = 17
    Public Const conBumon_TAXNO As Integer = 18
    Public Const conBumon_NBRITU As Integer = 19
    Public Const conBumon_NBSDATE As Integer = 20
    Public Const conBumon_NBEDATE As Integer = 21
    Public Const conBumon_NKUBN1 As Integer = 22
    Public Const conBumon_NKUBN2 As Integer = 23
    Public Const conBumon_Zone As Integer = 24
    Public Const conBumon_Sizekubn As Integer = 25
    Public Const conBumon_Hinkubn As Integer = 26
    Public Const conBumon_MenKubn As Integer = 27
    Public Const conBumon_Budumi_P As Integer = 28
    Public Const conBumon_Budumi_KIN As Integer = 29
    Public Const conBumon_POSBUMON As Integer = 30

    '--- ファンクションキー ---
    Public Const conFkey_F1 As Integer = 1
    Public Const conFkey_F3 As Integer = 3
    Public Const conFkey_F5 As Integer = 5
    Public Const conFkey_F6 As Integer = 6
    Public Const conFkey_F7 As Integer = 7
    Public Const conFkey_F8 As Integer = 8
    Public Const conFkey_F11 As Integer = 11
    Public Const conFkey_F12 As Integer = 12

    '--- ファンクションキーパネルの表示モード（cntFkeyPanel86 と同じ値） ---
    Public Const conCntF_ALL As Integer = 0             '全て
    Public Const conCntF_Pbar As Integer = 1            'プログレスバー
    Public Const conCntMsg1 As Integer = 2              'メッセージ
    ''' <summary>
    ''' mcntFPintPbar(0) is the maximum and mcntFPintPbar(1) the position; the panel clamps the
    ''' position to 0 through the maximum.
    ''' </summary>
    Public Const conCntLoop As Integer = 1              'mcntFPintPbar の位置

    '--- 画面状態・検索 ---
    Public Const conMode_Select_F12 As Integer = 0      'mintInMode 0：選択
    Public Const conChgState_disp As Integer = 0        '検索状態（一覧非表示）
    Public Const conSearch_None As Integer = 0
    Public Const conSearchCd As Integer = 1
    Public Const conSearchKana As Integer = 2

    '--- ＣＳＶ・ＰＤＦ書出し状態（同じダイアログが返す） ---
    Public Const conCSV_Write_OK As Integer = 0
    Public Const conCSV_Write_Cancel As Integer = 1
    Public Const conCSV_Write_No_CSV As Integer = 2
    ''' <summary>
    ''' Set when the save dialog throws.
    ''' </summary>
    Public Const conCSV_Write_Err As Integer = 9
    Public Const conPDF_Write_OK As Integer = conCSV_Write_OK
    Public Const conPDF_Write_Cancel As Integer = conCSV_Write_Cancel
    Public Const conPDF_Write_NO_PDF As Integer = conCSV_Write_No_CSV

    '--- 印刷 ---
    Public Const conPrintView As Integer = 0            'プレビュー
    Public Const conPrintKill As Integer = 1            '即印字
    Public Const conPrintPDF As Integer = 2             'ＰＤＦ

    ''' <summary>単独起動</summary>
    Public Sub Main()
        ' Visual styles must be enabled before the first form is created.
        Application.EnableVisualStyles()
        Application.Run(New mFrmBUMON_OUT)
    End Sub

End Module
