' Provides a ComboBox whose list is loaded by Initialize according to ComboType: three types read
' a master table through Library.GetM_COMBO, six others call per-type Library queries filtered by
' the motor kind in DEFINE.G_Option(2) and by the Voltage, DriverType, Series, Gear and
' ElectroBrake properties, which must be set before Initialize. After binding, Reset applies
' DefaultValue and recolours the background. Entering the control selects its text and shows
' StatusMessageCode on a BaseForm status bar, selection changes set DEFINE.G_blnSaveFLG, and
' validation and Enabled changes recolour through ChangeBackColor using the colours in Constants.
Imports System.ComponentModel

''' <summary>
''' The toolbox shows the standard ComboBox icon for this control.
''' </summary>
<System.Drawing.ToolboxBitmap(GetType(Windows.Forms.ComboBox))>
Public Class ctlComboBox
    Inherits ComboBox

    ''' <summary>
    ''' コンボの種類
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("コンボの種類を設定します。")>
    <Category("OMS")>
    <Browsable(True)>
    <TypeConverter(GetType(ComboTypeConverter))>
    Public Property ComboType As String
        Set(ByVal value As String)
            _ComboType = value
        End Set
        Get
            Return _ComboType
        End Get
    End Property
    ''' <summary>
    ''' Empty or Nothing makes Initialize stop right after clearing the list; a value outside the
    ''' nine handled types likewise leaves it empty.
    ''' </summary>
    Private _ComboType As String

    ''' <summary>
    ''' 初期化時の入力値
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("起動時に表示する初期値を取得または設定します。")>
    <Category("OMS")>
    <DefaultValue("先頭を選択")>
    <Browsable(True)>
    <TypeConverter(GetType(DefaultValueConverter))>
    Public Property DefaultValue As String
        Set(ByVal value As String)
            _DefaultValue = value
        End Set
        Get
            Return _DefaultValue
        End Get
    End Property
    ''' <summary>
    ''' Matches the DefaultValue attribute, so the designer stores nothing for it; Reset treats it
    ''' like an empty string and keeps the current selection.
    ''' </summary>
    Private _DefaultValue As String = "先頭を選択"

    ''' <summary>
    ''' ステータスバーに表示するメッセージコード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("フォーカス移動された時にステータスバーに表示するメッセージを設定します。")>
    <Category("OMS")>
    <DefaultValue("")>
    <Browsable(True)>
    Public Property StatusMessageCode As String
        Set(ByVal value As String)
            _StatusMessageCode = value
        End Set
        Get
            Return _StatusMessageCode
        End Get
    End Property
    ''' <summary>
    ''' Passed to BaseForm.SetStatusMessage each time the control is entered; empty by default.
    ''' </summary>
    Private _StatusMessageCode As String = ""

    ''' <summary>
    ''' エラー時の表示メッセージコード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("入力した値が不正の場合に表示するエラーメッセージを設定します。")>
    <Category("OMS")>
    <DefaultValue("")>
    <Browsable(True)>
    Public Property ErrorCode As String
        Set(ByVal value As String)
            _ErrorCode = value
        End Set
        Get
            Return _ErrorCode
        End Get
    End Property
    Private _ErrorCode As String = ""

    ''' <summary>
    ''' コントロール固有のエラーメッセージ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ErrorDescription As String
        Set(ByVal value As String)
            _ErrorDescription = value
        End Set
        Get
            Return _ErrorDescription
        End Get
    End Property
    ''' <summary>
    ''' Cleared on validation and in Reset; while non-empty, ChangeBackColor paints an enabled
    ''' control with CST_COLOR_ERROR.
    ''' </summary>
    Private _ErrorDescription As String = ""

    Public Overrides Property Text As String
        Get
            ' With a bound DataTable the base text falls back to the row's ToString, the type
            ' name, when no DisplayMember applies; that text is reported as empty.
            If MyBase.Text = "System.Data.DataRowView" Then
                Return ""
            Else
                Return MyBase.Text
            End If
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
        End Set
    End Property

    ''' <summary>
    ''' コンボの選択値
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False)>
    Public Property Value As String
        Get
            ' Empty text, e.g. after SelectedIndex = -1, gives an empty value regardless of
            ' SelectedValue.
            If Me.Text = "" Then
                Return ""
            End If
            ' Without a ValueMember, SelectedValue is the whole row rather than a column value, so
            ' it is reported as empty.
            If TypeOf (Me.SelectedValue) Is DataRowView Then
                Return ""
            Else
                Return CType(Me.SelectedValue, String)
            End If
        End Get
        Set(ByVal value As String)
            ' Selects the item whose ValueMember column equals value; it depends on ValueMember
            ' having been set by Initialize.
            Me.SelectedValue = value
        End Set
    End Property

    ''' <summary>
    ''' コンボの選択行のデータ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property ResultRow As DataRowView
        Get
            ' Nothing when nothing is selected; the cast throws when items were not supplied as
            ' DataRowView, e.g. added through Items without a DataSource.
            Return CType(SelectedItem, DataRowView)
        End Get
    End Property

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <DesignOnlyAttribute(True)>
    Public Overloads Property ImeMode As System.Windows.Forms.ImeMode
        Get
            Return MyBase.ImeMode
        End Get
        Set(value As System.Windows.Forms.ImeMode)
            ' The incoming value is ignored: any assignment sets Disable, so the IME stays off for
            ' this control.
            MyBase.ImeMode = Windows.Forms.ImeMode.Disable
        End Set
    End Property
    ''' <summary>
    ''' シリーズ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("シリーズ")>
    <Category("OMS")>
    <DefaultValue("")>
    <Browsable(False)>
    Public Property Series As String
        Set(ByVal value As String)
            _Series = value
        End Set
        Get
            Return _Series
        End Get
    End Property
    ''' <summary>
    ''' Series, Voltage, Gear, DriverType and ElectroBrake feed the dependent queries in Initialize;
    ''' each list type needs the ones chosen before it in the chain.
    ''' </summary>
    Private _Series As String = ""

    ''' <summary>
    ''' 電圧
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("電圧")>
    <Category("OMS")>
    <DefaultValue("")>
    <Browsable(False)>
    Public Property Voltage As String
        Set(ByVal value As String)
            _Voltage = value
        End Set
        Get
            Return _Voltage
        End Get
    End Property
    Private _Voltage As String = ""

    ''' <summary>
    ''' ギヤ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("ギヤ")>
    <Category("OMS")>
    <DefaultValue("")>
    <Browsable(False)>
    Public Property Gear As String
        Set(ByVal value As String)
            _Gear = value
        End Set
        Get
            Return _Gear
        End Get
    End Property
    Private _Gear As String = ""

    ''' <summary>
    ''' ドライバタイプ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("ドライバタイプ")>
    <Category("OMS")>
    <DefaultValue("")>
    <Browsable(False)>
    Public Property DriverType As String
        Set(ByVal value As String)
            _DriverType = value
        End Set
        Get
            Return _DriverType
        End Get
    End Property
    Private _DriverType As String = String.Empty

    ''' <summary>
    ''' 電磁ブレーキ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("電磁B")>
    <Category("OMS")>
    <DefaultValue("")>
    <Browsable(False)>
    Public Property ElectroBrake As String
        Set(ByVal value As String)
            _ElectroBrake = value
        End Set
        Get
            Return _ElectroBrake
        End Get
    End Property
    Private _ElectroBrake As String = String.Empty

    ''' <summary>
    ''' フォーカスを得た時に全選択にする
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
        ' Selecting the text first means typing after tab entry replaces the current entry.
        SelectAll()
        'アクティブなフォームがあったらステータスバーにメッセージを表示
        If TypeOf Me.FindForm Is BaseForm Then
            ' FindForm returns Nothing before the control is placed on a form; the TypeOf test
            ' above is then False and no message is shown.
            CType(Me.FindForm, BaseForm).SetStatusMessage(_StatusMessageCode)
        End If
        MyBase.OnEnter(e)
    End Sub

    ''' <summary>
    ''' フォーカスが外れた時に入力チェックをかける
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
        ' Cleared first so an error from a previous check does not outlive a corrected entry.
        _ErrorDescription = ""
        'チェックを行う
        CheckValue()
        ' The base call raises Validating, so handlers can set ErrorDescription after it was
        ' cleared; the colour is chosen afterwards so it reflects them.
        MyBase.OnValidating(e)
        ChangeBackColor()
    End Sub

    ''' <summary>
    ''' コントロールの有効フラグ変更時に色を変える
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnEnabledChanged(ByVal e As System.EventArgs)
        ' Recolours before raising EnabledChanged so handlers see the final background.
        ChangeBackColor()
        MyBase.OnEnabledChanged(e)
    End Sub

    ''' <summary>
    ''' OnSelectedValueChanged
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnSelectedValueChanged(ByVal e As EventArgs)
        If TypeOf Me.FindForm Is BaseForm Then
            ' Only changes made while the form's StartFLG is False mark data as unsaved; any
            ' change made while it is True, including one raised by binding in Initialize, leaves
            ' G_blnSaveFLG unchanged.
            If CType(Me.FindForm, BaseForm).StartFLG = False Then
                DEFINE.G_blnSaveFLG = True
            End If
        End If
        MyBase.OnSelectedValueChanged(e)
    End Sub

    ''' <summary>
    ''' コントロールの初期化処理
    ''' プロパティで指定された内容を元に、コンボにデータソースを設定
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Initialize()
        Dim dtTempData As DataTable
        Dim sSeriesType As String = String.Empty
        'ボタンの表示位置(オーナードローのため必ず行う)
        If SharedValues.OSVersion <> SharedValues.OS.WindowsXP Then : Me.FlatStyle = System.Windows.Forms.FlatStyle.Flat : End If

        'クリア処理
        If Me.DataSource Is Nothing Then
            Me.Items.Clear()
        Else
            ' Items cannot be modified while a DataSource is bound, so the source is detached
            ' before Items.Clear.
            Me.DataSource = Nothing
            ' Members are reset too so the next binding does not apply stale column names to a
            ' different table.
            Me.ValueMember = Nothing
            Me.DisplayMember = Nothing
            Me.Items.Clear()
        End If

        'タイプ未設定時は何もしない
        If String.IsNullOrEmpty(_ComboType) Then Exit Sub

        Select Case _ComboType
            ' The type name itself is the key passed to GetM_COMBO, e.g. 材質 fetches the 材質 rows;
            ' their 内容 column becomes the value and 項目値 the display text.
            Case "材質", "ねじ部効率", "予圧荷重"
                'マスタよりデータを引き込む
                dtTempData = Library.GetM_COMBO(_ComboType)

                ' A Nothing table leaves the list empty and skips Reset, so the background colour
                ' is not refreshed.
                If dtTempData Is Nothing Then
                    Exit Sub
                Else
                    ' Members before the source: the SelectedValueChanged that the source raises then
                    ' carries the first item's text and value (Mono raises none for the members).
                    Me.ValueMember = "内容"
                    Me.DisplayMember = "項目値"
                    Me.DataSource = dtTempData
                End If
                'リセット
                Me.Reset()

            Case "シリーズ", "電圧", "ギヤ種類", "電磁B", "ドライバタイプ", "ケーブルの長さ"

                ' Motor kind picks the prefix: STEPPING gives ST, SABO gives SV, BRUSHLESS gives
                ' BL; any other kind exits with an empty list.
                Select Case DEFINE.G_Option(2)
                    Case STEPPING
                        sSeriesType = "ST"
                    Case SABO
                        sSeriesType = "SV"
                    Case BRUSHLESS
                        sSeriesType = "BL"
                    Case Else
                        '何もしない
                        Exit Sub
                End Select

                ' Each type needs every selection above it: 電圧 needs only the prefix, ドライバタイプ adds
                ' Voltage, シリーズ adds DriverType, ギヤ種類 adds Series, 電磁B adds Gear and ケーブルの長さ adds
                ' ElectroBrake. E.g. ギヤ種類 with Voltage and DriverType set but Series empty exits
                ' with the list still cleared; the Reset below runs only after an inner case binds
                ' a table.
                Select Case _ComboType
                    Case "電圧"
                        dtTempData = Library.GetCombo_Voltage(sSeriesType)

                        If dtTempData Is Nothing Then
                            Exit Sub
                        Else
                            ' Here the source is bound before the members; until DisplayMember is
                            ' set, the Text override maps the row type name to an empty string.
                            Me.DataSource = dtTempData
                            Me.ValueMember = "電圧"
                            Me.DisplayMember = "電圧名"
                        End If

                    Case "ドライバタイプ"
                        If String.IsNullOrEmpty(_Voltage) Then
                            Exit Sub
                        Else
                            dtTempData = Library.GetCombo_DriverType(sSeriesType, _Voltage)

                            If dtTempData Is Nothing Then
                                Exit Sub
                            Else
                                Me.DataSource = dtTempData
                                Me.ValueMember = "ドライバタイプ"
                                Me.DisplayMember = "ドライバタイプ名"
                            End If
                        End If

                    Case "シリーズ"
                        '未選択なら処理を行わない
                        If String.IsNullOrEmpty(_Voltage) Then Exit Sub
                        If String.IsNullOrEmpty(_DriverType) Then Exit Sub

                        dtTempData = Library.GetCombo_Series(sSeriesType, _Voltage, _DriverType)

                        If dtTempData Is Nothing Then
                            Exit Sub
                        Else
                            Me.DataSource = dtTempData
                            Me.ValueMember = "シリーズ"
                            Me.DisplayMember = "シリーズ名"
                        End If

                    Case "ギヤ種類"
                        '未選択なら処理を行わない
                        If String.IsNullOrEmpty(_Voltage) Then Exit Sub
                        If String.IsNullOrEmpty(_DriverType) Then Exit Sub
                        If String.IsNullOrEmpty(_Series) Then Exit Sub

                        dtTempData = Library.GetCombo_Gear(sSeriesType, _Voltage, _DriverType, _Series)

                        If dtTempData Is Nothing Then
                            Exit Sub
                        Else
                            Me.DataSource = dtTempData
                            Me.ValueMember = "ギヤ"
                            Me.DisplayMember = "ギヤ名"
                        End If

                    Case "電磁B"
                        '未選択なら処理を行わない
                        If String.IsNullOrEmpty(_Voltage) Then Exit Sub
                        If String.IsNullOrEmpty(_DriverType) Then Exit Sub
                        If String.IsNullOrEmpty(_Series) Then Exit Sub
                        If String.IsNullOrEmpty(_Gear) Then Exit Sub

                        dtTempData = Library.GetCombo_ElectromagneticB(sSeriesType, _Voltage, _DriverType, _Series, _Gear)

                        If dtTempData Is Nothing Then
                            Exit Sub
                        Else
                            Me.DataSource = dtTempData
                            Me.ValueMember = "電磁ブレーキ"
                            Me.DisplayMember = "有無"

                        End If

                    ' The cable list additionally needs a specific series and gear: either one
                    ' equal to CDefCom.p_strAll exits with an empty list.
                    Case "ケーブルの長さ"
                        '未選択なら処理を行わない
                        If String.Equals(_Series, CDefCom.p_strAll) Then Exit Sub
                        If String.Equals(_Gear, CDefCom.p_strAll) Then Exit Sub
                        If String.IsNullOrEmpty(_Voltage) Then Exit Sub
                        If String.IsNullOrEmpty(_DriverType) Then Exit Sub
                        If String.IsNullOrEmpty(_Series) Then Exit Sub
                        If String.IsNullOrEmpty(_Gear) Then Exit Sub
                        If String.IsNullOrEmpty(_ElectroBrake) Then Exit Sub

                        dtTempData = Library.GetCombo_CableLength(sSeriesType, _Voltage, _DriverType, _Series, _Gear, _ElectroBrake)

                        If dtTempData Is Nothing Then
                            Exit Sub
                        Else
                            Me.DataSource = dtTempData
                            Me.ValueMember = "ケーブル長"
                            Me.DisplayMember = "ケーブル名"
                        End If

                End Select
                'リセット
                Me.Reset()

            Case Else
                ' Any other ComboType text, which the non-exclusive converter allows, leaves the
                ' list cleared and skips Reset.
                Exit Select
        End Select

    End Sub

    ''' <summary>
    ''' コントロールのリセット
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Reset()
        _ErrorDescription = ""

        ' An empty list, e.g. a query returning no rows, leaves the selection untouched; the
        ' colour is still updated below.
        If Me.Items.Count = 0 Then
            '何もしない
        ElseIf (_DefaultValue = "" Or _DefaultValue = "先頭を選択") Then
            '何もしない
        ElseIf _DefaultValue = "選択無し" Then
            ' -1 clears the selection, so Text and Value then read as empty.
            Me.SelectedIndex = -1
        Else
            ' Any other text is treated as a value key: DefaultValue 5 selects the row whose
            ' ValueMember column holds 5.
            Me.Value = _DefaultValue
        End If

        '未入力チェックを行う
        CheckValue()
        '背景色を変える
        ChangeBackColor()
    End Sub

    ''' <summary>
    ''' 入力値のチェック
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckValue()
    End Sub

    ''' <summary>
    ''' コントロールの色をエラー有無によって変える処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChangeBackColor()
        ' Disabled wins over error: a disabled control is Silver even with an error description.
        If Me.Enabled = False Then
            Me.BackColor = CST_COLOR_UNENABLE
        Else
            If _ErrorDescription = "" Then
                Me.BackColor = CST_COLOR_NORMAL
            Else
                Me.BackColor = CST_COLOR_ERROR
            End If
        End If

    End Sub

    ''' <summary>
    ''' チェック処理実行イベント
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Validate()
        ' Runs the same clearing, base Validating and recolouring as losing focus; the Cancel flag
        ' set by handlers is not read back.
        Me.OnValidating(New CancelEventArgs)
    End Sub

    ''' <summary>
    ''' デフォルト値のコンバータ
    ''' </summary>
    Public Class DefaultValueConverter
        Inherits StringConverter

        ''' <summary>
        ''' Suggested DefaultValue entries: 先頭を選択 keeps the selection as bound, 選択無し leaves nothing
        ''' selected.
        ''' </summary>
        Private _DefaultValue As TypeConverter.StandardValuesCollection = _
            New StandardValuesCollection(New String() {"先頭を選択", "選択無し"})

        Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function

        ''' <summary>
        ''' False lets the property grid accept typed text besides the listed entries; Reset treats
        ''' such text as a value to select.
        ''' </summary>
        Public Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) As Boolean
            Return False
        End Function

        Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
            Return _DefaultValue
        End Function
    End Class

    ''' <summary>
    ''' コンボの種類のコンバータ
    ''' </summary>
    Public Class ComboTypeConverter
        Inherits StringConverter

        ''' <summary>
        ''' The nine types handled by Initialize's Select Case, offered as suggestions in the
        ''' property grid; other text can still be typed.
        ''' </summary>
        Private ComboType As TypeConverter.StandardValuesCollection = _
            New StandardValuesCollection(New String() {"材質", "ねじ部効率", "予圧荷重", _
                  "シリーズ", "電圧", "ギヤ種類", "電磁B", "ドライバタイプ", "ケーブルの長さ"})

        Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function

        Public Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) As Boolean
            Return False
        End Function

        Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
            Return ComboType
        End Function
    End Class

End Class
