Imports Oracle.DataAccess.Client

''' <summary>
''' 部門マスタ（BUMON）の読込み。
''' </summary>
Public Class clsBumon
    ''' <summary>
    ''' Declared without New, so it stays Nothing until the caller assigns a connection; it must be
    ''' open before a query runs.
    ''' </summary>
    Public mcnnMate As OracleConnection
    Public mobjcommDB As New clsCommDB
    ''' <summary>
    ''' Replaced by a new empty table on every call of fncSQL_DataTable_EXEC, so after a failed
    ''' query it never holds the previous result.
    ''' </summary>
    Public mDBTable As DataTable

    ''' <summary>SQL の結果を mDBTable へ。SQL エラーはメッセージとログを出して False。</summary>
    Public Function fncSQL_DataTable_EXEC(ByVal strSQL As String) As Boolean
        mDBTable = New DataTable
        Try
            Dim da As New OracleDataAdapter(strSQL, mcnnMate)
            da.Fill(mDBTable)
            Return True
        Catch ex As Exception
            MsgBox("ＳＱＬエラーが発生しました。" & vbCrLf & ex.Message)
            ' The log text starts with the class and method name, separated by commas in the same
            ' way as the log's date field.
            Call mobjcommDB.psbログ出力("clsBumon,fncSQL_DataTable_EXEC," & ex.Message)
            Return False
        End Try
    End Function
End Class
