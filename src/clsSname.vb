Imports Oracle.DataAccess.Client

''' <summary>
''' その他名称マスタ（SNAME：KAISYA, MAIN, SUB → VALUE1）の読込み。
''' </summary>
Public Class clsSname
    Public Structure udtSNAME
        Public mintKAISYA As Integer
        Public mintMAIN As Integer
        Public mlngSUB As Long
        Public mdecVALUE1 As Decimal
    End Structure

    Public mcnnMate As OracleConnection
    Public mobjcommDB As New clsCommDB
    ''' <summary>
    ''' Element 0 serves both as the key (KAISYA, MAIN, SUB) set by the caller and as the slot that
    ''' receives VALUE1.
    ''' </summary>
    Public mudtSNAME(0) As udtSNAME

    Public Sub subその他名_Clear_All()
        ' ReDim without Preserve resets element 0 to all zeros, which clears both the keys and
        ' VALUE1.
        ReDim mudtSNAME(0)
    End Sub

    ''' <summary>mudtSNAME(0) のキーで１行読み、VALUE1 をセット。行がないときは False。</summary>
    Public Function fncその他名_get() As Boolean
        ' NVL turns a NULL VALUE1 into 0, so any row that is found yields a number.
        Dim cmd As New OracleCommand("SELECT NVL(VALUE1,0) AS VALUE1 FROM SNAME WHERE KAISYA = :KAISYA AND MAIN = :MAIN AND SUB = :SUB", mcnnMate)
        cmd.Parameters.Add("KAISYA", mudtSNAME(0).mintKAISYA)
        cmd.Parameters.Add("MAIN", mudtSNAME(0).mintMAIN)
        cmd.Parameters.Add("SUB", mudtSNAME(0).mlngSUB)
        Dim dt As New DataTable
        Dim da As New OracleDataAdapter(cmd)
        da.Fill(dt)
        ' When no row matches, the function returns False and leaves mdecVALUE1 unchanged.
        If dt.Rows.Count = 0 Then Return False
        mudtSNAME(0).mdecVALUE1 = CDec(dt.Rows(0)("VALUE1"))
        Return True
    End Function
End Class
