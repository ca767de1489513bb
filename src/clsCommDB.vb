Imports System.Xml.Serialization
Imports Oracle.DataAccess.Client

''' <summary>
''' 共通ＤＢクラス：初期設定の読み書き、ＤＢ接続、ＤＢ日付、ログ出力、ＣＳＶ・ＰＤＦ書出しの共通処理。
''' </summary>
Public Class clsCommDB
    ''' <summary>
    ''' Always combined with mstrPATH, so mstrPATH must be set before pfc共通開始 or psb共通終了 runs.
    ''' </summary>
    Public Const conXmlFile As String = "Setting.xml"      '初期設定ファイル（実行フォルダ）

    Public mstrPATH As String                               '実行フォルダ
    Public Xml初期設定 As New clsXml初期設定
    Public mcnnMate As New OracleConnection
    Public mstrLOG_Path As String
    Public mstrMs_Log As String
    Public mintSYSDATE As Integer                           'yyyymmdd
    ''' <summary>
    ''' Packed as an integer, so the leading zero is lost: 09:30:15 becomes 93015.
    ''' </summary>
    Public mintSYSDATE_Time As Integer                      'hhmmss

    ' ＣＳＶ・ＰＤＦ書出し（ファイル選択ダイアログ）
    Public mstrCSV_Write_Title As String
    Public mstrCSV_Write_Path As String
    Public mstrCSV_Write_Name As String
    Public mstrCSV_Write_Filter As String
    ''' <summary>
    ''' This is compared case-insensitively with Path.GetExtension of the chosen file, which
    ''' includes the dot, so the value must carry the dot too, e.g. ".csv".
    ''' </summary>
    Public mstrCSV_Write_Filter_Chk As String               '拡張子がないとき付加する
    Public mstrCSV_Write_File_Name As String
    ''' <summary>
    ''' Holds one of the conCSV_Write_* values from modGlobal and is set on every return path of
    ''' pfcCSV_Write_Main.
    ''' </summary>
    Public mintCSV_Write_Status As Integer

    ''' <summary>
    ''' Built once and shared, because an XmlSerializer is costly to construct; loading and saving
    ''' use the same instance.
    ''' </summary>
    Private Shared ReadOnly mSerializer As New XmlSerializer(GetType(clsXml初期設定))   '全インスタンス共通

    ''' <summary>初期設定を読み込む。ファイルがない・読めないときは False。</summary>
    Public Function pfc共通開始(ByVal frm As Form) As Boolean
        ' Any failure here, such as a missing file or bad XML, returns False before the log fields
        ' below are set, so mstrLOG_Path stays unset.
        Try
            Using sr As New IO.StreamReader(IO.Path.Combine(mstrPATH, conXmlFile))
                Xml初期設定 = CType(mSerializer.Deserialize(sr), clsXml初期設定)
            End Using
        Catch ex As Exception
            Return False
        End Try
        ' If XmlLOG_PATH is already absolute, Path.Combine returns it unchanged and ignores the
        ' run folder.
        mstrLOG_Path = IO.Path.Combine(mstrPATH, Xml初期設定.XmlLOG_PATH)
        mstrMs_Log = Xml初期設定.XmlLOG
        Return True
    End Function

    ''' <summary>初期設定をファイルへ書き戻す。</summary>
    Public Sub psb共通終了()
        ' Overwrites the whole file with the current Xml初期設定, including any values changed during
        ' the run.
        Using sw As New IO.StreamWriter(IO.Path.Combine(mstrPATH, conXmlFile))
            mSerializer.Serialize(sw, Xml初期設定)
        End Using
    End Sub

    ''' <summary>初期設定の接続文字列でＤＢを開く。接続できないときは False。</summary>
    Public Function pfcDBOpen() As Boolean
        Try
            ' The connection string comes from the loaded settings, so pfc共通開始 must succeed first.
            mcnnMate.ConnectionString = Xml初期設定.Xmlオラクル
            mcnnMate.Open()
            Return True
        Catch ex As Exception
            Call psbログ出力("pfcDBOpen," & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>ＤＢの日付・時刻を mintSYSDATE・mintSYSDATE_Time にセット。</summary>
    Public Function pfcGetSysdate() As Boolean
        Dim dt As New DataTable
        ' TO_CHAR gives fixed-width digit strings, so CInt can pack them: '093015' becomes 93015.
        Dim da As New OracleDataAdapter("SELECT TO_CHAR(SYSDATE,'YYYYMMDD') AS YMD, TO_CHAR(SYSDATE,'HH24MISS') AS HMS FROM DUAL", mcnnMate)
        da.Fill(dt)
        ' Reads row 0 of the single-row result; any failure here propagates to the caller as an
        ' exception, so when the function returns, the result is True.
        mintSYSDATE = CInt(dt.Rows(0)("YMD"))
        mintSYSDATE_Time = CInt(dt.Rows(0)("HMS"))
        Return True
    End Function

    ''' <summary>ログファイルに日時付きの１行を追加。</summary>
    Public Sub psbログ出力(ByVal strMsg As String)
        ' Runs on every call; CreateDirectory does nothing when the folder already exists.
        IO.Directory.CreateDirectory(mstrLOG_Path)
        ' The timestamp comes from the local clock, not the database date, and the line is written
        ' in Shift_JIS, like the export files.
        IO.File.AppendAllText(IO.Path.Combine(mstrLOG_Path, mstrMs_Log),
                              Format(Now, "yyyy/MM/dd HH:mm:ss") & "," & strMsg & vbCrLf,
                              Text.Encoding.GetEncoding("shift_jis"))
    End Sub

    ''' <summary>
    ''' 書出しファイルを選ぶ（ＣＳＶ・ＰＤＦ共通）。結果は mintCSV_Write_Status と
    ''' mstrCSV_Write_File_Name、選んだフォルダは mstrCSV_Write_Path へ。
    ''' </summary>
    Public Function pfcCSV_Write_Main() As Boolean
        ' Cleared first, so a cancelled or failed choice never leaves an earlier file name for
        ' pfcCSV_Write_Item to write into.
        mstrCSV_Write_File_Name = ""
        Try
            Using dlg As New SaveFileDialog
                dlg.Title = mstrCSV_Write_Title
                ' mstrCSV_Write_Path can be relative to the run folder or absolute; after a
                ' successful choice it is replaced by the absolute folder that was picked.
                dlg.InitialDirectory = IO.Path.Combine(mstrPATH, mstrCSV_Write_Path)
                IO.Directory.CreateDirectory(dlg.InitialDirectory)          '設定のフォルダがまだ無いとき
                dlg.FileName = mstrCSV_Write_Name
                dlg.Filter = mstrCSV_Write_Filter
                ' The dialog itself adds no extension; the check below appends
                ' mstrCSV_Write_Filter_Chk only when the user typed none.
                dlg.AddExtension = False
                If dlg.ShowDialog() <> DialogResult.OK Then
                    mintCSV_Write_Status = conCSV_Write_Cancel
                    Return False
                End If
                Dim strFile As String = dlg.FileName
                Dim strExt As String = IO.Path.GetExtension(strFile)
                ' With ".csv": 'bumon' becomes 'bumon.csv', 'bumon.CSV' is accepted, and
                ' 'bumon.txt' is rejected with conCSV_Write_No_CSV.
                If strExt = "" Then
                    strFile = strFile & mstrCSV_Write_Filter_Chk
                ElseIf String.Compare(strExt, mstrCSV_Write_Filter_Chk, True) <> 0 Then
                    mintCSV_Write_Status = conCSV_Write_No_CSV
                    Return False
                End If
                mstrCSV_Write_File_Name = strFile
                ' Storing the folder makes the next dialog open where the user last saved.
                mstrCSV_Write_Path = IO.Path.GetDirectoryName(strFile)
                mintCSV_Write_Status = conCSV_Write_OK
                Return True
            End Using
        Catch ex As Exception
            Call psbログ出力("pfcCSV_Write_Main," & ex.Message)
            mintCSV_Write_Status = conCSV_Write_Err
            Return False
        End Try
    End Function

    ''' <summary>テキストを１行（CRLF）Shift_JIS で書く。blnAppend が False なら上書き。</summary>
    Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strText As String) As Boolean
        Try
            ' With blnAppend False the file is truncated, so the first line of an export must pass
            ' False and every later line True, or each call erases the line before it.
            Using sw As New IO.StreamWriter(mstrCSV_Write_File_Name, blnAppend, Text.Encoding.GetEncoding("shift_jis"))
                sw.Write(strText & vbCrLf)
            End Using
            Return True
        Catch ex As Exception
            Call psbログ出力(strPGMID & ",pfcCSV_Write_Item," & ex.Message)
            Return False
        End Try
    End Function

End Class
