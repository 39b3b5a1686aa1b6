' Provides shared conversion helpers between .NET values and database values. The GetDbNull
' overloads turn Nothing or empty strings into DBNull.Value for writing. The GetDb readers turn
' DBNull into "", 0 or the default Date and reject values they cannot convert by throwing.
' ConvSingleQuort builds a quoted SQL literal with optional LIKE wildcards, and the AsByte helpers
' measure, cut and pad text by its Shift-JIS byte length, all through LengthAsByte. The class
' keeps no instance state.
Imports System.Data.OleDb

''' <summary>
''' DB値変換クラス
''' </summary>
''' <remarks></remarks>
Public Class DataConverter

    ''' <summary>
    ''' Like検索のときのLike区分
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum LikeModeList
        ''' <summary>完全当て</summary>
        CompleteAgreement
        ''' <summary>前方一致</summary>
        FrontAgreement
        ''' <summary>後方一致</summary>
        BackwardAgreement
        ''' <summary>曖昧</summary>
        Vague
    End Enum

    ''' <summary>
    ''' row.Item で取得したデータをDB登録用に変換する
    ''' </summary>
    ''' <param name="value">文字列</param>
    ''' <returns>変換後文字列</returns>
    ''' <remarks>
    ''' </remarks>
    Public Shared Function GetDbNull(ByVal value As String) As Object

        ' In VB, comparing a String with Nothing using = treats Nothing as "", so both Nothing and
        ' the empty string become DBNull.Value.
        If value = Nothing Then
            Return DBNull.Value
        End If

        Return value

    End Function

    ''' <summary>
    ''' row.Item で取得したデータをDB登録用に変換する
    ''' </summary>
    ''' <param name="value">整数</param>
    ''' <returns>変換後整数</returns>
    ''' <remarks></remarks>
    Public Shared Function GetDbNull(ByVal value As Integer) As Object

        ' Value types cannot be Nothing, so this overload and the Decimal, Date and Double
        ' overloads return the value boxed unchanged. A zero is stored as zero, not as DBNull.
        Return value
    End Function

    ''' <summary>
    ''' row.Item で取得したデータをDB登録用に変換する
    ''' </summary>
    ''' <param name="value">数値型</param>
    ''' <returns>変換後整数</returns>
    ''' <remarks></remarks>
    Public Shared Function GetDbNull(ByVal value As Decimal) As Object

        Return value
    End Function

    ''' <summary>
    ''' row.Item で取得したデータをDB登録用に変換する
    ''' </summary>
    ''' <param name="value">日時</param>
    ''' <returns>変換後日時</returns>
    ''' <remarks></remarks>
    Public Shared Function GetDbNull(ByVal value As Date) As Object

        ' A default Date, Date.MinValue, is also passed through rather than mapped to DBNull.
        Return value
    End Function

    ''' <summary>
    ''' row.Item で取得したデータをDB登録用に変換する
    ''' </summary>
    ''' <param name="value">小数点数</param>
    ''' <returns>変換後小数点数</returns>
    ''' <remarks></remarks>
    Public Shared Function GetDbNull(ByVal value As Double) As Object

        Return value

    End Function

    ''' <summary>
    ''' row.Item で取得したデータをDB登録用に変換する
    ''' </summary>
    ''' <param name="value">型不定</param>
    ''' <returns>変換後型不定</returns>
    ''' <remarks></remarks>
    Public Shared Function GetDbNull(ByVal value As Object) As Object

        ' Select Case True takes the first case whose test is True. A Nothing argument fails every
        ' TypeOf test and reaches the Is Nothing case. Types not listed, such as Single, Long or
        ' Boolean, are returned unchanged by Case Else.
        Select Case True

            Case TypeOf value Is String
                ' Routing a string through the String overload means an empty string also becomes
                ' DBNull.Value.
                Return DataConverter.GetDbNull(CStr(value))
            Case TypeOf value Is Integer
                Return DataConverter.GetDbNull(CInt(value))
            Case TypeOf value Is Decimal
                Return DataConverter.GetDbNull(CDec(value))
            Case TypeOf value Is Date
                Return DataConverter.GetDbNull(CDate(value))
            Case TypeOf value Is Double
                Return DataConverter.GetDbNull(CDbl(value))
            Case value Is Nothing
                Return DBNull.Value
            Case Else
                Return value
        End Select

    End Function

    ''' <summary>
    ''' DBから取得した値をStringに変換する
    ''' </summary>
    ''' <param name="value">型不定</param>
    ''' <returns>文字列 </returns>
    ''' <remarks>DBNullのときは、""を返す。</remarks>
    Public Shared Function GetDbString(ByVal value As Object) As String

        ' Only DBNull is mapped to "". A Nothing argument reaches ToString and raises a
        ' NullReferenceException.
        If value Is DBNull.Value Then
            Return ""
        Else
            Return value.ToString()
        End If

    End Function

    ''' <summary>
    ''' DBから取得した値をIntegerに変換する
    ''' </summary>
    ''' <param name="value">型不定</param>
    ''' <returns>整数 </returns>
    ''' <remarks>DBNullのときは、0を返す。valueが数値に変換できなときは、例外を発生</remarks>
    Public Shared Function GetDbInteger(ByVal value As Object) As Integer

        If value Is DBNull.Value Then
            Return 0
        End If

        ' IsNumeric also accepts numeric strings. CInt rounds fractions to the nearest even
        ' integer, so "2.5" gives 2 and "3.5" gives 4. A value outside the Integer range fails
        ' inside the Try and is rethrown with this method's own message.
        If IsNumeric(value) = True Then
            Try
                value = CInt(value)

            Catch ex As System.Exception
                Throw New Exception("valueはInteger型の範囲外の数値です。")
            End Try
            Return CInt(value)

            '数値でない時の処理
        Else
            Throw New Exception("valueは数値型ではありません。。")
        End If

    End Function

    ''' <summary>
    ''' DBから取得した値をDecimalに変換する
    ''' </summary>
    ''' <param name="value">型不定</param>
    ''' <returns>数値 </returns>
    ''' <remarks>DBNullのときは、0を返す。valueが数値に変換できなときは、例外を発生</remarks>
    Public Shared Function GetDbDecimal(ByVal value As Object) As Decimal

        If value Is DBNull.Value Then
            Return 0
        End If

        ' Follows the same pattern as GetDbInteger, but CDec keeps the fraction.
        If IsNumeric(value) = True Then
            Try
                value = CDec(value)

            Catch ex As System.Exception
                Throw New Exception("valueはDecimal型の範囲外の数値です。")
            End Try
            Return CDec(value)

            '数値でない時の処理
        Else
            Throw New Exception("valueは数値型ではありません。。")
        End If

    End Function

    ''' <summary>
    ''' DBから取得した値をDate変換する
    ''' </summary>
    ''' <param name="value">型不定</param>
    ''' <returns>日付</returns>
    ''' <remarks>DBNullのときは、Nothingを返す。valueが日付に変換できなときは、例外を発生</remarks>
    Public Shared Function GetDbDate(ByVal value As Object) As Date

        ' DBNull returns Nothing, which for Date is Date.MinValue, so the result looks the same as
        ' a stored Date.MinValue.
        If value Is DBNull.Value Then
            Return Nothing
        End If

        ' IsDate also accepts date strings, which CDate parses using the current culture.
        If IsDate(value) = True Then
            Return CDate(value)

            '日付でない時の処理
        Else
            Throw New Exception("valueは日付型ではありません。。")
        End If

    End Function

    ''' <summary>
    ''' Like検索の文字列中のシングルクォートを２個にする
    ''' </summary>
    ''' <param name="value">検索文字列</param>
    ''' <returns>変換後の文字列</returns>
    ''' <remarks>
    '''  value は必ずスペースを外した文字列であること！ </remarks>
    Public Shared Function ConvSingleQuort(ByVal value As String, Optional ByVal likeMode As LikeModeList = LikeModeList.CompleteAgreement) As String

        ' Since Nothing compares equal to "" here, both Nothing and "" give the bare keyword NULL
        ' without quotes, ready to be placed straight into SQL text.
        If value = "" Then
            Return "NULL"
        End If

        Dim myString As String

        ' Doubling each single quote keeps it inside the literal. The wildcards are added after
        ' escaping and the surrounding quotes last. Example: a'b with Vague gives '%a''b%'.
        myString = CStr(value.Replace("'", "''"))

        ' CompleteAgreement adds no wildcard, so the literal matches exactly.
        Select Case likeMode
            Case LikeModeList.CompleteAgreement
            Case LikeModeList.FrontAgreement
                myString &= "%"
            Case LikeModeList.BackwardAgreement
                myString = "%" & myString
            Case LikeModeList.Vague
                myString = "%" & myString & "%"
        End Select

        myString = "'" & myString & "'"

        Return myString

    End Function

    ''' <summary>
    ''' 全角を２バイト、半角１バイトとして取扱い、SubString関数を実行する
    ''' </summary>
    ''' <param name="String">対象となる文字列</param>
    ''' <param name="startIndex"></param>
    ''' <param name="Length"></param>
    ''' <returns>実行結果</returns>
    ''' <remarks></remarks>
    Public Shared Function SubStringAsByte(ByVal [String] As String, ByVal startIndex As Integer, ByVal Length As Integer) As String

        Dim myExceptoin As Exception

        ' Nothing is rejected with an exception before any length is measured.
        If [String] Is Nothing Then
            myExceptoin = New System.Exception("ｵﾌﾞｼﾞｪｸﾄ参照がｲﾝｽﾀﾝｽに設定されていません。")
            Throw myExceptoin
        End If

        ' startIndex and Length are byte positions in the Shift-JIS form. A startIndex equal to
        ' the byte length passes this check and yields "".
        Dim Slen As Integer = LengthAsByte([String])
        If Slen < startIndex Then
            myExceptoin = New System.Exception("ｲﾝﾃﾞｯｸｽ及び長さは文字列内の場所を参照しなければなりません。")
            Throw myExceptoin
        End If

        Dim i, cnt As Integer
        Dim Rtn As String = ""

        ' cnt is the byte count up to and including character i. A character is taken only when
        ' its first byte is at or after startIndex and its last byte is before startIndex +
        ' Length, so a two-byte character straddling either edge is left out. Example: in "aあb"
        ' (bytes a=0, あ=1–2, b=3), start 1 and length 2 give "あ", while start 2 and length 2 give
        ' "b".
        For i = 0 To [String].Length - 1
            Slen = LengthAsByte([String].Substring(i, 1))

            cnt = cnt + Slen
            If (Slen = 1 And cnt > startIndex) Or (Slen = 2 And cnt > startIndex + 1) Then
                If cnt >= startIndex + Length + 1 Then
                    ' Scanning stops at the first character that ends past the range.
                    Exit For
                End If
                Rtn = Rtn + [String].Substring(i, 1)
            End If

        Next

        Return Rtn

    End Function

    ''' <summary>
    ''' 半角文字列及び全角文字列に置換え、文字数を返す
    ''' </summary>
    ''' <param name="String">対象となる文字列</param>
    ''' <returns>文字列長</returns>
    ''' <remarks></remarks>
    Public Shared Function LengthAsByte(ByVal [String] As String) As Integer

        If [String] Is Nothing Then
            Dim myExceptoin As System.Exception
            myExceptoin = New System.Exception("ｵﾌﾞｼﾞｪｸﾄ参照がｲﾝｽﾀﾝｽに設定されていません。")
            Throw myExceptoin
        End If

        If [String] = "" Then
            Return 0
        End If

        ' Shift-JIS stores ASCII and half-width katakana in one byte and full-width characters in
        ' two, which gives the half/full-width counting used by the AsByte helpers.
        Return System.Text.Encoding.GetEncoding("Shift-Jis").GetByteCount([String])

    End Function

    ''' <summary>
    ''' String.PadLeft() と同じになるが、半角→１バイト、全角→２バイトとして行う
    ''' </summary>
    ''' <param name="value">パディング対象オブジェクト</param>
    ''' <param name="totalWidth">パディング後の文字列長</param>
    ''' <param name="paddingChar">パディングに使用する文字</param>
    ''' <returns>文字列</returns>
    ''' <remarks></remarks>
    Public Shared Function PadLeftAsByte(ByVal value As Object, ByVal totalWidth As Integer, ByVal paddingChar As Char) As String

        Dim myString As String
        Dim length As Integer

        ' Going through GetDbString maps DBNull to "", so a null value yields padding only.
        myString = GetDbString(value)
        length = LengthAsByte(myString)

        ' The pad count is totalWidth minus the byte length, counted in characters, so a
        ' full-width paddingChar adds two bytes per pad. A value already at or over totalWidth is
        ' returned as it is, not truncated. Example: "あい" (4 bytes) padded to width 6 with '0'
        ' gives "00あい".
        If Not myString = "" Then
            If length < totalWidth Then
                Dim myPadding As New String(paddingChar, totalWidth - length)
                Return myPadding & myString
            Else
                Return myString
            End If
        Else
            ' An empty value has length 0, so it becomes totalWidth copies of paddingChar.
            Dim myPadding As New String(paddingChar, totalWidth - length)
            Return myPadding
        End If

    End Function


    ''' <summary>
    ''' String.PadRight() と同じになるが、半角→１バイト、全角→２バイトとして行う
    ''' </summary>
    ''' <param name="value">パディング対象オブジェクト</param>
    ''' <param name="totalWidth">パディング後の文字列長</param>
    ''' <param name="paddingChar">パディングに使用する文字</param>
    ''' <returns>文字列</returns>
    ''' <remarks></remarks>
    Public Shared Function PadRightAsByte(ByVal value As Object, ByVal totalWidth As Integer, ByVal paddingChar As Char) As String

        Dim myString As String
        Dim length As Integer

        ' Follows the same path as PadLeftAsByte, but the padding goes after the value.
        myString = GetDbString(value)
        length = LengthAsByte(myString)

        If Not myString = "" Then
            If length < totalWidth Then
                Dim myPadding As New String(paddingChar, totalWidth - length)
                Return myString & myPadding
            Else
                Return myString
            End If
        Else
            Dim myPadding As New String(paddingChar, totalWidth - length)
            Return myPadding
        End If

    End Function

End Class
