' 代替部品（スタブ）: Jet OLE DB プロバイダー（System.Data.OleDb）の代わり。
' この環境には Jet エンジンがなく、Mono の OleDb クラスは動かないため、プログラムが呼ぶクラスと
' メンバーだけをここに置き、SQLite（Mono.Data.Sqlite）へ引き渡す。
' 接続文字列の Data Source が示すファイルを読み取り専用で開く（SQLite には Jet のデータベース
' パスワードがないので、パスワードは受け取るだけで使わない）。コードの SQL はそのまま渡し、
' SQLite にないものだけを置き換える: SELECT TOP n → LIMIT n、表.列 + 表.列 の文字列連結 → ||、
' 末尾の ; を除く。CLng は同じ名前の SQLite 関数（VB の CLng）として登録する。
' ? パラメーターは追加した順に位置で結び付く（名前は見ない）。
Imports System.Data
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' データベース接続（SQLite ファイルへの接続を持つ）
    ''' </summary>
    Public Class OleDbConnection

        Private _sqlite As SqliteConnection

        ''' <summary>CLng を SQLite の関数として一度だけ登録する（登録は接続ごとに積み重なるため）</summary>
        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(JetCLng))
        End Sub

        ''' <summary>接続文字列（Provider=…;Data Source=…;Jet OLEDB:Database Password=…）</summary>
        Public Property ConnectionString As String

        ''' <summary>接続状態</summary>
        Public ReadOnly Property State As ConnectionState
            Get
                If _sqlite Is Nothing Then Return ConnectionState.Closed
                Return _sqlite.State
            End Get
        End Property

        Friend ReadOnly Property Sqlite As SqliteConnection
            Get
                If State <> ConnectionState.Open Then Throw New InvalidOperationException("The connection is not open.")
                Return _sqlite
            End Get
        End Property

        ''' <summary>
        ''' Data Source のファイルを開く。ファイルがなければ作らずに失敗する。
        ''' </summary>
        Public Sub Open()
            Dim csb As New DbConnectionStringBuilder()
            csb.ConnectionString = ConnectionString
            If Not csb.ContainsKey("Data Source") Then Throw New ArgumentException("Data Source is missing.")
            ' The file is opened read-only and must already exist, and any Jet database password
            ' is ignored, whereas a real Jet OleDbConnection opens the file for writing too and
            ' checks that password.
            _sqlite = New SqliteConnection("Data Source=" & CStr(csb("Data Source")) & ";Read Only=True;FailIfMissing=True")
            _sqlite.Open()
        End Sub

        ''' <summary>接続を閉じる</summary>
        Public Sub Close()
            If _sqlite IsNot Nothing Then
                _sqlite.Dispose()
                _sqlite = Nothing
            End If
        End Sub
    End Class

    ''' <summary>
    ''' SQL コマンド
    ''' </summary>
    Public Class OleDbCommand
        Implements IDisposable

        ''' <summary>SQL 文（Jet の書き方）</summary>
        Public Property CommandText As String
        ''' <summary>実行する接続</summary>
        Public Property Connection As OleDbConnection
        ''' <summary>? パラメーター（追加順）</summary>
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        ''' <summary>SQL を実行し、結果を読むリーダーを返す</summary>
        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(CreateSqliteCommand())
        End Function

        ''' <summary>SQLite のコマンドを作る（SQL を置き換え、パラメーターを位置順に渡す）</summary>
        Friend Function CreateSqliteCommand() As SqliteCommand
            Dim cmd As New SqliteCommand(JetSql.Translate(CommandText), Connection.Sqlite)
            For Each p As OleDbParameter In Parameters.Items
                cmd.Parameters.Add(New SqliteParameter() With {.Value = p.Value})
            Next
            Return cmd
        End Function

        ''' <summary>
        ''' This does nothing in this stub, whereas OleDbCommand.Dispose releases the command. Each
        ''' SqliteCommand is instead disposed by the reader's Close or by Fill.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>
    ''' パラメーター
    ''' </summary>
    Public Class OleDbParameter
        Public Property Value As Object
    End Class

    ''' <summary>
    ''' パラメーターの集まり（位置順）
    ''' </summary>
    Public Class OleDbParameterCollection
        Friend ReadOnly Items As New List(Of OleDbParameter)

        ''' <summary>値を持つパラメーターを末尾に加える（名前は位置の結び付けに使わない）</summary>
        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Dim p As New OleDbParameter With {.Value = value}
            Items.Add(p)
            Return p
        End Function
    End Class

    ''' <summary>
    ''' 結果を前から読むリーダー
    ''' </summary>
    Public Class OleDbDataReader
        Private ReadOnly _cmd As SqliteCommand
        Private ReadOnly _reader As SqliteDataReader

        Friend Sub New(ByVal cmd As SqliteCommand)
            _cmd = cmd
            _reader = cmd.ExecuteReader()
        End Sub

        ''' <summary>次の行へ進む</summary>
        Public Function Read() As Boolean
            Return _reader.Read()
        End Function

        ''' <summary>行があるかどうか</summary>
        Public ReadOnly Property HasRows As Boolean
            Get
                Return _reader.HasRows
            End Get
        End Property

        ''' <summary>列名で値を取る</summary>
        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return _reader(name)
            End Get
        End Property

        ''' <summary>列番号の値が NULL かどうか</summary>
        Public Function IsDBNull(ByVal ordinal As Integer) As Boolean
            Return _reader.IsDBNull(ordinal)
        End Function

        ''' <summary>列番号で文字列を取る</summary>
        Public Function GetString(ByVal ordinal As Integer) As String
            Return _reader.GetString(ordinal)
        End Function

        ''' <summary>閉じたかどうか</summary>
        Public ReadOnly Property IsClosed As Boolean
            Get
                Return _reader.IsClosed
            End Get
        End Property

        ''' <summary>リーダーを閉じる</summary>
        Public Sub Close()
            _reader.Close()
            ' Closing the reader here also disposes its command, which OleDbDataReader.Close does
            ' not do.
            _cmd.Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' SELECT の結果を DataTable に詰めるアダプター
    ''' </summary>
    Public Class OleDbDataAdapter
        Implements IDisposable

        Public Property SelectCommand As OleDbCommand
        Public Property MissingSchemaAction As MissingSchemaAction = MissingSchemaAction.Add
        Public Property MissingMappingAction As MissingMappingAction = MissingMappingAction.Passthrough

        ''' <summary>SelectCommand を実行し、行を dataTable に加える</summary>
        ''' <returns>加えた行数</returns>
        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Using cmd As SqliteCommand = SelectCommand.CreateSqliteCommand(), da As New SqliteDataAdapter(cmd)
                da.MissingSchemaAction = MissingSchemaAction
                da.MissingMappingAction = MissingMappingAction
                Return da.Fill(dataTable)
            End Using
        End Function

        ''' <summary>
        ''' This is empty in this stub, unlike OleDbDataAdapter.Dispose.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>
    ''' Jet の SQL のうち SQLite にない書き方を置き換える
    ''' </summary>
    Friend Module JetSql
        Private ReadOnly SelectTop As New Regex("^\s*SELECT\s+(DISTINCT\s+)?TOP\s+(\d+)\s+", RegexOptions.IgnoreCase)
        ''' <summary>
        ''' Any two table.column operands joined by + become ||. Numeric columns are therefore
        ''' joined as text, whereas Jet's + adds them.
        ''' </summary>
        Private ReadOnly TextJoin As New Regex("(\w+\.\w+)\s*\+\s*(\w+\.\w+)")

        Friend Function Translate(ByVal sql As String) As String
            sql = sql.Trim().TrimEnd(";"c)
            Dim m As Match = SelectTop.Match(sql)
            If m.Success Then
                sql = "SELECT " & m.Groups(1).Value & sql.Substring(m.Length) & " LIMIT " & m.Groups(2).Value
            End If
            Return TextJoin.Replace(sql, "$1 || $2")
        End Function
    End Module

    ''' <summary>
    ''' Jet の CLng（VB の CLng と同じく最も近い整数へ丸める）
    ''' </summary>
    <SqliteFunction(Name:="CLNG", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class JetCLng
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If args(0) Is Nothing OrElse IsDBNull(args(0)) Then Return DBNull.Value
            Return CLng(args(0))
        End Function
    End Class

End Namespace
