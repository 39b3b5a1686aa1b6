' Walks a control tree to collect controls and to change fonts across a form. GetAllCtrl gathers
' every descendant, and SetFontName uses that list to change the font family while keeping each
' control's size. GetCtrl is a selective variant: in text mode it returns only the direct
' children, and in button mode it returns buttons found directly or inside nested group boxes and
' panels.
Option Strict Off
Option Explicit On
Public Class CComLib

    'PGM修正　START
    Public Enum ENUM_CTRL_TYPE
        ''' <summary>
        ''' Selects GetCtrl's mode. Any other value makes GetCtrl return an empty list.
        ''' </summary>
        CTRL_TEXT = 1
        CTRL_BTN = 2
    End Enum
    'PGM修正　End

    Public Sub New()

        Try

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''''
    '''' フォント名を設定する処理
    ''''
    '''' <param name="aOwner">処理対象コントロール</param>
    '''' <param name="asFontName">変更するフォント名</param>
    '''' <remarks></remarks>
    Public Sub SetFontName(ByVal aOwner As Windows.Forms.Control, ByVal asFontName As String)
        Dim idx As Integer = 0
        Dim arCtrl As ArrayList = Nothing

        Try
            arCtrl = GetAllCtrl(aOwner)

            For idx = 0 To arCtrl.Count - 1

                ' Matching is on the exact runtime type, so a control derived from one of these
                ' types falls into Case Else and keeps its font. The empty cases fall through to
                ' the assignment below.
                Select Case CType(arCtrl(idx), Windows.Forms.Control).GetType()
                    Case GetType(Windows.Forms.Form)
                        Continue For

                    Case GetType(Windows.Forms.Label)

                    Case GetType(Windows.Forms.Button)

                    Case GetType(Windows.Forms.TextBox)

                    Case GetType(Windows.Forms.GroupBox)

                    Case GetType(Windows.Forms.CheckBox)

                    Case GetType(Windows.Forms.ComboBox)

                    Case GetType(Windows.Forms.ListView)

                    Case Else
                        Continue For

                End Select

                ' The new font is built from only the name and the current size, so any bold or
                ' italic style on the control becomes regular.
                CType(arCtrl(idx), Windows.Forms.Control).Font = New System.Drawing.Font(asFontName, CType(arCtrl(idx), Windows.Forms.Control).Font.Size)

            Next

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''''
    '''' 指定したコントロール以下のコントロールすべてを返す
    ''''
    '''' <param name="aOwnerCtrl">処理対象コントロール</param>
    '''' <returns>コントロール以下のコントロールすべてを保持するArrayList</returns>
    '''' <remarks></remarks>
    Public Function GetAllCtrl(ByVal aOwnerCtrl As Windows.Forms.Control) As ArrayList
        Dim arCtrl As ArrayList = Nothing    '指定したコントロール以下のコントロール郡を保持するArrayList

        Try
            GetAllCtrl = Nothing
            arCtrl = New ArrayList

            ''//指定したコントロール以下のコントロールをすべて取得
            For Each ctrl As Windows.Forms.Control In aOwnerCtrl.Controls
                ' Each child is added before its own descendants, which gives depth-first order.
                ' For example, a form holding a panel that contains a button, followed by a text
                ' box, yields panel, button, text box.
                arCtrl.Add(ctrl)
                ''再帰
                arCtrl.AddRange(GetAllCtrl(ctrl))
            Next

            ''取得したコントロール郡を返す
            GetAllCtrl = arCtrl

        Catch ex As Exception
            Throw ex
        Finally
            ' Clearing the local variable does not clear the function's result, which already
            ' holds the list reference.
            If arCtrl IsNot Nothing Then
                arCtrl = Nothing
            End If
        End Try

    End Function

    ''''
    '''' 指定したコントロール以下のコントロールすべてを返す
    ''''
    '''' <param name="oStartCtrl">処理対象コントロール</param>
    '''' <param name="enmType">処理対象コントロール</param>
    '''' <returns>コントロール以下のコントロールすべてを保持するArrayList</returns>
    '''' <remarks></remarks>
    Public Function GetCtrl(ByVal oStartCtrl As Windows.Forms.Control, enmType As ENUM_CTRL_TYPE) As ArrayList
        Dim arCtrl As ArrayList = Nothing    '指定したコントロール以下のコントロール郡を保持するArrayList

        Try
            GetCtrl = Nothing
            arCtrl = New ArrayList

            ' Text mode takes the direct children of every type and does not recurse, despite the
            ' mode's name.
            If enmType = ENUM_CTRL_TYPE.CTRL_TEXT Then

                ''//指定したコントロール以下のコントロールをすべて取得
                For Each ctrl As Windows.Forms.Control In oStartCtrl.Controls

                    arCtrl.Add(ctrl)

                Next

            ElseIf enmType = ENUM_CTRL_TYPE.CTRL_BTN Then

                For Each ctrl As Windows.Forms.Control In oStartCtrl.Controls

                    ' Button mode recurses into group boxes and panels, including types derived
                    ' from them, at any depth. Buttons inside any other kind of container are not
                    ' found.
                    If TypeOf ctrl Is Windows.Forms.Button Then
                        arCtrl.Add(ctrl)
                    ElseIf TypeOf ctrl Is Windows.Forms.GroupBox Then
                        arCtrl.AddRange(GetCtrl(ctrl, enmType))
                    ElseIf TypeOf ctrl Is Windows.Forms.Panel Then
                        arCtrl.AddRange(GetCtrl(ctrl, enmType))
                    End If

                Next

            End If

            ''取得したコントロール郡を返す
            GetCtrl = arCtrl

        Catch ex As Exception
            Throw ex
        Finally
            If arCtrl IsNot Nothing Then
                arCtrl = Nothing
            End If
        End Try

    End Function

End Class
