' Reads screen layout rows from the M_画面構成 table over the shared OleDb connection and turns them
' into image paths, titles and typed record lists, all keyed by a 画面構成ID. One instance is created
' when the class is first used and handed out by GetInstance; apart from that instance, the only
' state is the EndMsgTtl string, which any caller can read or replace. Each query method builds
' its SQL, binds its keys in order, reads the rows, and in Finally closes the reader and disposes
' the command. SharedValues.Connection is never opened or closed here, so it must already be open
' and stays open for the next call.
Option Strict On
Option Explicit On
''' <summary>
''' 表示関連データアクセスクラス（シングルトン）
''' </summary>
Public Class CDisplayInfo

#Region "public property"

#Region "End_Ttl"
    ''' <summary>
    ''' Backing field for EndMsgTtl. There is only one instance, so a value set by one caller is
    ''' what every other caller reads. The constructor starts it as the empty string, never Nothing.
    ''' </summary>
    Private m_strEndMsgTtl As String
    Public Property EndMsgTtl() As String
        Get
            Return m_strEndMsgTtl
        End Get
        Set(value As String)
            m_strEndMsgTtl = value
        End Set
    End Property
#End Region

#End Region

#Region "shared property"
    ''' <summary>
    ''' Built by the shared field initializer when the class is first used. It is never replaced, so
    ''' every GetInstance call returns this same object.
    ''' </summary>
    Private Shared m_Instance As CDisplayInfo = New CDisplayInfo
#End Region

#Region "constructor"
    ''' <summary>
    ''' Private, so GetInstance is the only way to reach an instance. This keeps EndMsgTtl shared
    ''' across the program.
    ''' </summary>
    Private Sub New()
        Me.m_strEndMsgTtl = String.Empty
        Try

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "shared method"
    ''' <summary>
    ''' シングルトンインスタンス
    ''' </summary>
    ''' <returns>シングルトンインスタンス</returns>
    ''' <remarks>
    ''' シングルトンインスタンス取得
    ''' </remarks>
    Public Shared Function GetInstance() As CDisplayInfo
        Try
            ' Returns the object built by the shared initializer. No instance is created or
            ' checked here.
            Return m_Instance
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "public method"

    ''' <summary>
    ''' 画像データ取得
    ''' </summary>
    ''' <param name="strKeyId">キー値 画面構成ID</param>
    ''' <param name="strKeyNum">キー値 表示位置</param>
    ''' <returns>該当ファイルパス</returns>
    ''' <remarks>
    ''' 画像データを取得する
    ''' </remarks>
    Public Function GetMainImage(ByVal strKeyId As String, ByVal strKeyNum As String) As String
        Dim sb As System.Text.StringBuilder = Nothing
        Dim cmd As OleDb.OleDbCommand = Nothing
        Dim reader As OleDb.OleDbDataReader = Nothing
        Try
            ' Stays the empty string when no row matches or when the matching 画像名 is NULL. Callers
            ' therefore get "" rather than Nothing for a missing image.
            GetMainImage = String.Empty
            sb = New System.Text.StringBuilder
            With sb
                .Append("SELECT ")
                .Append("       ").Append("画像名")
                .Append("  FROM ")
                .Append("       ").Append("M_画面構成")
                .Append(" WHERE ")
                .Append("       ").Append("画面構成ID").Append(" = ?")
                .Append("   AND ").Append("位置順").Append(" = ?")
            End With
            ' The command runs on the shared connection, which must already be open because
            ' ExecuteReader does not open it. Only the command is disposed below, so the
            ' connection is left as it was.
            cmd = New OleDb.OleDbCommand(sb.ToString, SharedValues.Connection)
            ' OleDb binds "?" placeholders by position, not by name. The first value added fills
            ' 画面構成ID and the second fills 位置順, so swapping these two lines would swap the keys. A
            ' Nothing key is sent as the empty string, which matches only rows whose key is empty.
            cmd.Parameters.AddWithValue("?", If(strKeyId, String.Empty))
            cmd.Parameters.AddWithValue("?", If(strKeyNum, String.Empty))
            reader = cmd.ExecuteReader

            ' Exit While means only the first returned row is used. If several rows share the same
            ' ID and position, the one the database happens to return first wins.
            While reader.Read
                If reader.IsDBNull(0) = False Then
                    ' Joins the stored name to the image folder. For example, folder "img" and
                    ' name "a.png" give "img\a.png". If the stored name is itself a rooted path,
                    ' Path.Combine returns it unchanged.
                    GetMainImage = System.IO.Path.Combine(SharedValues.ImageFilePath, reader.GetString(0))
                End If
                Exit While
            End While

        Catch ex As Exception
            Throw ex
        Finally
            ' The reader is closed before the command is disposed. The connection allows only one
            ' open reader, and any reader left open would block the next query on it.
            If IsNothing(reader) = False Then
                reader.Close()
                reader = Nothing
            End If
            If IsNothing(cmd) = False Then
                cmd.Dispose()
            End If
            If IsNothing(sb) = False Then
                sb = Nothing
            End If
        End Try
    End Function
    ''' <summary>
    ''' タイトル取得
    ''' </summary>
    ''' <param name="strKeyId">キー値 画面構成ID</param>
    ''' <param name="strKeyNum">キー値 表示位置</param>
    ''' <returns>該当表示名</returns>
    ''' <remarks>
    ''' タイトルを取得する
    ''' </remarks>
    Public Function GetTtl(ByVal strKeyId As String, ByVal strKeyNum As String) As String
        Dim sb As System.Text.StringBuilder = Nothing
        Dim cmd As OleDb.OleDbCommand = Nothing
        Dim reader As OleDb.OleDbDataReader = Nothing
        Try
            ' With no matching row the empty string set here is returned, as in GetMainImage.
            GetTtl = String.Empty
            sb = New System.Text.StringBuilder
            With sb
                .Append("SELECT ")
                .Append("       ").Append("表示名")
                .Append("  FROM ")
                .Append("       ").Append("M_画面構成")
                .Append(" WHERE ")
                .Append("       ").Append("画面構成ID").Append(" = ?")
                .Append("   AND ").Append("位置順").Append(" = ?")
            End With
            cmd = New OleDb.OleDbCommand(sb.ToString, SharedValues.Connection)
            cmd.Parameters.AddWithValue("?", If(strKeyId, String.Empty))
            cmd.Parameters.AddWithValue("?", If(strKeyNum, String.Empty))
            reader = cmd.ExecuteReader
            ' Only the first matching row is read. If 表示名 is NULL, DBNull.ToString gives the empty
            ' string, so the result is "" either way.
            If reader.Read() Then
                GetTtl = reader("表示名").ToString()
            End If
        Catch ex As Exception
            Throw ex
        Finally
            If IsNothing(reader) = False Then
                reader.Close()
                reader = Nothing
            End If
            If IsNothing(cmd) = False Then
                cmd.Dispose()
            End If
            If IsNothing(sb) = False Then
                sb = Nothing
            End If
        End Try
    End Function
    ''' <summary>
    ''' メニューデータリスト取得
    ''' </summary>
    ''' <param name="strKeyId">キー値 画面構成ID</param>
    ''' <returns>データ取得結果</returns>
    ''' <remarks>
    ''' メニューデータを取得する
    ''' </remarks>
    Public Function GetMenu(ByVal strKeyId As String) As System.Collections.ArrayList
        Dim sb As System.Text.StringBuilder = Nothing
        Dim cmd As OleDb.OleDbCommand = Nothing
        Dim reader As OleDb.OleDbDataReader = Nothing
        Dim returnList As System.Collections.ArrayList = Nothing
        Dim setRec As CDefCom.REC_MENU
        Try
            ' If anything below throws, the exception is rethrown and no value is returned. A
            ' caller that gets a result therefore always gets a list, possibly empty, never this
            ' Nothing.
            GetMenu = Nothing
            returnList = New System.Collections.ArrayList
            sb = New System.Text.StringBuilder
            With sb
                .Append("SELECT ")
                .Append("       ").Append("位置順")
                .Append("      ,").Append("タイプ")
                .Append("      ,").Append("表示名")
                .Append("  FROM ")
                .Append("       ").Append("M_画面構成")
                .Append(" WHERE ")
                .Append("       ").Append("画面構成ID").Append(" = ?")
                ' The opening parenthesis here and the closing one on the next line group the two
                ' type tests. AND binds tighter than OR, so without them every 'メニューアイテム' row of
                ' any screen ID would also be returned. Both type values are literals in the SQL,
                ' not parameters.
                .Append("   AND (").Append("タイプ").Append(" = '").Append("メニュー").Append("'")
                .Append("        OR ").Append("タイプ").Append(" = '").Append("メニューアイテム").Append("' )")
                ' 位置順 is converted with CLNG so positions sort numerically. Read as text, "10"
                ' would sort before "2"; after CLNG the order is 2 then 10. The list order callers
                ' receive follows this.
                .Append(" ORDER BY CLNG(").Append("位置順").Append(")")
            End With
            cmd = New OleDb.OleDbCommand(sb.ToString, SharedValues.Connection)
            cmd.Parameters.AddWithValue("?", If(strKeyId, String.Empty))
            reader = cmd.ExecuteReader

            ' Each row overwrites all three fields set below before setRec is added. One record is
            ' appended per row in query order.
            While reader.Read
                With setRec
                    .strNum = reader("位置順").ToString
                    .strType = reader("タイプ").ToString
                    .strDispName = reader("表示名").ToString
                End With
                returnList.Add(setRec)
            End While
            ' The function value is assigned before Finally runs. Setting returnList to Nothing in
            ' Finally clears only the local variable, not the list the caller receives.
            GetMenu = returnList
        Catch ex As Exception
            Throw ex
        Finally
            If IsNothing(reader) = False Then
                reader.Close()
                reader = Nothing
            End If
            If IsNothing(cmd) = False Then
                cmd.Dispose()
            End If
            If IsNothing(sb) = False Then
                sb = Nothing
            End If
            If IsNothing(returnList) = False Then
                returnList = Nothing
            End If
        End Try
    End Function
    ''' <summary>
    ''' ボタンデータ取得
    ''' </summary>
    ''' <param name="strKeyId">キー値 画面構成ID</param>
    ''' <returns>データ取得結果</returns>
    ''' <remarks>
    ''' ボタンデータを取得する
    ''' </remarks>
    Public Function GetBtn(ByVal strKeyId As String) As System.Collections.ArrayList
        Dim sb As System.Text.StringBuilder = Nothing
        Dim cmd As OleDb.OleDbCommand = Nothing
        Dim reader As OleDb.OleDbDataReader = Nothing
        Dim returnList As System.Collections.ArrayList = Nothing
        Dim setRec As CDefCom.REC_BTN
        Try
            GetBtn = Nothing
            returnList = New System.Collections.ArrayList
            sb = New System.Text.StringBuilder
            With sb
                .Append("SELECT ")
                .Append("       ").Append("位置順")
                .Append("      ,").Append("画像名")
                .Append("      ,").Append("表示名")
                .Append("  FROM ")
                .Append("       ").Append("M_画面構成")
                .Append(" WHERE ")
                .Append("       ").Append("画面構成ID").Append(" = ?")
                ' Only rows whose type is exactly 'ボタン' are returned, ordered by the numeric value
                ' of 位置順 as in GetMenu.
                .Append("   AND ").Append("タイプ").Append(" = '").Append("ボタン").Append("'")
                .Append(" ORDER BY CLNG(").Append("位置順").Append(")")
            End With
            cmd = New OleDb.OleDbCommand(sb.ToString, SharedValues.Connection)
            cmd.Parameters.AddWithValue("?", If(strKeyId, String.Empty))
            reader = cmd.ExecuteReader

            While reader.Read
                With setRec
                    .strNum = reader("位置順").ToString
                    ' A name that is empty or only whitespace gives an empty path instead of the
                    ' bare folder path. For example, "  " becomes "" while "b.png" becomes the
                    ' folder joined with "b.png". The untrimmed value is the one passed to
                    ' Path.Combine.
                    If reader("画像名").ToString.Trim.Equals(String.Empty) = True Then
                        .strImageName = String.Empty
                    Else
                        .strImageName = System.IO.Path.Combine(SharedValues.ImageFilePath, reader("画像名").ToString)
                    End If
                    .strDispName = reader("表示名").ToString
                    ' The query supplies no values for these three fields, so every record leaves
                    ' this method with an empty button name and both indexes at -1.
                    .strBtnName = String.Empty
                    .intBtnIdx = -1
                    .intImageIdx = -1
                End With
                returnList.Add(setRec)
            End While
            ' An empty list, not Nothing, is returned when the screen has no button rows.
            GetBtn = returnList
        Catch ex As Exception
            Throw ex
        Finally
            If IsNothing(reader) = False Then
                reader.Close()
                reader = Nothing
            End If
            If IsNothing(cmd) = False Then
                cmd.Dispose()
            End If
            If IsNothing(sb) = False Then
                sb = Nothing
            End If
            If IsNothing(returnList) = False Then
                returnList = Nothing
            End If
        End Try
    End Function
    ''' <summary>
    ''' ラベルデータ取得
    ''' </summary>
    ''' <param name="strKeyId">キー値 画面構成ID</param>
    ''' <param name="strKeyType">キー値 種別</param>
    ''' <returns>データ取得結果</returns>
    ''' <remarks>
    ''' ラベルデータを取得する
    ''' </remarks>
    Public Function GetLbl(ByVal strKeyId As String, ByVal strKeyType As String) As System.Collections.ArrayList
        Dim sb As System.Text.StringBuilder = Nothing
        Dim cmd As OleDb.OleDbCommand = Nothing
        Dim reader As OleDb.OleDbDataReader = Nothing
        Dim returnList As System.Collections.ArrayList = Nothing
        Dim setRec As CDefCom.REC_LBL
        Try
            GetLbl = Nothing
            returnList = New System.Collections.ArrayList
            sb = New System.Text.StringBuilder
            With sb
                .Append("SELECT ")
                .Append("       ").Append("位置順")
                .Append("      ,").Append("表示名")
                .Append("  FROM ")
                .Append("       ").Append("M_画面構成")
                .Append(" WHERE ")
                .Append("       ").Append("画面構成ID").Append(" = ?")
                ' Unlike GetBtn and GetImage, the type filter here comes from the caller as the
                ' second positional parameter. A Nothing type becomes the empty string and matches
                ' only rows whose type is empty.
                .Append("   AND ").Append("タイプ").Append(" = ?")
                .Append(" ORDER BY CLNG(").Append("位置順").Append(")")
            End With
            cmd = New OleDb.OleDbCommand(sb.ToString, SharedValues.Connection)
            cmd.Parameters.AddWithValue("?", If(strKeyId, String.Empty))
            cmd.Parameters.AddWithValue("?", If(strKeyType, String.Empty))
            reader = cmd.ExecuteReader

            While reader.Read
                With setRec
                    .strNum = reader("位置順").ToString
                    .strDispName = reader("表示名").ToString
                End With
                ' Each record carries only the position and display name, both as text. A NULL in
                ' either column becomes "".
                returnList.Add(setRec)
            End While
            GetLbl = returnList
        Catch ex As Exception
            Throw ex
        Finally
            If IsNothing(reader) = False Then
                reader.Close()
                reader = Nothing
            End If
            If IsNothing(cmd) = False Then
                cmd.Dispose()
            End If
            If IsNothing(sb) = False Then
                sb = Nothing
            End If
            If IsNothing(returnList) = False Then
                returnList = Nothing
            End If
        End Try
    End Function
    ''' <summary>
    ''' 画像データ取得
    ''' </summary>
    ''' <param name="strKeyId">キー値 画面構成ID</param>
    ''' <returns>データ取得結果</returns>
    ''' <remarks>
    ''' 画像データを取得する
    ''' </remarks>
    Public Function GetImage(ByVal strKeyId As String) As System.Collections.ArrayList
        Dim sb As System.Text.StringBuilder = Nothing
        Dim cmd As OleDb.OleDbCommand = Nothing
        Dim reader As OleDb.OleDbDataReader = Nothing
        Dim returnList As System.Collections.ArrayList = Nothing
        Dim setRec As CDefCom.REC_IMG
        Try
            GetImage = Nothing
            returnList = New System.Collections.ArrayList
            sb = New System.Text.StringBuilder
            With sb
                .Append("SELECT ")
                .Append("       ").Append("位置順")
                .Append("      ,").Append("画像名")
                .Append("      ,").Append("表示名")
                .Append("  FROM ")
                .Append("       ").Append("M_画面構成")
                .Append(" WHERE ")
                .Append("       ").Append("画面構成ID").Append(" = ?")
                ' The type is fixed to 'ピクチャー', and 表示名 is stored as the image title rather than
                ' as a display name.
                .Append("   AND ").Append("タイプ").Append(" = '").Append("ピクチャー").Append("'")
                .Append(" ORDER BY CLNG(").Append("位置順").Append(")")
            End With
            cmd = New OleDb.OleDbCommand(sb.ToString, SharedValues.Connection)
            cmd.Parameters.AddWithValue("?", If(strKeyId, String.Empty))
            reader = cmd.ExecuteReader

            While reader.Read
                With setRec
                    .strNum = reader("位置順").ToString
                    ' The blank-name rule is the same as in GetBtn. A NULL, empty or whitespace
                    ' 画像名 yields "", and any other name is joined to SharedValues.ImageFilePath.
                    If reader("画像名").ToString.Trim.Equals(String.Empty) = True Then
                        .strImageName = String.Empty
                    Else
                        .strImageName = System.IO.Path.Combine(SharedValues.ImageFilePath, reader("画像名").ToString)
                    End If
                    .strImgTtl = reader("表示名").ToString
                End With
                returnList.Add(setRec)
            End While
            ' Records come back in numeric 位置順 order. The list is empty when the screen has no
            ' picture rows.
            GetImage = returnList
        Catch ex As Exception
            Throw ex
        Finally
            If IsNothing(reader) = False Then
                reader.Close()
                reader = Nothing
            End If
            If IsNothing(cmd) = False Then
                cmd.Dispose()
            End If
            If IsNothing(sb) = False Then
                sb = Nothing
            End If
            If IsNothing(returnList) = False Then
                returnList = Nothing
            End If
        End Try
    End Function
    ''' <summary>
    ''' リスト見出し用
    ''' </summary>
    ''' <param name="strKeyId">キー値 画面構成ID</param>
    ''' <param name="strKeyType">キー値 種別</param>
    ''' <returns>該当データ取得結果</returns>
    ''' <remarks>
    ''' リスト見出し情報を取得する
    ''' </remarks>
    Public Function GetLstHead(ByVal strKeyId As String, ByVal strKeyType As String) As System.Collections.ArrayList
        Dim sb As System.Text.StringBuilder = Nothing
        Dim cmd As OleDb.OleDbCommand = Nothing
        Dim reader As OleDb.OleDbDataReader = Nothing
        Dim returnList As System.Collections.ArrayList = Nothing
        Dim setRec As CDefCom.REC_LBL
        Try
            GetLstHead = Nothing
            returnList = New System.Collections.ArrayList
            sb = New System.Text.StringBuilder
            With sb
                .Append("SELECT ")
                .Append("       ").Append("位置順")
                .Append("      ,").Append("表示名")
                .Append("  FROM ")
                .Append("       ").Append("M_画面構成")
                .Append(" WHERE ")
                .Append("       ").Append("画面構成ID").Append(" = ?")
                ' The query and result shape are the same as GetLbl: caller-chosen type, ordered
                ' by numeric 位置順, with REC_LBL records holding position and display name.
                .Append("   AND ").Append("タイプ").Append(" = ?")
                .Append(" ORDER BY CLNG(").Append("位置順").Append(")")
            End With
            cmd = New OleDb.OleDbCommand(sb.ToString, SharedValues.Connection)
            cmd.Parameters.AddWithValue("?", If(strKeyId, String.Empty))
            ' As in the other methods, binding is by order. The ID must be added first and the
            ' type second to match the two placeholders.
            cmd.Parameters.AddWithValue("?", If(strKeyType, String.Empty))
            reader = cmd.ExecuteReader

            While reader.Read
                With setRec
                    .strNum = reader("位置順").ToString
                    .strDispName = reader("表示名").ToString
                End With
                returnList.Add(setRec)
            End While
            ' Each REC_LBL gets its position and display name from the row, and the list is empty,
            ' not Nothing, when no row has the given ID and type.
            GetLstHead = returnList
        Catch ex As Exception
            Throw ex
        Finally
            If IsNothing(reader) = False Then
                reader.Close()
                reader = Nothing
            End If
            If IsNothing(cmd) = False Then
                cmd.Dispose()
            End If
            If IsNothing(sb) = False Then
                sb = Nothing
            End If
            If IsNothing(returnList) = False Then
                returnList = Nothing
            End If
        End Try
    End Function
#End Region
End Class
