' Stand-in for the Oracle client (Oracle.DataAccess.Client): only the members this program calls.
' It hands the SQL on to PostgreSQL through Npgsql. Before running, it rewrites the Oracle-only
' parts that the program's SQL uses (NVL, SYSDATE, FROM DUAL, the (+) outer join); after Fill it
' upper-cases the column names as Oracle returns them. :NAME bind names pass through to Npgsql.
Imports System.Text.RegularExpressions
Imports Npgsql

Namespace Oracle.DataAccess.Client

    Public Class OracleConnection
        Friend ReadOnly mcnn As New NpgsqlConnection

        Public Property ConnectionString As String
            Get
                Return mcnn.ConnectionString
            End Get
            Set(value As String)
                mcnn.ConnectionString = value
            End Set
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                Return mcnn.State
            End Get
        End Property

        Public Sub Open()
            mcnn.Open()
        End Sub

        Public Sub Close()
            mcnn.Close()
        End Sub
    End Class

    Public Class OracleCommand
        Public Property CommandText As String
        Public Property Connection As OracleConnection
        Public ReadOnly Property Parameters As New OracleParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal strSQL As String, ByVal cnn As OracleConnection)
            CommandText = strSQL
            Connection = cnn
        End Sub
    End Class

    Public Class OracleParameterCollection
        Friend ReadOnly mList As New List(Of KeyValuePair(Of String, Object))

        Public Sub Add(ByVal strName As String, ByVal objValue As Object)
            mList.Add(New KeyValuePair(Of String, Object)(strName, objValue))
        End Sub
    End Class

    Public Class OracleDataAdapter
        Private ReadOnly mcmd As OracleCommand

        Public Sub New(ByVal cmd As OracleCommand)
            mcmd = cmd
        End Sub

        Public Sub New(ByVal strSQL As String, ByVal cnn As OracleConnection)
            Me.New(New OracleCommand(strSQL, cnn))
        End Sub

        Public Function Fill(ByVal dt As DataTable) As Integer
            Using cmd As New NpgsqlCommand(Translate(mcmd.CommandText), mcmd.Connection.mcnn)
                For Each p In mcmd.Parameters.mList
                    cmd.Parameters.AddWithValue(p.Key, p.Value)
                Next
                Using da As New NpgsqlDataAdapter(cmd)
                    Fill = da.Fill(dt)
                End Using
            End Using
            For Each col As DataColumn In dt.Columns
                col.ColumnName = col.ColumnName.ToUpperInvariant()
            Next
        End Function

        ''' <summary>Rewrites the Oracle-only parts of the program's SQL for PostgreSQL.</summary>
        Friend Shared Function Translate(ByVal strSQL As String) As String
            Const OuterJoin As String = "\s+AND\s+(\w+\.\w+\s*=\s*\w+\.\w+)\s*\(\+\)"
            strSQL = Regex.Replace(strSQL, "\bNVL\s*\(", "COALESCE(", RegexOptions.IgnoreCase)
            strSQL = Regex.Replace(strSQL, "\bSYSDATE\b", "LOCALTIMESTAMP", RegexOptions.IgnoreCase)
            strSQL = Regex.Replace(strSQL, "\s+FROM\s+DUAL\s*$", "", RegexOptions.IgnoreCase)
            ' FROM T1 A , T2 B ... AND A.x = B.y(+)  →  FROM T1 A LEFT JOIN T2 B ON A.x = B.y ...
            Dim conds = Regex.Matches(strSQL, OuterJoin).Cast(Of Match).Select(Function(m) m.Groups(1).Value).ToArray()
            If conds.Length > 0 Then
                strSQL = Regex.Replace(strSQL, OuterJoin, "")
                strSQL = Regex.Replace(strSQL, "\bFROM\s+(\w+\s+\w+)\s*,\s*(\w+\s+\w+)",
                                       "FROM $1 LEFT JOIN $2 ON " & String.Join(" AND ", conds).Replace("$", "$$"),
                                       RegexOptions.IgnoreCase)
            End If
            Return strSQL
        End Function
    End Class

End Namespace
