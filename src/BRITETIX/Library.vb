Option Strict Off
Option Explicit On

Imports System.Math
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography

Imports System.Data.OleDb

Module Library
	'出力する１行の半角文字数
	Private Const MSG_CHAR_CNT As Integer = 60

    '暗号化キー
    Private Const strCryptKey As String = "CRYPT_KEY_PLACEHOLDER"

    ''' <summary>
    ''' データベースに接続
    ''' </summary>
    ''' <remarks>共通データベース接続関数</remarks>
    Public Sub ConnectDataBase()
        ' Creates the connection object only when none exists yet, so every query in this module
        ' shares the same SharedValues.Connection instance.
        If SharedValues.Connection Is Nothing Then SharedValues.Connection = New OleDbConnection
        ' Path and file name are joined with no separator added, so DataFilePath must already end
        ' with one, and the password is placed inside single quotes. ADO.NET refuses to change
        ' ConnectionString while the connection is open, so calling this a second time needs
        ' CloseDBConnection first.
        SharedValues.Connection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + SharedValues.DataFilePath + SharedValues.MDBFileName + ";Jet OLEDB:Database Password='" + SharedValues.MDBPassword + "';"
        ' Nothing is caught here, so an Open failure, such as a missing file or a wrong password,
        ' goes straight to the caller and leaves the connection closed.
        SharedValues.Connection.Open()
    End Sub

    ''' <summary>
    ''' データベースとの接続を閉じる
    ''' </summary>
    Public Sub CloseDBConnection()
        ' Returns quietly when ConnectDataBase has never run, so shutdown code can call this
        ' without checking first.
        If SharedValues.Connection Is Nothing Then
            Exit Sub
        End If
        ' State is a flags value, so the Open bit is masked out rather than compared whole. The
        ' object itself is kept, and ConnectDataBase reopens it later.
        If (SharedValues.Connection.State And ConnectionState.Open) = ConnectionState.Open Then
            SharedValues.Connection.Close()
        End If
    End Sub

    ''' <summary>
    ''' メッセージマスタから全レコードを取得し、キャッシュする
    ''' </summary>
    ''' <returns>True:キャッシュ成功、False:キャッシュ失敗</returns>
    Public Function GetM_MESSAGE_Cash() As Boolean
        ' Reads the whole message table once so that MsgBox and StatusMessage can look messages up
        ' in memory. It must run after ConnectDataBase and before those two are used.
        Dim da As New OleDbDataAdapter      'DataAdapter
        Dim dt As New DataTable             'DataTable
        Dim strSQL As String

        strSQL = ""
        strSQL = strSQL & " SELECT"
        strSQL = strSQL & " m1.メッセージコード" '1.メッセージコード
        strSQL = strSQL & ",m1.メッセージ内容" '2.メッセージ内容
        strSQL = strSQL & ",m1.ボタン" '3.ボタン
        strSQL = strSQL & ",m1.アイコン" '4.アイコン
        strSQL = strSQL & ",m1.初期ボタン" '5.初期ボタン

        strSQL = strSQL & " FROM"
        strSQL = strSQL & " M_メッセージ管理 m1"

        da.SelectCommand = New OleDbCommand
        da.SelectCommand.Connection = SharedValues.Connection
        da.SelectCommand.CommandText = strSQL

        ' dt starts with no columns. Add lets Fill create them from the result set, and
        ' Passthrough keeps the database column names, which the later lookups by Japanese column
        ' name rely on.
        da.MissingSchemaAction = MissingSchemaAction.Add
        da.MissingMappingAction = MissingMappingAction.Passthrough

        ' Fill opens SharedValues.Connection itself when it is closed and closes it again
        ' afterwards, and it leaves an open connection open.
        da.Fill(dt)

        If dt.Rows.Count = 0 Then
            da.Dispose()
            dt.Dispose()
            ' An empty result clears the earlier cache in place instead of replacing it, so MsgBox
            ' then drops to its fallback. When nothing was ever cached, the field stays Nothing.
            If SharedValues.M_MESSAGE IsNot Nothing Then SharedValues.M_MESSAGE.Clear()
            Return False
        Else
            ' A copy is cached because dt is disposed just below. The copy keeps the same columns
            ' and rows and does not depend on the adapter.
            SharedValues.M_MESSAGE = dt.Copy
        End If

        da.Dispose()
        dt.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' システム情報マスタから全レコードを取得し、キャッシュする
    ''' </summary>
    ''' <returns>True:キャッシュ成功、False:キャッシュ失敗</returns>
    Public Function GetM_SYSTEM_Cash() As Boolean
        ' Follows the same pattern as the message cache, for the key/value table that GetM_SYSTEM
        ' reads. Call it after ConnectDataBase and before any GetM_SYSTEM lookup.
        Dim da As New OleDbDataAdapter      'DataAdapter
        Dim dt As New DataTable             'DataTable
        Dim strSQL As String

        strSQL = ""
        strSQL = strSQL & " SELECT"
        strSQL = strSQL & " m1.システム情報キー" '1.システム情報キー
        strSQL = strSQL & ",m1.システム情報内容" '2.システム情報内容

        strSQL = strSQL & " FROM"
        strSQL = strSQL & " T_システム情報 m1"

        da.SelectCommand = New OleDbCommand
        da.SelectCommand.Connection = SharedValues.Connection
        da.SelectCommand.CommandText = strSQL

        da.MissingSchemaAction = MissingSchemaAction.Add
        da.MissingMappingAction = MissingMappingAction.Passthrough

        da.Fill(dt)

        If dt.Rows.Count = 0 Then
            da.Dispose()
            dt.Dispose()
            ' An empty table empties the old cache. After that, GetM_SYSTEM returns an empty
            ' string for every key.
            If SharedValues.M_SYSTEM IsNot Nothing Then SharedValues.M_SYSTEM.Clear()
            Return False
        Else
            SharedValues.M_SYSTEM = dt.Copy
        End If

        da.Dispose()
        dt.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' システムマスタから情報をキャッシュ検索し取得する
    ''' </summary>
    ''' <returns>取得したレコード</returns>
    Public Function GetM_SYSTEM(ByVal key As String) As String
        Dim m_Sys_View As DataView    'DataView
        Dim strSort As String

        Dim strWhere As String

        strSort = ""
        strWhere = ""
        ' The key goes through the DataConverter helper in exact-match mode, and the result
        ' becomes the right-hand side of the equality filter.
        strWhere = "システム情報キー=" & DataConverter.ConvSingleQuort(key, DataConverter.LikeModeList.CompleteAgreement)

        ' Filters the copy cached by GetM_SYSTEM_Cash without querying the database, so changes to
        ' the table show up only after the cache is rebuilt.
        m_Sys_View = New DataView(SharedValues.M_SYSTEM, strWhere, strSort, DataViewRowState.CurrentRows)

        ' When a key appears twice, only the first matching row is used. A missing key and a
        ' DBNull value both return an empty string, so callers cannot tell them apart.
        If m_Sys_View IsNot Nothing AndAlso m_Sys_View.Count <> 0 Then
            If IsDBNull(m_Sys_View.Item(0)("システム情報内容")) = True Then
                Return String.Empty
            Else
                Return CType(m_Sys_View.Item(0)("システム情報内容"), String)
            End If
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' 項目初期値マスタから該当機構のレコードを取得する
    ''' </summary>
    ''' <param name="Kbn">機構区分</param>
    Public Function GetM_DEFAULTVALUE(ByVal Kbn As Integer) As DataTable
        ' Returns the 項目番号 and デフォルト値 rows of one 機構区分, sorted by item number. It returns Nothing,
        ' not an empty table, when the category has no rows, so callers must test for Nothing.
        Dim da As New OleDbDataAdapter      'DataAdapter
        Dim dt As New DataTable             'DataTable
        Dim strSQL As String
        Dim ret As DataTable

        strSQL = ""
        strSQL = strSQL & " SELECT"
        strSQL = strSQL & " m1.項目番号" '1.項目番号
        strSQL = strSQL & ",m1.デフォルト値" '2.デフォルト値

        strSQL = strSQL & " FROM"
        strSQL = strSQL & " M_項目初期値 m1"

        '該当機構
        strSQL = strSQL & " WHERE m1.機構区分 = " & Kbn.ToString

        strSQL = strSQL & " ORDER BY m1.項目番号"

        da.SelectCommand = New OleDbCommand
        da.SelectCommand.Connection = SharedValues.Connection
        da.SelectCommand.CommandText = strSQL

        da.MissingSchemaAction = MissingSchemaAction.Add
        da.MissingMappingAction = MissingMappingAction.Passthrough

        da.Fill(dt)

        ' An empty result disposes both objects and returns Nothing, matching the convention of
        ' the other list queries here.
        If dt.Rows.Count = 0 Then
            da.Dispose()
            dt.Dispose()

            ret = Nothing
        Else
            da.Dispose()

            ret = dt.Copy
        End If

        Return ret

    End Function

    ''' <summary>
    ''' コンボ情報マスタから登録上該当する項目値と内容を取得する
    ''' </summary>
    ''' <param name="comboNm">該当コンボ</param>
    Public Function GetM_COMBO(ByVal comboNm As String) As DataTable
        ' Returns the value and text pairs of one named combo list, ordered by 表示順 even though
        ' that column is not selected, or Nothing when the name has no rows.
        Dim da As New OleDbDataAdapter      'DataAdapter
        Dim dt As New DataTable             'DataTable
        Dim strSQL As String
        Dim ret As DataTable

        strSQL = ""
        strSQL = strSQL & " SELECT"
        strSQL = strSQL & " m1.項目値" '1.項目値
        strSQL = strSQL & ",m1.内容" '2.内容

        strSQL = strSQL & " FROM"
        strSQL = strSQL & " M_コンボ情報 m1"

        '該当コンボ
        strSQL = strSQL & " WHERE m1.コンボ名 = " & DataConverter.ConvSingleQuort(comboNm, DataConverter.LikeModeList.CompleteAgreement)

        strSQL = strSQL & " ORDER BY m1.表示順"

        da.SelectCommand = New OleDbCommand
        da.SelectCommand.Connection = SharedValues.Connection
        da.SelectCommand.CommandText = strSQL

        da.MissingSchemaAction = MissingSchemaAction.Add
        da.MissingMappingAction = MissingMappingAction.Passthrough

        da.Fill(dt)

        If dt.Rows.Count = 0 Then
            da.Dispose()
            dt.Dispose()

            ret = Nothing
        Else
            da.Dispose()

            ret = dt.Copy
        End If

        Return ret

    End Function

    ''' <summary>
    ''' 定数マスタから登録上該当する項目値と内容を取得する
    ''' </summary>
    ''' <param name="constCD">定数コード</param>
    Public Function GetM_CONST(ByVal constCD As String) As DataRow
        ' Looks up one constant by its code and returns its row, which has the single column 定数.
        ' When the code matches several rows, only the first one read is returned; when none
        ' match, the result is Nothing.
        Dim da As New OleDbDataAdapter      'DataAdapter
        Dim dt As New DataTable             'DataTable
        Dim strSQL As String

        Dim retRow As DataRow

        strSQL = ""
        strSQL = strSQL & " SELECT"
        strSQL = strSQL & " m1.定数" '1.定数

        strSQL = strSQL & " FROM"
        strSQL = strSQL & " M_定数 m1"

        strSQL = strSQL & " WHERE m1.定数コード = " & DataConverter.ConvSingleQuort(constCD, DataConverter.LikeModeList.CompleteAgreement)

        da.SelectCommand = New OleDbCommand
        da.SelectCommand.Connection = SharedValues.Connection
        da.SelectCommand.CommandText = strSQL

        da.MissingSchemaAction = MissingSchemaAction.Add
        da.MissingMappingAction = MissingMappingAction.Passthrough

        da.Fill(dt)

        If dt.Rows.Count = 0 Then
            da.Dispose()
            dt.Dispose()
            Return Nothing
        Else
            ' The row comes from a copy of the table, so it stays usable after dt is disposed, and
            ' its Table property still reaches that copy.
            retRow = dt.Copy.Rows(0)
        End If

        da.Dispose()
        dt.Dispose()

        Return retRow

    End Function

    ''' <summary>
    ''' バージョン情報マスタから登録上該当する項目値と内容を取得する
    ''' </summary>
    Public Function GetA_VERSION() As DataRow
        ' Returns the newest version row. Rows are sorted by 作成日 descending and the first is kept,
        ' so with dates D1 earlier than D2 the D2 row is returned. Nothing means the table is
        ' empty.
        Dim da As New OleDbDataAdapter      'DataAdapter
        Dim dt As New DataTable             'DataTable
        Dim strSQL As String

        Dim retRow As DataRow

        strSQL = ""
        strSQL = strSQL & " SELECT"
        strSQL = strSQL & " m1.バージョン" '1.バージョン
        strSQL = strSQL & ",m1.作成日" '2.作成日

        strSQL = strSQL & " FROM"
        strSQL = strSQL & " A_バージョン m1"

        strSQL = strSQL & " ORDER BY m1.作成日 DESC"

        da.SelectCommand = New OleDbCommand
        da.SelectCommand.Connection = SharedValues.Connection
        da.SelectCommand.CommandText = strSQL

        da.MissingSchemaAction = MissingSchemaAction.Add
        da.MissingMappingAction = MissingMappingAction.Passthrough

        da.Fill(dt)

        If dt.Rows.Count = 0 Then
            da.Dispose()
            dt.Dispose()
            Return Nothing
        Else
            retRow = dt.Copy.Rows(0)
        End If

        da.Dispose()
        dt.Dispose()

        Return retRow

    End Function

    ''' <summary>
    ''' ブランド情報マスタからブランドを取得する
    ''' </summary>
    Public Function GetM_BRAND() As DataTable
        ' Returns every brand code and name in 表示順 order, or Nothing when the table is empty.
        Dim da As New OleDbDataAdapter      'DataAdapter
        Dim dt As New DataTable             'DataTable
        Dim strSQL As String
        Dim ret As DataTable

        strSQL = ""
        strSQL = strSQL & " SELECT"
        strSQL = strSQL & " m1.ブランド" '1.ブランド
        strSQL = strSQL & ",m1.ブランド名" '2.ブランド名
        strSQL = strSQL & " FROM"
        strSQL = strSQL & " M_ブランド m1"

        strSQL = strSQL & " ORDER BY m1.表示順"

        da.SelectCommand = New OleDbCommand
        da.SelectCommand.Connection = SharedValues.Connection
        da.SelectCommand.CommandText = strSQL

        da.MissingSchemaAction = MissingSchemaAction.Add
        da.MissingMappingAction = MissingMappingAction.Passthrough

        da.Fill(dt)

        If dt.Rows.Count = 0 Then
            da.Dispose()
            dt.Dispose()

            ret = Nothing
        Else
            da.Dispose()

            ret = dt.Copy
        End If

        Return ret

    End Function

    ''' <summary>
    ''' シリーズマスタから詳細情報を取得する
    ''' </summary>
    Public Function GetM_SERIES(ByVal asSeries As String) As DataRow
        ' Fetches the detail columns of one series code, including 概要イメージ and ケーブル有無, as a single
        ' row, or Nothing when the code is unknown.
        Dim strSQL As String = String.Empty
        Dim da As New OleDbDataAdapter
        Dim dt As New DataTable
        Dim dr As DataRow

        Try

            Dim ret As DataRow = Nothing
            strSQL = "Select "
            strSQL += "      シリーズ,"
            strSQL += "      シリーズ名,"
            strSQL += "      アルファフラグ,"
            strSQL += "      概要,"
            strSQL += "      概要イメージ,"
            strSQL += "      ケーブル有無"

            strSQL += " From "
            strSQL += "      M_シリーズ "

            strSQL += "Where シリーズ = " & DataConverter.ConvSingleQuort(asSeries, DataConverter.LikeModeList.CompleteAgreement)

            da.SelectCommand = New OleDbCommand
            da.SelectCommand.Connection = SharedValues.Connection
            da.SelectCommand.CommandText = strSQL

            da.MissingSchemaAction = MissingSchemaAction.Add
            da.MissingMappingAction = MissingMappingAction.Passthrough

            da.Fill(dt)

            If dt.Rows.Count = 0 Then
                da.Dispose()
                dt.Dispose()

                Return Nothing
            Else
                dr = dt.Copy.Rows(0)

                da.Dispose()
                dt.Dispose()

                ret = dr
            End If

            Return ret

        Catch ex As Exception
            ' Any failure, whether in SQL, the connection or the fill, is logged under this
            ' method's name, which reflection reports as GetM_SERIES, and then raised again for
            ' the caller.
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' シリーズコンボ用データの取得
    ''' </summary>
    Public Function GetCombo_Series(ByVal asBrand As String, ByVal asVolt As String, ByVal asDriverType As String) As DataTable
        ' Builds the series choices for a brand and voltage, optionally narrowed by driver type,
        ' with an extra all-entry placed first.
        Dim strSQL As String = String.Empty
        Dim da As New OleDbDataAdapter
        Dim dt As New DataTable

        Try
            Dim ret As DataTable = Nothing

            '全てシリーズ
            strSQL = "Select Distinct "
            ' The first SELECT produces the all-entry, with CDefCom.p_strAll as both code and name
            ' and 表示順 -1. DISTINCT collapses the constant row repeated for each M_シリーズ record into
            ' one, so the entry appears only while M_シリーズ has at least one row.
            strSQL &= "       '" & CDefCom.p_strAll & "' As シリーズ,"
            strSQL &= "      '" & CDefCom.p_strAll & "' As シリーズ名, "
            strSQL &= "      -1 As 表示順 "
            strSQL &= " From M_シリーズ "

            ' UNION needs both branches to yield the same three columns, and it removes rows
            ' duplicated between them.
            strSQL &= "Union "

            strSQL &= "Select Distinct "
            strSQL &= "       M_モーター選定コンボ.シリーズ As シリーズ, "
            strSQL &= "       M_シリーズ.シリーズ名   As シリーズ名, "
            strSQL &= "       M_シリーズ.表示順 As 表示順 "
            strSQL &= " From M_モーター選定コンボ, "
            strSQL &= "      M_シリーズ "

            ' Each combo function reads its own コンボID: 1 for voltage, 2 for driver type, 3 for
            ' series, 4 for gear and 5 for brake, and the cable-length list reuses 5.
            strSQL &= "Where M_モーター選定コンボ.コンボID = 3"
            ' Single quotes in the values are doubled so they stay inside the SQL string literal;
            ' for example a'b becomes 'a''b'.
            strSQL &= "  And M_モーター選定コンボ.ブランド = '" & Replace(asBrand, "'", "''") & "'"
            strSQL &= "  And M_モーター選定コンボ.電圧 = '" & Replace(asVolt, "'", "''") & "'"
            ' When the driver type equals the all marker, the condition is left out, so series of
            ' every driver type for that brand and voltage are listed. Equals is called on the
            ' argument, so it must not be Nothing.
            If Not asDriverType.Equals(CDefCom.p_strAll) Then
                strSQL &= "  And M_モーター選定コンボ.ドライバタイプ = '" & Replace(asDriverType, "'", "''") & "'"
            End If
            strSQL &= "  And M_モーター選定コンボ.シリーズ = M_シリーズ.シリーズ "
            ' Order By sorts the whole UNION result, and the -1 keeps the all-entry on top.
            strSQL &= "Order By 表示順"

            da.SelectCommand = New OleDbCommand
            da.SelectCommand.Connection = SharedValues.Connection
            da.SelectCommand.CommandText = strSQL

            da.MissingSchemaAction = MissingSchemaAction.Add
            da.MissingMappingAction = MissingMappingAction.Passthrough

            da.Fill(dt)

            If dt.Rows.Count = 0 Then
                da.Dispose()
                dt.Dispose()

                Return Nothing
            Else
                da.Dispose()

                ret = dt.Copy
            End If

            Return ret

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' 電圧コンボ用データの取得
    ''' </summary>
    Public Function GetCombo_Voltage(ByVal asBrand As String) As DataTable
        ' Lists the voltages available for one brand, with names and order taken from M_電圧. There
        ' is no all-entry, and the result is Nothing when the brand has none.
        Dim strSQL As String = String.Empty
        Dim da As New OleDbDataAdapter
        Dim dt As New DataTable

        Try
            Dim ret As DataTable = Nothing

            strSQL = "Select Distinct "
            strSQL &= "       M_モーター選定コンボ.電圧 As 電圧, "
            strSQL &= "       M_電圧.電圧名             As 電圧名, "
            strSQL &= "       M_電圧.表示順             As 表示順 "
            strSQL &= " From M_モーター選定コンボ, "
            strSQL &= "      M_電圧 "
            strSQL &= "Where M_モーター選定コンボ.コンボID = 1"
            strSQL &= "  And M_モーター選定コンボ.ブランド = '" & Replace(asBrand, "'", "''") & "'"
            strSQL &= "  And M_モーター選定コンボ.電圧 = M_電圧.電圧"
            strSQL &= " Order By 表示順"

            da.SelectCommand = New OleDbCommand
            da.SelectCommand.Connection = SharedValues.Connection
            da.SelectCommand.CommandText = strSQL

            da.MissingSchemaAction = MissingSchemaAction.Add
            da.MissingMappingAction = MissingMappingAction.Passthrough

            da.Fill(dt)

            If dt.Rows.Count = 0 Then
                da.Dispose()
                dt.Dispose()

                Return Nothing
            Else
                da.Dispose()

                ret = dt.Copy
            End If

            Return ret

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' ギヤコンボ用データの取得
    ''' </summary>
    Public Function GetCombo_Gear(ByVal asBrand As String, ByVal asVolt As String, ByVal asDriverType As String, ByVal asSeries As String) As DataTable
        ' Works like GetCombo_Series but for gears: an all-entry with 表示順 -1 built from M_ギヤ,
        ' unioned with the コンボID 4 gears for the brand and voltage.
        Dim strSQL As String = String.Empty
        Dim da As New OleDbDataAdapter
        Dim dt As New DataTable

        Try
            Dim ret As DataTable = Nothing

            strSQL = "Select Distinct "
            strSQL &= "       '" & CDefCom.p_strAll & "' As ギヤ,"
            strSQL &= "      '" & CDefCom.p_strAll & "' As ギヤ名, "
            strSQL &= "      -1                          As 表示順 "
            strSQL &= " From M_ギヤ "

            strSQL &= "Union "

            strSQL &= "Select Distinct "
            strSQL &= "       M_モーター選定コンボ.ギヤ As ギヤ, "
            strSQL &= "       M_ギヤ.ギヤ名             As ギヤ名, "
            strSQL &= "       M_ギヤ.表示順             As 表示順 "
            strSQL &= " From M_モーター選定コンボ, "
            strSQL &= "      M_ギヤ "
            strSQL &= "Where M_モーター選定コンボ.コンボID = 4"
            strSQL &= "  And M_モーター選定コンボ.ブランド = '" & Replace(asBrand, "'", "''") & "'"
            strSQL &= "  And M_モーター選定コンボ.電圧 = '" & Replace(asVolt, "'", "''") & "' "
            ' The series condition is added only for a specific series. Passing the all marker
            ' lists gears across every series of the brand and voltage.
            If Not asSeries.Equals(CDefCom.p_strAll) Then
                strSQL &= "  And M_モーター選定コンボ.シリーズ = '" & Replace(asSeries, "'", "''") & "'"
            End If
            strSQL &= "  And M_モーター選定コンボ.ギヤ = M_ギヤ.ギヤ "
            strSQL &= "Order By 表示順"

            da.SelectCommand = New OleDbCommand
            da.SelectCommand.Connection = SharedValues.Connection
            da.SelectCommand.CommandText = strSQL

            da.MissingSchemaAction = MissingSchemaAction.Add
            da.MissingMappingAction = MissingMappingAction.Passthrough

            da.Fill(dt)

            If dt.Rows.Count = 0 Then
                da.Dispose()
                dt.Dispose()

                Return Nothing
            Else
                da.Dispose()

                ret = dt.Copy
            End If

            Return ret

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' 電磁ブレーキコンボ用データの取得
    ''' </summary>
    Public Function GetCombo_ElectromagneticB(ByVal asBrand As String, ByVal asVolt As String, ByVal asDriverType As String, ByVal asSeries As String, ByVal asGiya As String) As DataTable
        ' Lists brake options for a brand and voltage from the コンボID 5 rows. The series condition
        ' and the gear condition are each left out when that argument is the all marker. Unlike
        ' the series and gear lists, there is no all-entry.
        Dim strSQL As String = String.Empty
        Dim da As New OleDbDataAdapter
        Dim dt As New DataTable

        Try
            Dim ret As DataTable = Nothing

            strSQL = "Select Distinct "
            strSQL &= "       M_モーター選定コンボ.電磁ブレーキ As 電磁ブレーキ, "
            strSQL &= "       M_電磁ブレーキ.有無               As 有無, "
            strSQL &= "       M_電磁ブレーキ.表示順             As 表示順 "
            strSQL &= " From M_モーター選定コンボ, "
            strSQL &= "      M_電磁ブレーキ "
            strSQL &= "Where M_モーター選定コンボ.コンボID = 5"
            strSQL &= "  And M_モーター選定コンボ.ブランド = '" & Replace(asBrand, "'", "''") & "'"
            strSQL &= "  And M_モーター選定コンボ.電圧 = '" & Replace(asVolt, "'", "''") & "'"
            If Not asSeries.Equals(CDefCom.p_strAll) Then
                strSQL &= "  And M_モーター選定コンボ.シリーズ = '" & Replace(asSeries, "'", "''") & "'"
            End If
            If Not asGiya.Equals(CDefCom.p_strAll) Then
                strSQL &= "  And M_モーター選定コンボ.ギヤ = '" & Replace(asGiya, "'", "''") & "'"
            End If
            strSQL &= "  And M_モーター選定コンボ.電磁ブレーキ = M_電磁ブレーキ.電磁ブレーキ"
            strSQL &= " Order By 表示順"

            da.SelectCommand = New OleDbCommand
            da.SelectCommand.Connection = SharedValues.Connection
            da.SelectCommand.CommandText = strSQL

            da.MissingSchemaAction = MissingSchemaAction.Add
            da.MissingMappingAction = MissingMappingAction.Passthrough

            da.Fill(dt)

            If dt.Rows.Count = 0 Then
                da.Dispose()
                dt.Dispose()

                Return Nothing
            Else
                da.Dispose()

                ret = dt.Copy
            End If

            Return ret

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' ドライバーコンボ用データの取得
    ''' </summary>
    Public Function GetCombo_DriverType(ByVal asBrand As String, ByVal asVolt As String) As DataTable
        ' Lists driver types for a brand and voltage from the コンボID 2 rows, with names and order
        ' taken from M_ドライバタイプ.
        Dim strSQL As String = String.Empty
        Dim da As New OleDbDataAdapter
        Dim dt As New DataTable

        Try
            Dim ret As DataTable = Nothing
            strSQL = "Select Distinct "
            strSQL &= "       M_モーター選定コンボ.ドライバタイプ As ドライバタイプ, "
            strSQL &= "       M_ドライバタイプ.ドライバタイプ名   As ドライバタイプ名, "
            strSQL &= "       M_ドライバタイプ.表示順             As 表示順 "
            strSQL &= " From M_モーター選定コンボ, "
            strSQL &= "      M_ドライバタイプ "
            strSQL &= "Where M_モーター選定コンボ.コンボID = 2"
            strSQL &= "  And M_モーター選定コンボ.ブランド = '" & Replace(asBrand, "'", "''") & "'"
            strSQL &= "  And M_モーター選定コンボ.電圧 = '" & Replace(asVolt, "'", "''") & "'"
            strSQL &= "  And M_モーター選定コンボ.ドライバタイプ = M_ドライバタイプ.ドライバタイプ"
            strSQL &= " Order By 表示順"

            da.SelectCommand = New OleDbCommand
            da.SelectCommand.Connection = SharedValues.Connection
            da.SelectCommand.CommandText = strSQL

            da.MissingSchemaAction = MissingSchemaAction.Add
            da.MissingMappingAction = MissingMappingAction.Passthrough

            da.Fill(dt)

            If dt.Rows.Count = 0 Then
                da.Dispose()
                dt.Dispose()

                Return Nothing
            Else
                da.Dispose()

                ret = dt.Copy
            End If

            Return ret

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' ケーブルの長さコンボ用データの取得
    ''' </summary>
    Public Function GetCombo_CableLength(ByVal asBrand As String, _
                                         ByVal asVolt As String, _
                                         ByVal asDriverType As String, _
                                         ByVal asSeries As String, _
                                         ByVal asGiya As String, _
                                         ByVal asElectroBrake As String) As DataTable

        ' Lists cable lengths for a complete selection. It uses the コンボID 5 rows and compares
        ' brand, voltage, series, gear and brake exactly; no condition is dropped for the all
        ' marker, which is matched as plain text.
        Dim strSQL As String = String.Empty
        Dim da As New OleDbDataAdapter
        Dim dt As New DataTable

        Try
            Dim ret As DataTable = Nothing

            strSQL = "Select Distinct "
            strSQL &= "      M_ケーブル.ケーブル長 As ケーブル長, "
            ' The same length column is returned twice, once as the value and once as the display
            ' text, so a combo can bind both its value and display members to it.
            strSQL &= "      M_ケーブル.ケーブル長 As ケーブル名"
            strSQL &= " From M_モーター選定コンボ, "
            strSQL &= "      M_ケーブル "
            strSQL &= "Where M_モーター選定コンボ.コンボID = 5"
            strSQL &= "  And M_モーター選定コンボ.ブランド = '" & Replace(asBrand, "'", "''") & "'"
            strSQL &= "  And M_モーター選定コンボ.電圧 = '" & Replace(asVolt, "'", "''") & "'"
            strSQL &= "  And M_モーター選定コンボ.シリーズ = '" & Replace(asSeries, "'", "''") & "'"
            strSQL &= "  And M_モーター選定コンボ.ギヤ = '" & Replace(asGiya, "'", "''") & "'"
            strSQL &= "  And M_モーター選定コンボ.電磁ブレーキ = '" & Replace(asElectroBrake, "'", "''") & "'"
            ' M_ケーブル is matched on voltage, series and brake only. DISTINCT then keeps each length
            ' once even when several cable rows share it.
            strSQL &= "  And M_モーター選定コンボ.電圧 = M_ケーブル.電圧"
            strSQL &= "  And M_モーター選定コンボ.シリーズ = M_ケーブル.シリーズ"
            strSQL &= "  And M_モーター選定コンボ.電磁ブレーキ = M_ケーブル.電磁ブレーキ "
            ' The lengths are sorted ascending by their own value.
            strSQL &= "Order By ケーブル長"

            da.SelectCommand = New OleDbCommand
            da.SelectCommand.Connection = SharedValues.Connection
            da.SelectCommand.CommandText = strSQL

            da.MissingSchemaAction = MissingSchemaAction.Add
            da.MissingMappingAction = MissingMappingAction.Passthrough

            da.Fill(dt)

            If dt.Rows.Count = 0 Then
                da.Dispose()
                dt.Dispose()

                Return Nothing
            Else
                da.Dispose()

                ret = dt.Copy
            End If

            Return ret

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' 画面項目の表示文字を取得する
    ''' </summary>
    ''' <param name="strKeyId">画面ID</param>
    ''' <param name="strKeyNum">コントロールID</param>
    ''' <returns>本関数が返す文字列値</returns>
    Public Function GetLanguage(ByVal strKeyId As String, ByVal strKeyNum As String) As String
        ' Reads the display text of one screen item from M_画面構成 by screen ID and position. It
        ' returns the text of the first row read, or an empty string when no row matches.
        Dim objCommand As OleDbCommand = Nothing
        Dim objReader As OleDbDataReader = Nothing
        '--------------------------------------------------ローカル変数--------------------------------------------------
        Dim strSQL As System.Text.StringBuilder = Nothing
        Dim strRet As String = Nothing
        '---------------------------------------------------------------------------------------------------------------

        Try

            '------------------------------ ローカル変数の初期設定 ------------------------------
            strRet = String.Empty
            'SQL NEW
            strSQL = New System.Text.StringBuilder
            '------------------------------------------------------------------------------------

            With strSQL
                '------------------------------ SQL QUERY文の設定 ------------------------------
                .Append("SELECT ")
                .Append("       ").Append("表示名")
                .Append("  FROM ")
                .Append("       ").Append("M_画面構成")
                .Append(" WHERE ")
                .Append("       ").Append("画面構成ID").Append(" = '").Append(Replace(strKeyId, "'", "''")).Append("'")
                ' 位置順 is compared with a quoted string built from strKeyNum, with its quotes
                ' doubled the same way as the screen ID.
                .Append("   AND ").Append("位置順").Append(" = '").Append(Replace(strKeyNum, "'", "''")).Append("'")
                '------------------------------------------------------------------------------
            End With

            ' Unlike the DataAdapter queries, ExecuteReader does not open the connection itself,
            ' so SharedValues.Connection must already be open through ConnectDataBase.
            objCommand = New OleDbCommand(strSQL.ToString(), SharedValues.Connection)

            '------------------------------ 結果の取得 ------------------------------
            objReader = objCommand.ExecuteReader()
            If objReader.Read() Then
                ' ToString turns a DBNull display name into an empty string instead of throwing.
                strRet = objReader("表示名").ToString()
            End If
            '------------------------------------------------------------------------

        Catch ex As Exception
            ' Errors are rethrown without being written to the error log, unlike in the combo and
            ' motor queries.
            Throw ex
        Finally

            ' Runs in Finally so that it happens on both success and failure: the reader is closed
            ' before the command is disposed.
            If objReader IsNot Nothing Then objReader.Close() : objReader = Nothing
            If objCommand IsNot Nothing Then objCommand.Dispose()
            If strSQL IsNot Nothing Then strSQL = Nothing

        End Try

        Return strRet
    End Function

    ''' <summary>
    ''' モーター検索［ケーブルがある時］
    ''' </summary>
    Public Function GetMotor_CableAri(ByVal asVolt As String, _
                                      ByVal asDrvType As String, _
                                      ByVal arSiries As String, _
                                      ByVal asGiya As String, _
                                      ByVal asBrake As String, _
                                      ByVal asCable As String) As DataTable

        ' Searches motors of series that carry a cable and joins each one to the cable rows of the
        ' chosen length, so every result row is one motor and cable pair.
        Dim strSQL As String = String.Empty
        Dim da As New OleDbDataAdapter
        Dim dt As New DataTable

        Try
            Dim ret As DataTable = Nothing

            strSQL = "Select Distinct "
            strSQL &= "      Ｔ_モーター.*, "
            ' 連結品番 joins the motor and cable part numbers with +. In Jet SQL, + yields Null when
            ' either side is Null.
            strSQL &= "      Ｔ_モーター.品番 + M_ケーブル.ケーブル品番 As 連結品番, "
            strSQL &= "      M_電圧.電圧名, "
            strSQL &= "      M_ドライバタイプ.ドライバタイプ名, "
            strSQL &= "      M_シリーズ.シリーズ名, "
            strSQL &= "      M_シリーズ.アルファフラグ, "
            strSQL &= "      M_シリーズ.ケーブル有無, "
            strSQL &= "      M_ギヤ.ギヤ名, "
            strSQL &= "      M_電磁ブレーキ.有無, "
            strSQL &= "      M_ケーブル.ケーブル長 "
            strSQL &= " From "
            strSQL &= "      Ｔ_モーター, "
            strSQL &= "      M_電圧, "
            strSQL &= "      M_ドライバタイプ, "
            strSQL &= "      M_シリーズ, "
            strSQL &= "      M_ギヤ, "
            strSQL &= "      M_電磁ブレーキ, "
            strSQL &= "      M_ケーブル "
            strSQL &= "Where"
            strSQL &= "      Ｔ_モーター.電圧 = '" & Replace(asVolt, "'", "''") & "'"
            strSQL &= "  And Ｔ_モーター.ドライバタイプ = '" & Replace(asDrvType, "'", "''") & "'"
            ' A specific series filters by series. The all marker instead limits the search to the
            ' brand read from G_Brand at index G_Option(2), whose strKBN is inserted as it stands.
            If Not arSiries.Equals(CDefCom.p_strAll) Then
                strSQL &= "  And Ｔ_モーター.シリーズ = '" & Replace(arSiries, "'", "''") & "'"
            Else
                strSQL &= "  And Ｔ_モーター.ブランド = '" & G_Brand(G_Option(2)).strKBN & "'"
            End If
            ' Gear is optional in the same way, while voltage, driver type and brake are always
            ' required.
            If Not asGiya.Equals(CDefCom.p_strAll) Then
                strSQL &= "  And Ｔ_モーター.ギヤ = '" & Replace(asGiya, "'", "''") & "'"
            End If
            strSQL &= "  And Ｔ_モーター.電磁ブレーキ = '" & Replace(asBrake, "'", "''") & "'"
            ' These equalities join the name tables, so a motor whose code has no row in any of
            ' them drops out of the result.
            strSQL &= "  And Ｔ_モーター.電圧 = M_電圧.電圧"
            strSQL &= "  And Ｔ_モーター.ドライバタイプ = M_ドライバタイプ.ドライバタイプ"
            strSQL &= "  And Ｔ_モーター.シリーズ = M_シリーズ.シリーズ"
            strSQL &= "  And Ｔ_モーター.ギヤ = M_ギヤ.ギヤ"
            strSQL &= "  And Ｔ_モーター.電磁ブレーキ = M_電磁ブレーキ.電磁ブレーキ"

            strSQL &= "  And Ｔ_モーター.シリーズ = M_ケーブル.シリーズ"
            strSQL &= "  And Ｔ_モーター.電圧 = M_ケーブル.電圧"
            strSQL &= "  And Ｔ_モーター.電磁ブレーキ = M_ケーブル.電磁ブレーキ"
            ' A cable with 取付角 '0' fits every motor of its series, voltage and brake. Any other
            ' value matches only motors with the same 取付角; for example, a cable row with '2' pairs
            ' only with motors whose 取付角 is '2'.
            strSQL &= "  And (M_ケーブル.取付角 = '0' Or (M_ケーブル.取付角 <> '0' AND Ｔ_モーター.取付角 = M_ケーブル.取付角))"
            ' Only series flagged ケーブル有無 = '1' take part; GetMotor_CableNasi covers the series
            ' flagged '0'.
            strSQL &= "  And M_シリーズ.ケーブル有無 = '1' "
            ' The length is inserted as an unquoted number after conversion to Decimal. Text that
            ' cannot be converted throws before the query runs and is handled by the Catch below.
            strSQL &= "  And M_ケーブル.ケーブル長 = " & CType(asCable, Decimal).ToString & " "
            ' Results are ordered by 取付角, then ケース長, both ascending, with 品番 descending as the
            ' last tie-breaker.
            strSQL &= " Order by Ｔ_モーター.取付角,Ｔ_モーター.ケース長,Ｔ_モーター.品番 DESC"

            da.SelectCommand = New OleDbCommand
            da.SelectCommand.Connection = SharedValues.Connection
            da.SelectCommand.CommandText = strSQL

            da.MissingSchemaAction = MissingSchemaAction.Add
            da.MissingMappingAction = MissingMappingAction.Passthrough

            da.Fill(dt)

            If dt.Rows.Count = 0 Then
                da.Dispose()
                dt.Dispose()

                Return Nothing
            Else
                da.Dispose()

                ret = dt.Copy
            End If

            Return ret

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' モーター検索［ケーブルがない時］
    ''' </summary>
    Public Function GetMotor_CableNasi(ByVal asVolt As String, _
                                       ByVal asDrvType As String, _
                                       ByVal arSiries As String, _
                                       ByVal asGiya As String, _
                                       ByVal asBrake As String) As DataTable

        ' Searches motors of series without a cable, using the same filters as GetMotor_CableAri
        ' except the cable length.
        Dim strSQL As String = String.Empty
        Dim da As New OleDbDataAdapter
        Dim dt As New DataTable

        Try
            Dim ret As DataTable = Nothing

            strSQL = "Select Distinct "
            strSQL &= "      Ｔ_モーター.*, "
            ' 連結品番 is just the motor's part number and ケーブル長 is the constant 0, so the result has
            ' the same extra columns as the cable search and both can feed the same display.
            strSQL &= "      Ｔ_モーター.品番 As 連結品番, "
            strSQL &= "      M_電圧.電圧名, "
            strSQL &= "      M_ドライバタイプ.ドライバタイプ名, "
            strSQL &= "      M_シリーズ.シリーズ名, "
            strSQL &= "      M_シリーズ.アルファフラグ, "
            strSQL &= "      M_シリーズ.ケーブル有無, "
            strSQL &= "      M_ギヤ.ギヤ名, "
            strSQL &= "      M_電磁ブレーキ.有無, "
            strSQL &= "      0 As ケーブル長 "
            strSQL &= " From "
            strSQL &= "      Ｔ_モーター, "
            strSQL &= "      M_電圧, "
            strSQL &= "      M_ドライバタイプ, "
            strSQL &= "      M_シリーズ, "
            strSQL &= "      M_ギヤ, "
            strSQL &= "      M_電磁ブレーキ "
            strSQL &= "Where"
            strSQL &= "      Ｔ_モーター.電圧 = '" & Replace(asVolt, "'", "''") & "'"
            strSQL &= "  And Ｔ_モーター.ドライバタイプ = '" & Replace(asDrvType, "'", "''") & "'"
            If Not arSiries.Equals(CDefCom.p_strAll) Then
                strSQL &= "  And Ｔ_モーター.シリーズ = '" & Replace(arSiries, "'", "''") & "'"
            Else
                strSQL &= "  And Ｔ_モーター.ブランド = '" & G_Brand(G_Option(2)).strKBN & "'"
            End If

            If Not asGiya.Equals(CDefCom.p_strAll) Then
                strSQL &= "  And Ｔ_モーター.ギヤ = '" & Replace(asGiya, "'", "''") & "'"
            End If
            strSQL &= "  And Ｔ_モーター.電磁ブレーキ = '" & Replace(asBrake, "'", "''") & "'"
            strSQL &= "  And Ｔ_モーター.電圧 = M_電圧.電圧"
            strSQL &= "  And Ｔ_モーター.ドライバタイプ = M_ドライバタイプ.ドライバタイプ"
            strSQL &= "  And Ｔ_モーター.シリーズ = M_シリーズ.シリーズ"
            strSQL &= "  And Ｔ_モーター.ギヤ = M_ギヤ.ギヤ"
            strSQL &= "  And Ｔ_モーター.電磁ブレーキ = M_電磁ブレーキ.電磁ブレーキ"
            ' The condition ケーブル有無 = '0' keeps this set separate from the cable search, which
            ' requires '1'.
            strSQL &= "  And M_シリーズ.ケーブル有無 = '0' "
            strSQL &= " Order by Ｔ_モーター.取付角,Ｔ_モーター.ケース長,Ｔ_モーター.品番 DESC"

            da.SelectCommand = New OleDbCommand
            da.SelectCommand.Connection = SharedValues.Connection
            da.SelectCommand.CommandText = strSQL

            da.MissingSchemaAction = MissingSchemaAction.Add
            da.MissingMappingAction = MissingMappingAction.Passthrough

            da.Fill(dt)

            If dt.Rows.Count = 0 Then
                da.Dispose()
                dt.Dispose()

                Return Nothing
            Else
                da.Dispose()

                ret = dt.Copy
            End If

            Return ret

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' モーター検索［ケーブルの指定なし］
    ''' </summary>
    Public Function GetMotor_CableAll(ByVal asVolt As String, _
                                      ByVal asDrvType As String, _
                                      ByVal arSiries As String, _
                                      ByVal asGiya As String, _
                                      ByVal asBrake As String, _
                                      ByVal asCable As String) As DataTable

        ' Returns both kinds of motor at once: the first branch pairs each cable-carrying motor
        ' with every fitting cable, and the UNION adds the cable-less motors with length 0.
        Dim strSQL As String = String.Empty
        Dim da As New OleDbDataAdapter
        Dim dt As New DataTable

        Try
            Dim ret As DataTable = Nothing

            strSQL = "Select Distinct "
            strSQL &= "      Ｔ_モーター.*, "
            strSQL &= "      Ｔ_モーター.品番 + M_ケーブル.ケーブル品番 As 連結品番, "
            strSQL &= "      M_電圧.電圧名, "
            strSQL &= "      M_ドライバタイプ.ドライバタイプ名, "
            strSQL &= "      M_シリーズ.シリーズ名, "
            strSQL &= "      M_シリーズ.アルファフラグ, "
            strSQL &= "      M_シリーズ.ケーブル有無, "
            strSQL &= "      M_ギヤ.ギヤ名, "
            strSQL &= "      M_電磁ブレーキ.有無, "
            strSQL &= "      M_ケーブル.ケーブル長 "
            strSQL &= " From "
            strSQL &= "      Ｔ_モーター, "
            strSQL &= "      M_電圧, "
            strSQL &= "      M_ドライバタイプ, "
            strSQL &= "      M_シリーズ, "
            strSQL &= "      M_ギヤ, "
            strSQL &= "      M_電磁ブレーキ, "
            strSQL &= "      M_ケーブル "
            strSQL &= "Where"
            strSQL &= "      Ｔ_モーター.電圧 = '" & Replace(asVolt, "'", "''") & "'"
            strSQL &= "  And Ｔ_モーター.ドライバタイプ = '" & Replace(asDrvType, "'", "''") & "'"
            If Not arSiries.Equals(CDefCom.p_strAll) Then
                strSQL &= "  And Ｔ_モーター.シリーズ = '" & Replace(arSiries, "'", "''") & "'"
            Else
                strSQL &= "  And Ｔ_モーター.ブランド = '" & G_Brand(G_Option(2)).strKBN & "'"
            End If
            If Not asGiya.Equals(CDefCom.p_strAll) Then
                strSQL &= "  And Ｔ_モーター.ギヤ = '" & Replace(asGiya, "'", "''") & "'"
            End If
            strSQL &= "  And Ｔ_モーター.電磁ブレーキ = '" & Replace(asBrake, "'", "''") & "'"
            strSQL &= "  And Ｔ_モーター.電圧 = M_電圧.電圧"
            strSQL &= "  And Ｔ_モーター.ドライバタイプ = M_ドライバタイプ.ドライバタイプ"
            strSQL &= "  And Ｔ_モーター.シリーズ = M_シリーズ.シリーズ"
            strSQL &= "  And Ｔ_モーター.ギヤ = M_ギヤ.ギヤ"
            strSQL &= "  And Ｔ_モーター.電磁ブレーキ = M_電磁ブレーキ.電磁ブレーキ"

            strSQL &= "  And Ｔ_モーター.シリーズ = M_ケーブル.シリーズ"
            strSQL &= "  And Ｔ_モーター.電圧 = M_ケーブル.電圧"
            strSQL &= "  And Ｔ_モーター.電磁ブレーキ = M_ケーブル.電磁ブレーキ"
            strSQL &= "  And (M_ケーブル.取付角 = '0' Or (M_ケーブル.取付角 <> '0' AND Ｔ_モーター.取付角 = M_ケーブル.取付角))"
            ' This branch has no length condition, so a motor gets one row per cable length that
            ' fits it; two fitting lengths give two rows with different 連結品番.
            strSQL &= "  And M_シリーズ.ケーブル有無 = '1' "

            ' Both branches select Ｔ_モーター.* followed by the same nine extra columns in the same
            ' order, which UNION requires, and UNION removes duplicate rows between them.
            strSQL &= "UNION "

            strSQL &= "Select Distinct "
            strSQL &= "      Ｔ_モーター.*, "
            strSQL &= "      Ｔ_モーター.品番 As 連結品番, "
            strSQL &= "      M_電圧.電圧名, "
            strSQL &= "      M_ドライバタイプ.ドライバタイプ名, "
            strSQL &= "      M_シリーズ.シリーズ名, "
            strSQL &= "      M_シリーズ.アルファフラグ, "
            strSQL &= "      M_シリーズ.ケーブル有無, "
            strSQL &= "      M_ギヤ.ギヤ名, "
            strSQL &= "      M_電磁ブレーキ.有無, "
            strSQL &= "      0 As ケーブル長 "
            strSQL &= " From "
            strSQL &= "      Ｔ_モーター, "
            strSQL &= "      M_電圧, "
            strSQL &= "      M_ドライバタイプ, "
            strSQL &= "      M_シリーズ, "
            strSQL &= "      M_ギヤ, "
            strSQL &= "      M_電磁ブレーキ "
            strSQL &= "Where"
            strSQL &= "      Ｔ_モーター.電圧 = '" & Replace(asVolt, "'", "''") & "'"
            strSQL &= "  And Ｔ_モーター.ドライバタイプ = '" & Replace(asDrvType, "'", "''") & "'"
            If Not arSiries.Equals(CDefCom.p_strAll) Then
                strSQL &= "  And Ｔ_モーター.シリーズ = '" & Replace(arSiries, "'", "''") & "'"
            Else
                strSQL &= "  And Ｔ_モーター.ブランド = '" & G_Brand(G_Option(2)).strKBN & "'"
            End If
            If Not asGiya.Equals(CDefCom.p_strAll) Then
                strSQL &= "  And Ｔ_モーター.ギヤ = '" & Replace(asGiya, "'", "''") & "'"
            End If
            strSQL &= "  And Ｔ_モーター.電磁ブレーキ = '" & Replace(asBrake, "'", "''") & "'"
            strSQL &= "  And Ｔ_モーター.電圧 = M_電圧.電圧"
            strSQL &= "  And Ｔ_モーター.ドライバタイプ = M_ドライバタイプ.ドライバタイプ"
            strSQL &= "  And Ｔ_モーター.シリーズ = M_シリーズ.シリーズ"
            strSQL &= "  And Ｔ_モーター.ギヤ = M_ギヤ.ギヤ"
            strSQL &= "  And Ｔ_モーター.電磁ブレーキ = M_電磁ブレーキ.電磁ブレーキ"

            strSQL &= "  And M_シリーズ.ケーブル有無 = '0' "
            ' This Order By sorts the combined result, not only the second branch.
            strSQL &= " Order by Ｔ_モーター.取付角,Ｔ_モーター.ケース長,Ｔ_モーター.品番 DESC"

            da.SelectCommand = New OleDbCommand
            da.SelectCommand.Connection = SharedValues.Connection
            da.SelectCommand.CommandText = strSQL

            da.MissingSchemaAction = MissingSchemaAction.Add
            da.MissingMappingAction = MissingMappingAction.Passthrough

            da.Fill(dt)

            If dt.Rows.Count = 0 Then
                da.Dispose()
                dt.Dispose()

                Return Nothing
            Else
                da.Dispose()

                ret = dt.Copy
            End If

            Return ret

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' メッセージの種類によってメッセージボックスを表示する
    ''' </summary>
    ''' <param name="MessageCode">メッセージコード</param>
    ''' <param name="title">タイトル（空欄の場合はシステム名を使用）</param>
    Public Function MsgBox(ByVal MessageCode As String, Optional ByVal title As String = "") As DialogResult
        ' Shows a message box built from one row of the cached message table: the text, buttons,
        ' icon and default button all come from the row matching the message code.
        Dim stMessageAttr As String = ""
        Dim btnTypeLB As MessageBoxButtons
        Dim iconTypeLB As MessageBoxIcon
        Dim defBtnLB As MessageBoxDefaultButton
        Dim m_Msg_View As DataView    'DataView
        Dim strSort As String
        Dim strWhere As String
        Dim strMessagetext As String

        strSort = ""
        strWhere = ""
        btnTypeLB = MessageBoxButtons.OK
        iconTypeLB = MessageBoxIcon.Information
        defBtnLB = MessageBoxDefaultButton.Button1

        '表示タイトル
        If (title = "") Then
            ' An empty title, which is also the default, falls back to SharedValues.SystemTitle.
            title = SharedValues.SystemTitle
        End If

        strWhere = "メッセージコード=" & DataConverter.ConvSingleQuort(MessageCode, DataConverter.LikeModeList.CompleteAgreement)

        m_Msg_View = New DataView(SharedValues.M_MESSAGE, strWhere, strSort, DataViewRowState.CurrentRows)
        ' An unknown code falls back to the ERR3050 row. When that row is missing too, for example
        ' because the cache is empty, a fixed English text with an OK button and an Error icon is
        ' shown instead.
        If m_Msg_View Is Nothing OrElse m_Msg_View.Count = 0 Then
            strWhere = "メッセージコード=" & DataConverter.ConvSingleQuort("ERR3050", DataConverter.LikeModeList.CompleteAgreement)
            m_Msg_View = New DataView(SharedValues.M_MESSAGE, strWhere, strSort, DataViewRowState.CurrentRows)
            If m_Msg_View Is Nothing OrElse m_Msg_View.Count = 0 Then
                Return MessageBox.Show("Message dose not found", title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If

        strMessagetext = CType(m_Msg_View.Item(0)("メッセージ内容"), String)
        'スラッシュｎをＶＢニュー行入替
        strMessagetext = strMessagetext.Replace("\n", vbNewLine)
        ' The stored numbers are cast straight to the WinForms enums, so they must hold enum
        ' values; for example button 4 is YesNo, icon 32 is Question and default button 256 is
        ' Button2. A DBNull in any of these columns, or in the text, makes the cast throw.
        btnTypeLB = CType(m_Msg_View.Item(0)("ボタン"), MessageBoxButtons)
        iconTypeLB = CType(m_Msg_View.Item(0)("アイコン"), MessageBoxIcon)
        defBtnLB = CType(m_Msg_View.Item(0)("初期ボタン"), MessageBoxDefaultButton)


        Return MessageBox.Show(strMessagetext, title, btnTypeLB, iconTypeLB, defBtnLB)
    End Function

    ''' <summary>
    ''' メッセージマスタからメッセージ内容を取得する
    ''' </summary>
    ''' <param name="MessageCode">メッセージコード</param>
    ''' <returns>メッセージ内容</returns>
    Public Function StatusMessage(ByVal MessageCode As String) As String
        ' Returns the raw text for a message code from the same cache, without the \n replacement
        ' that MsgBox applies, and an empty string for an unknown code.
        Dim m_Msg_View As DataView    'DataView
        Dim strSort As String
        Dim strWhere As String

        strSort = ""
        strWhere = ""

        strWhere = "メッセージコード=" & DataConverter.ConvSingleQuort(MessageCode, DataConverter.LikeModeList.CompleteAgreement)

        m_Msg_View = New DataView(SharedValues.M_MESSAGE, strWhere, strSort, DataViewRowState.CurrentRows)

        If m_Msg_View IsNot Nothing AndAlso m_Msg_View.Count <> 0 Then
            Return CType(m_Msg_View.Item(0)("メッセージ内容"), String)
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' メッセージを１行の文字数で折り返す
    ''' </summary>
    ''' <param name="pstrMessage">出力文字列</param>
    Private Function SetAjustMessage(ByVal pstrMessage As String) As String
        ' In Japanese mode, wraps each line of a message to MSG_CHAR_CNT half-width columns by
        ' passing it to ConvDivision. In any other language mode, the text is returned unchanged.
        Dim intIdx As Integer
        Dim istInstr As Integer
        Dim istLastIdx As Integer
        Dim istMessage As String
        Dim istRetMessage As String

        '半角の場合、処理を抜ける
        If SharedValues.Language_Mode <> SharedValues.LANGUAGE.Japanese Then
            Return pstrMessage
        End If

        ' Line breaks are found by searching for vbNewLine, the two-character CR LF pair, so a
        ' bare LF does not count as a break here.
        istInstr = InStr(1, pstrMessage, vbNewLine)
        '改行がない場合
        If istInstr = 0 Then
            Return ConvDivision(pstrMessage, MSG_CHAR_CNT)
        Else
            intIdx = 1

            istLastIdx = 0
            istRetMessage = Nothing
            Do
                '一行取得
                istMessage = Mid(pstrMessage, istLastIdx + 1, (istInstr - istLastIdx - 1))

                ' VB treats Nothing and an empty string as equal here. A leading blank line, which
                ' ConvDivision turns into Nothing, is therefore dropped instead of being kept as
                ' an empty line.
                If istRetMessage <> Nothing Then
                    istRetMessage = istRetMessage & vbNewLine & ConvDivision(istMessage, MSG_CHAR_CNT)
                Else
                    istRetMessage = ConvDivision(istMessage, MSG_CHAR_CNT)
                End If

                ' istLastIdx moves to the LF of the pair, position 4 in the example, so the next
                ' search and the next line both start at 5.
                istLastIdx = istInstr + 1
                '改行検索
                istInstr = InStr(istLastIdx + 1, pstrMessage, vbNewLine)

                '最後の改行以降の文字列を取得
                If istInstr = 0 Then
                    ' The requested length runs one character past the end, which Mid clips, so in
                    ' the example this yields "CD".
                    istMessage = Mid(pstrMessage, istLastIdx + 1, Len(pstrMessage) - istLastIdx + 1)
                    If istRetMessage <> Nothing Then
                        istRetMessage = istRetMessage & vbNewLine & ConvDivision(istMessage, MSG_CHAR_CNT)
                    Else
                        istRetMessage = ConvDivision(istMessage, MSG_CHAR_CNT)
                    End If

                    Exit Do
                End If

            Loop

            Return istRetMessage
        End If

    End Function

    ''' <summary>
    ''' 文字列を指定文字数ごとに改行で分割する
    ''' </summary>
    ''' <param name="pstrData">文字列</param>
    ''' <param name="pintLength">文字数</param>
    Private Function ConvDivision(ByVal pstrData As String, ByVal pintLength As Integer) As String
        Dim ii As Integer
        Dim intIdx As Integer
        Dim istStrCnt As Integer
        Dim istData As String
        Dim istRetData As String
        Dim intLength As Integer

        '文字がない場合、処理を抜ける
        If Trim(pstrData) = vbNullString Then
            Return Nothing
        End If

        intLength = ConvLenUniCode(pstrData)

        istStrCnt = 0
        intIdx = 0
        istRetData = Nothing
        istData = Nothing

        ' Leading and trailing blanks are removed before wrapping, so they never take up columns.
        pstrData = Trim(pstrData)

        For ii = 1 To Len(pstrData)
            ' intIdx is the running width of the current line in Shift_JIS bytes: 1 for each
            ' half-width character and 2 for each full-width one.
            intIdx = intIdx + ConvLenUniCode(Mid(pstrData, ii, 1))

            ' A character fits while the width stays at most pintLength. RTrim strips the padding
            ' added on the previous step, the character is appended, and the line is padded with
            ' spaces back to pintLength columns.
            If intIdx < pintLength + 1 Then
                istData = RTrim(istData)
                istData = istData & Mid(pstrData, ii, 1)
                istData = istData & Space(pintLength - ConvLenUniCode(istData))
            Else
                ' On overflow, the built line is emitted, preceded by a line break unless it is
                ' the first, and the current character starts the next line. With pintLength 4 and
                ' "あいう", あ and い fill 4 columns and う would make 6, so the result is "あい", a
                ' break, then "う".
                If istStrCnt > 0 Then
                    istRetData = istRetData & vbNewLine & istData
                Else
                    istRetData = istRetData & istData
                End If

                istStrCnt = istStrCnt + 1
                intIdx = ConvLenUniCode(Mid(pstrData, ii, 1))
                istData = Mid(pstrData, ii, 1)
            End If
        Next

        ' The line still being built is appended last. It keeps the padding from its last fitting
        ' character, but a line made only of the overflowing character has none.
        If istRetData <> Nothing Then
            Return istRetData & vbNewLine & istData
        Else
            Return istData
        End If
    End Function

    ''' <summary>
    ''' 文字長取得
    ''' </summary>
    ''' <param name="pstrData">文字列</param>
    Private Function ConvLenUniCode(ByVal pstrData As String) As Integer
        ' The Shift_JIS byte count serves as display width: ASCII and half-width katakana count 1,
        ' full-width characters count 2, and Nothing counts 0.
        Return If(pstrData Is Nothing, 0, System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(pstrData))
    End Function

    ''' <summary>
    ''' Where the platform is not Windows, the URL or document the start information names goes to
    ''' the system's opener as its argument: Mono's shell opens neither.
    ''' </summary>
    Public Sub UseSystemOpener(ByVal psi As ProcessStartInfo)
        ' Any platform other than Win32NT is expected to have xdg-open on its path. On Windows the
        ' start information is left as given.
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then
            ' The file or URL is wrapped in double quotes so that a path with spaces reaches
            ' xdg-open as one argument. Any earlier Arguments value is replaced.
            psi.Arguments = """" & psi.FileName & """"
            psi.FileName = "xdg-open"
            ' Shell execution is turned off so that xdg-open itself starts as a program, and it
            ' then passes the target to the desktop's default handler.
            psi.UseShellExecute = False
        End If
    End Sub

    ''' <summary>
    ''' Loads an image file into an in-memory copy, so that the file is closed on return.
    ''' </summary>
    Public Function LoadImageCopy(ByVal strPath As String) As Image
        ' Image.FromFile keeps the file locked while the image exists. Copying into a new Bitmap
        ' and disposing the original through Using releases the file, and the caller owns and must
        ' dispose the returned copy.
        Using img As Image = Image.FromFile(strPath)
            Return New Bitmap(img)
        End Using
    End Function

    ''' <summary>
    ''' エラーログの出力
    ''' </summary>
    ''' <param name="ProgramId">プログラムID</param>
    ''' <param name="e">Exception</param>
    Public Sub OutErrorLog(ByVal ProgramId As String, ByVal e As Exception)

        ' Appends one block to Error.log: a divider, the time, the ID, the message, the stack
        ' trace, a second divider and a blank line.
        Dim strLogPath As String
        Dim sw As StreamWriter

        'ファイルパス設定
        strLogPath = SharedValues.ErrorLogPath & "Error.log"

        'フォルダがなければ作成する
        If System.IO.Directory.Exists(SharedValues.ErrorLogPath) = False Then
            ' The folder is created on first use. Because the log path is joined without a
            ' separator, ErrorLogPath must end with one.
            System.IO.Directory.CreateDirectory(SharedValues.ErrorLogPath)
        End If

        '存在する場合は追記、ない場合は作成
        sw = New StreamWriter(strLogPath, True)

        ' Creating the folder and opening the writer happen before this Try, so their exceptions
        ' reach the caller. Only failures while writing are absorbed by the Catch, and the entry
        ' may then be partial.
        Try
            'ログ出力
            sw.WriteLine("----*----*----*----*----*----*----*----*----*----*----*----*----*----")
            sw.Write("Date      ：")
            ' The timestamp uses the local clock, in year/month/day order with a 24-hour time.
            sw.WriteLine(Now.ToString("yyyy/MM/dd HH:mm:ss"))
            sw.Write("ID        ：")
            sw.WriteLine(ProgramId)
            sw.Write("Message   ：")
            sw.WriteLine(e.Message)
            sw.Write("StackTrace：")
            sw.WriteLine(e.StackTrace)
            sw.WriteLine("----*----*----*----*----*----*----*----*----*----*----*----*----*----")
            sw.Write(vbNewLine)

        Catch ex As Exception
            ' A failed write is dropped so that it does not replace the error being reported, and
            ' Finally still closes the file.
            Return

        Finally
            ' Closing flushes the buffered lines to the file, and Dispose after Close has no
            ' further effect.
            If (Not sw Is Nothing) Then
                'close the object
                sw.Close()
                sw.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 文字列の暗号化処理
    ''' </summary>
    ''' <param name="str">暗号化する文字列</param>
    ''' <returns>暗号化された文字列</returns>
    Public Function EncryptString(ByVal str As String) As String

        '文字列をバイト型配列に変換する
        Dim byteString() As Byte = Encoding.UTF8.GetBytes(str)

        'DESCryptoServiceProviderオブジェクトの作成
        Dim des As New  _
            System.Security.Cryptography.DESCryptoServiceProvider()
        '共有キーと初期化ベクタを決定する
        Dim bytesKeyIV() As Byte = Encoding.UTF8.GetBytes(strCryptKey)
        'DESオブジェクトのキーとIVを設定する
        '共有キーと初期化ベクタの長さは、必ずdesオブジェクトの
        'Key及びIVプロパティのバイト数と同じでないといけない
        des.Key = Library.ResizeBytesArray(bytesKeyIV, des.Key.Length)
        ' Key and IV both come from the same UTF-8 key bytes, folded to the 8 bytes DES needs.
        ' With the provider's default CBC mode and PKCS7 padding, equal inputs therefore always
        ' give equal Base64 output.
        des.IV = Library.ResizeBytesArray(bytesKeyIV, des.IV.Length)

        '暗号化する
        Dim ms As New System.IO.MemoryStream()
        Dim desdencrypt As System.Security.Cryptography.ICryptoTransform = des.CreateEncryptor()
        Dim cryptStream As New System.Security.Cryptography.CryptoStream(ms, desdencrypt, System.Security.Cryptography.CryptoStreamMode.Write)
        cryptStream.Write(byteString, 0, byteString.Length)
        ' FlushFinalBlock writes the padded last block, without which ms would lack the final
        ' bytes. The output length is the input rounded up to a multiple of 8, with a whole extra
        ' block when the input is already a multiple: 5 bytes give 8 and 8 bytes give 16, shown in
        ' Base64 as 12 and 24 characters.
        cryptStream.FlushFinalBlock()
        ' ToArray copies the buffer, so the result survives the streams being closed below.
        Dim bytesEncrypted() As Byte = ms.ToArray()

        'すべて閉じる
        cryptStream.Close()
        ms.Close()

        'Base64で文字列に変更して結果を返す
        Return System.Convert.ToBase64String(bytesEncrypted)

    End Function

    ''' <summary>
    ''' 文字列の復号化処理
    ''' </summary>
    ''' <param name="str">復号化する文字列</param>
    ''' <returns>復号化された文字列</returns>
    Public Function DecryptString(ByVal str As String) As String

        'DESCryptoServiceProviderオブジェクトの作成
        Dim des As New  _
            System.Security.Cryptography.DESCryptoServiceProvider()

        '共有キーと初期化ベクタを決定する
        '暗号化時と同じものを指定する
        Dim bytesKeyIV() As Byte = Encoding.UTF8.GetBytes(strCryptKey)

        'DESオブジェクトのキーとIVを設定する
        '共有キーと初期化ベクタの長さは、必ずDESオブジェクトの
        'Key及びIVプロパティのバイト数と同じでなければならない
        des.Key = Library.ResizeBytesArray(bytesKeyIV, des.Key.Length)
        ' Key and IV must be derived exactly as in EncryptString. Text encrypted under a different
        ' key string fails, usually with a padding CryptographicException when the stream is read.
        des.IV = Library.ResizeBytesArray(bytesKeyIV, des.IV.Length)

        '文字列をバイト型配列に変換する
        Dim bytesString() As Byte = System.Convert.FromBase64String(str)

        '復号化する
        Dim ms As New System.IO.MemoryStream(bytesString)
        ' Input that is not valid Base64 has already thrown a FormatException in the conversion
        ' just above.
        Dim desdencrypt As System.Security.Cryptography.ICryptoTransform = des.CreateDecryptor()
        Dim cryptStream As New System.Security.Cryptography.CryptoStream(ms, desdencrypt, System.Security.Cryptography.CryptoStreamMode.Read)
        Dim sr As New System.IO.StreamReader(cryptStream, System.Text.Encoding.UTF8)
        ' The decrypted bytes are read back as UTF-8, the encoding EncryptString uses, so
        ' EncryptString followed by DecryptString returns the original text.
        Dim readStr As String = sr.ReadToEnd()

        'すべて閉じる
        sr.Close()
        ' Closing the reader already closes the crypto stream and the memory stream under it, so
        ' these later calls have no further effect.
        cryptStream.Close()
        ms.Close()

        Return readStr

    End Function

    ''' <summary>
    ''' バイト型配列の大きさを変更する
    ''' </summary>
    ''' <param name="bytes">変更する元のバイト型配列</param>
    ''' <param name="newSize">新しい配列のサイズ</param>
    ''' <returns>新しく作成されたバイト型配列</returns>
    Private Function ResizeBytesArray(ByVal bytes() As Byte, ByVal newSize As Integer) As Byte()

        ' Builds a zero-filled array of exactly newSize bytes from input of any length, so DES
        ' receives a key and an IV of the size it requires.
        Dim newBytes(newSize - 1) As Byte

        ' A shorter or equal input is copied to the front and the rest stays zero; 3 bytes b0 b1
        ' b2 into 8 give b0 b1 b2 0 0 0 0 0.
        If bytes.Length <= newSize Then
            '新しい配列の方が大きい時は、一つずつコピーする
            Dim i As Integer
            For i = 0 To bytes.Length - 1
                newBytes(i) = bytes(i)
            Next i
        Else
            '新しい配列の方が小さい時は、はみ出した部分を、
            '順番に新しい配列に XOR する
            Dim amari As Integer = 0
            Dim i As Integer
            For i = 0 To bytes.Length - 1
                ' A longer input is folded: byte i is XORed into position i mod newSize. For 10
                ' bytes into 8, positions 0 and 1 become b0 xor b8 and b1 xor b9, and positions 2
                ' to 7 hold b2 to b7.
                newBytes(amari) = CType(newBytes(amari) Xor bytes(i), Byte)
                amari += 1
                If amari >= newBytes.Length Then amari = 0
            Next
        End If

        Return newBytes

    End Function

End Module
