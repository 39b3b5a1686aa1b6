' Computes the moment of inertia of a cylinder (tab 0), a ring (tab 1), a rectangular block (tab
' 2) or the tab-3 case from the numbers on four tabs, and shows it in kg·cm² in lblInertia0. Small
' index functions map a tab number to that tab's controls, so FrmSet and GetInertiaValue can treat
' the tabs alike. Radio and combo handlers call FrmSet to enable or lock the length, mass, density
' and size boxes to match the chosen axis option and mass mode. Edits clear the result and
' re-enable btnCalc. Pressing the calc button runs the error check and then GetInertiaValue, which
' reads the active tab, converts mm to m and g/cm³ to kg/m³, may derive the mass and write it
' back, and can add a parallel-axis term before formatting the result.
Option Strict Off
Option Explicit On

Partial Public Class frmOMS1S14
    Inherits BaseForm

    ''' <summary>
    ''' フォームロード
    ''' </summary>
    ''' <param name="sender">オブジェクト</param>
    ''' <param name="e">イベント</param>
    ''' <remarks></remarks>
    Private Sub frmJALNOTIA1S14_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown


        ' Every tab is reset before the status message is set, so the form starts with zeros and
        ' counts of 1. InitDispInertiaInfo logs any exception and rethrows it; it is shown here
        ' and logged a second time under this method's name.
        Try
            'フォームの初期化
            Call InitDispInertiaInfo()              '表示の設定

            ' btnClick disables this button after each calculation and the change handlers turn it
            ' back on, so it starts enabled while no result is shown.
            btnCalc.Enabled = True                  '基本設計のパラメータ「b」計算を行うためONに設定


            Call SetStatusMessage("STS0002")        '80002=処理が終了しました。

        Catch ex As Exception
            MessageBox.Show(ex.Message, "JALNOTIA", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub


    ''' <summary>
    ''' フォームの初期化
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitDispInertiaInfo()
        ' Each shape tab gets axis option 0, mass mode 1 (mass computed from density) and offset
        ' option 0 (no parallel-axis term). Setting Checked raises the matching CheckedChanged
        ' handler whenever the value actually changes, which lays out the boxes through FrmSet.
        Try
            '============ タグを設定 ==================================================================================
            '
            'タブ1～3
            '
            radXY00.Checked = True                'X-Y方向操作 Ｘ-Ｙ
            radMode01.Checked = True
            ' With offset option 0 checked, radHensin0_CheckedChanged disables the H box, and
            ' GetInertiaValue leaves out the M·H²·K term.
            radHensin00.Checked = True


            TextD10.Text = "0"                       ' 直径 Ｄ１
            TextL0.Text = "0"                       '  軸方向長さ Ｌ
            ' Stepping through -1 makes the index change even when it is already 0, so
            ' cboMaterial_SelectedValueChanged has a change to react to and can copy the
            ' material's numeric Value into the density box.
            cboMaterial(0).SelectedIndex = -1
            cboMaterial(0).SelectedIndex = 0
            TextM0.Text = "0"                       '  質量 Ｍ
            TextH0.Text = "0"                       '  重心の位置 Ｈ
            ' Counts start at 1 because every inertia term is multiplied by the count; a 0 here
            ' would make the result 0.
            TextKosuu0.Text = "1"                   '  個数
            ' Clearing the result label means no value is shown until btnCalc is pressed.
            lblInertia0.Text = String.Empty

            radXY10.Checked = True
            radMode11.Checked = True
            radHensin10.Checked = True

            TextD11.Text = "0"                       ' 直径 Ｄ１
            ' TextD2 is the ring's second size, which GetInertiaValue reads as B.
            TextD2.Text = "0"
            TextL1.Text = "0"
            cboMaterial(1).SelectedIndex = -1
            cboMaterial(1).SelectedIndex = 0
            TextM1.Text = "0"                       '  質量 Ｍ
            TextH1.Text = "0"                       '  重心の位置 Ｈ
            TextKosuu1.Text = "1"                       '  個数
            lblInertia0.Text = String.Empty

            radXY20.Checked = True
            radMode21.Checked = True
            radHensin20.Checked = True

            ' On the block tab GetInertiaValue reads TextA0 as B, TextB as C and TextC as the
            ' length L.
            TextA0.Text = "0"                   ' 長さ Ｂ
            TextB.Text = "0"                   ' 幅 Ａ
            TextC.Text = "0"                  ' 高さ Ｃ

            cboMaterial(2).SelectedIndex = -1
            cboMaterial(2).SelectedIndex = 0
            TextM2.Text = "0"                       '  質量 Ｍ
            TextH2.Text = "0"                 ' 重心の位置 Ｈ
            TextKosuu2.Text = "1"                       '  個数
            lblInertia0.Text = String.Empty

            '
            ' タブ4
            '
            TextA1.Text = "0"
            ' Tab 4 takes only a size, a mass and a count; it has no mode, axis or offset options.
            TextM3.Text = "0"
            TextKosuu3.Text = "1"
            lblInertia0.Text = String.Empty

        Catch ex As Exception
            ' Logged, then rethrown so the Shown handler reports it in a message box.
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try


    End Sub

    ''' <summary>
    ''' ラベルを一つ返却する関数。(慣性モーメントのDraw用に必要)
    ''' </summary>
    ''' <param name="index"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function lblInertia(ByVal index As Integer) As Label
        ' Only index 0 is mapped because one result label serves all tabs; any other index returns
        ' Nothing.
        Select Case index
            Case 0
                Return lblInertia0
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' コンボボックスを返却する関数
    ''' </summary>
    ''' <param name="index"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function cboMaterial(ByVal index As Integer) As ctlComboBox
        ' Index follows the tab order: 0 cylinder, 1 ring, 2 block; any other index returns
        ' Nothing.
        Select Case index
            Case 0 : Return cboMaterial0
            Case 1 : Return cboMaterial1
            Case 2 : Return cboMaterial2
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' 指定された軸を変更できるようにする関数
    ''' </summary>
    ''' <param name="index">円筒(index=0),円環(index=1),四角(index=2)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function opMode0(ByVal index As Integer) As ctlRadioButton
        ' In GetInertiaValue, index 0 is the mode where the mass is typed directly and index 1 the
        ' mode where it is computed from density and size; opMode1 and opMode2 do the same for
        ' tabs 1 and 2.
        Select Case index
            Case 0 : Return radMode00
            Case 1 : Return radMode01
        End Select
        Return Nothing
    End Function
    Private Function opMode1(ByVal index As Integer) As ctlRadioButton
        Select Case index
            Case 0 : Return radMode10
            Case 1 : Return radMode11
        End Select
        Return Nothing
    End Function
    Private Function opMode2(ByVal index As Integer) As ctlRadioButton
        Select Case index
            Case 0 : Return radMode20
            Case 1 : Return radMode21
        End Select
        Return Nothing
    End Function


    ''' <summary>
    ''' 作用点を返却指定された軸を変更できるようにする関数
    ''' </summary>
    ''' <param name="index">円筒(index=0),円環(index=1),四角(index=2)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function optHensin0(ByVal index As Integer) As ctlRadioButton
        ' Index 1 turns on the parallel-axis term M·H²·K in GetInertiaValue and index 0 leaves it
        ' off; optHensin1 and optHensin2 serve tabs 1 and 2.
        Select Case index
            Case 0 : Return radHensin00
            Case 1 : Return radHensin01
        End Select
        Return Nothing
    End Function
    Private Function optHensin1(ByVal index As Integer) As ctlRadioButton
        Select Case index
            Case 0 : Return radHensin10
            Case 1 : Return radHensin11
        End Select
        Return Nothing
    End Function
    Private Function optHensin2(ByVal index As Integer) As ctlRadioButton
        Select Case index
            Case 0 : Return radHensin20
            Case 1 : Return radHensin21
        End Select
        Return Nothing
    End Function


    ''' <summary>
    ''' 軸方向・軸角度指定を返却する関数
    ''' </summary>
    ''' <param name="index">円筒(index=0),円環(index=1),四角(index=2)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function optXY0(ByVal index As Integer) As ctlRadioButton
        ' Index 0 selects the formula about the shape's own axis, and index 1 the axis-angle
        ' formula that also uses the length L; FrmSet enables L whenever index 1 is checked.
        Select Case index
            Case 0 : Return radXY00
            Case 1 : Return radXY01
        End Select
        Return Nothing
    End Function
    Private Function optXY1(ByVal index As Integer) As ctlRadioButton
        Select Case index
            Case 0 : Return radXY10
            Case 1 : Return radXY11
        End Select
        Return Nothing
    End Function
    Private Function optXY2(ByVal index As Integer) As ctlRadioButton
        Select Case index
            Case 0 : Return radXY20
            Case 1 : Return radXY21
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' 文字列長さ・軸角度・幅・外半径Ａを返却する関数
    ''' </summary>
    ''' <param name="index"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function TextA(ByVal index As Integer) As ctlNumberBox
        ' TextA0 belongs to the block tab and TextA1 to tab 4; no other index is mapped.
        Select Case index
            Case 0 : Return TextA0
            Case 1 : Return TextA1
        End Select
        Return Nothing
    End Function
    ''' <summary>
    ''' 直径Ｄ・内半径Ｂを返却する関数
    ''' </summary>
    ''' <param name="index"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function TextD1(ByVal index As Integer) As ctlNumberBox
        ' Index 0 is the cylinder's D and index 1 the ring's D; the ring's B is read straight from
        ' TextD2.
        Select Case index
            Case 0 : Return TextD10
            Case 1 : Return TextD11
        End Select
        Return Nothing
    End Function
    ''' <summary>
    ''' 作用点Ｈを返却する関数
    ''' </summary>
    ''' <param name="index"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function TextH(ByVal index As Integer) As ctlNumberBox
        ' Tab 4 has no H box, because its result never adds the parallel-axis term.
        Select Case index
            Case 0 : Return TextH0
            Case 1 : Return TextH1
            Case 2 : Return TextH2
        End Select
        Return Nothing
    End Function
    ''' <summary>
    ''' 高さ・長さＬを返却する関数
    ''' </summary>
    ''' <param name="index"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function TextL(ByVal index As Integer) As ctlNumberBox
        ' Only tabs 0 and 1 have an L box; the block's length is TextC and is read by name.
        Select Case index
            Case 0 : Return TextL0
            Case 1 : Return TextL1

        End Select
        Return Nothing
    End Function
    ''' <summary>
    ''' 質量Ｍを返却する関数
    ''' </summary>
    ''' <param name="index"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function TextM(ByVal index As Integer) As ctlNumberBox
        ' Index 3 is the tab-4 mass; this is the only per-tab accessor that reaches tab 4.
        Select Case index
            Case 0 : Return TextM0
            Case 1 : Return TextM1
            Case 2 : Return TextM2
            Case 3 : Return TextM3
        End Select
        Return Nothing
    End Function
    ''' <summary>
    ''' 密度Φを返却関数
    ''' </summary>
    ''' <param name="index"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function TextP(ByVal index As Integer) As ctlNumberBox
        ' Density boxes exist for tabs 0–2 only. GetInertiaValue multiplies their value by 1000,
        ' taking it as g/cm³ and giving kg/m³.
        Select Case index
            Case 0 : Return TextP0
            Case 1 : Return TextP1
            Case 2 : Return TextP2
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' タブ切り替え時の処理
    ''' </summary>
    ''' <param name="sender">オブジェクト</param>
    ''' <param name="e">イベント</param>
    ''' <remarks></remarks>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, _
                                       ByVal e As System.EventArgs) _
                                       Handles TabControl1.SelectedIndexChanged
        Dim cCalcDataBase As CCalcData = Nothing                  'クラス(CCalcData:計算基本設計)

        ' The chosen tab is stored in m_iTabKbn and calc is re-enabled for the new tab;
        ' GetInertiaValue itself reads TabControl1.SelectedIndex.
        Try
            '選択されたタブのインデックス値の取得
            m_iTabKbn = TabControl1.SelectedIndex

            '計算ボタンを使用可に設定
            btnCalc.Enabled = True

        Catch ex As Exception
            MessageBox.Show(ex.Message, "JALNOTIA", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' テキストボックスフォーカスアウト時の処理
    ''' </summary>
    ''' <param name="sender">オブジェクト</param>
    ''' <param name="e">イベント</param>
    ''' <remarks></remarks>
    Private Sub textNum_Validating(ByVal sender As Object, _
                                   ByVal e As System.ComponentModel.CancelEventArgs)

        Try
            ' When focus moves to a control with a lower TabIndex, such as an earlier box,
            ' validation is skipped and the move is allowed.
            If (CType(sender, Control).TabIndex > Me.ActiveControl.TabIndex) Then
                Exit Sub
            End If
            ' Unless the back button is taking focus, FindErrorControl(sender) must pass.
            ' Otherwise the box turns the error colour, p_bValidate is set and Cancel keeps focus
            ' in the box.
            If (Not Me.ActiveControl.Name.Equals("btnBack")) Then
                If (Not Me.FindErrorControl(sender)) Then
                    'フォーカスをあてると入力した値が消えます｡
                    CType(sender, ctlNumberBox).BackColor = CST_COLOR_ERRORFOCUS
                    p_bValidate = True
                    e.Cancel = True
                    Exit Sub
                End If
            End If

            ' Count boxes also get an IsInteger check on the decimal value. Text that CDec cannot
            ' convert raises an exception, which the Catch below reports and logs without
            ' cancelling the focus change.
            If TypeOf sender Is ctlNumberBox Then
                If CType(sender, ctlNumberBox).Name = "TextKosuu0" OrElse _
                   CType(sender, ctlNumberBox).Name = "TextKosuu1" OrElse _
                   CType(sender, ctlNumberBox).Name = "TextKosuu2" OrElse _
                   CType(sender, ctlNumberBox).Name = "TextKosuu3" Then
                    '個数
                    Dim cCalc As CCalc = Nothing                  'クラス(CCalc:出力処理クラス)

                    cCalc = New CCalc
                    If Not cCalc.IsInteger(CDec(CType(sender, ctlNumberBox).Text.Trim)) Then
                        MsgBox(CType(sender, ctlNumberBox).ErrorCode, ProgramNm)
                        CType(sender, ctlNumberBox).BackColor = CST_COLOR_ERRORFOCUS
                        p_bValidate = True
                        e.Cancel = True  '値を受理しない。フォーカスを保持する。
                        Exit Sub
                    End If
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "JALNOTIA", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' 数値更新時の処理
    ''' </summary>
    ''' <param name="sender">オブジェクト</param>
    ''' <param name="e">イベント</param>
    ''' <remarks></remarks>
    Private Sub textNum_TextChanged(ByVal sender As Object, _
                                    ByVal e As System.EventArgs)

        ' Any edit makes the shown result stale, so the label is cleared and calc re-enabled until
        ' btnCalc is pressed again.
        Try
            '表示の設定
            lblInertia0.Text = String.Empty

            '計算ボタンを使用可に設定
            btnCalc.Enabled = True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "JALNOTIA", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' 密度変更処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboMaterial_SelectedValueChanged(ByVal sender As Object, _
                                                 ByVal e As System.EventArgs) Handles cboMaterial0.SelectedValueChanged, _
                                                                                      cboMaterial1.SelectedValueChanged, _
                                                                                      cboMaterial2.SelectedValueChanged
        Dim index As Integer

        ' Any sender other than the first two combos is treated as index 2.
        If sender Is cboMaterial0 Then
            index = 0
        ElseIf sender Is cboMaterial1 Then
            index = 1
        Else
            index = 2
        End If

        ' For a listed material, a numeric Value is copied as the density. For
        ' p_strZaisitu_Sonota, or a non-numeric Value, the density box keeps what the user typed.
        If Not cboMaterial(index).Text.Equals(p_strZaisitu_Sonota) Then
            If IsNumeric(cboMaterial(index).Value) Then
                TextP(index).Text = cboMaterial(index).Value
            End If
        End If

        ' FrmSet then re-applies the density box's read-only state, which depends on whether
        ' p_strZaisitu_Sonota is selected.
        FrmSet(index)
        btnCalc.Enabled = True
    End Sub

    ''' <summary>
    ''' 軸方向・軸角度変更処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub radXY0_CheckedChanged(ByVal sender As Object, _
                                      ByVal e As System.EventArgs) Handles radXY01.CheckedChanged, _
                                                                           radXY00.CheckedChanged
        ' If neither mode button is checked, checking mode 1 raises radMode0_CheckedChanged, which
        ' runs FrmSet. Otherwise FrmSet runs here, so the L box follows the new axis option either
        ' way.
        If Not opMode0(0).Checked And Not opMode0(1).Checked Then
            opMode0(1).Checked = True
        Else
            FrmSet(0)
        End If
    End Sub
    Private Sub radXY1_CheckedChanged(ByVal sender As Object, _
                                      ByVal e As System.EventArgs) Handles radXY11.CheckedChanged, _
                                                                           radXY10.CheckedChanged
        ' Same rule as tab 0, applied to the ring tab's buttons.
        If Not opMode1(0).Checked And Not opMode1(1).Checked Then
            opMode1(1).Checked = True
        Else
            FrmSet(1)
        End If
    End Sub
    Private Sub radXY2_CheckedChanged(ByVal sender As Object, _
                                      ByVal e As System.EventArgs) Handles radXY21.CheckedChanged, _
                                                                           radXY20.CheckedChanged
        ' Same rule as tab 0, applied to the block tab's buttons.
        If Not opMode2(0).Checked And Not opMode2(1).Checked Then
            opMode2(1).Checked = True
        Else
            FrmSet(2)
        End If
    End Sub
    ''' <summary>
    ''' 寸法・質量変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub radMode0_CheckedChanged(ByVal sender As Object, _
                                        ByVal e As System.EventArgs) Handles radMode00.CheckedChanged, _
                                                                             radMode01.CheckedChanged
        ' Switching between typed mass and density mode changes which boxes are editable, so
        ' FrmSet re-lays out the tab.
        FrmSet(0)
    End Sub
    Private Sub radMode1_CheckedChanged(ByVal sender As Object, _
                                        ByVal e As System.EventArgs) Handles radMode10.CheckedChanged, _
                                                                             radMode11.CheckedChanged
        FrmSet(1)
    End Sub
    Private Sub radMode2_CheckedChanged(ByVal sender As Object, _
                                        ByVal e As System.EventArgs) Handles radMode20.CheckedChanged, _
                                                                             radMode21.CheckedChanged
        FrmSet(2)
    End Sub

    ''' <summary>
    ''' 作用点強制(平行移動用)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub radHensin0_CheckedChanged(ByVal sender As Object, _
                                          ByVal e As System.EventArgs) Handles radHensin01.CheckedChanged, _
                                                                               radHensin00.CheckedChanged
        ' Option 0 means no offset, so H is disabled and not read; option 1 enables H for the
        ' parallel-axis term.
        If radHensin00.Checked Then
            TextH(0).Enabled = False
        Else
            TextH(0).Enabled = True
        End If
        '計算ボタンを使用可に設定
        btnCalc.Enabled = True
    End Sub
    Private Sub radHensin1_CheckedChanged(ByVal sender As Object, _
                                          ByVal e As System.EventArgs) Handles radHensin11.CheckedChanged, _
                                                                               radHensin10.CheckedChanged
        ' Same as tab 0, for the ring's H box.
        If radHensin10.Checked Then
            TextH(1).Enabled = False
        Else
            TextH(1).Enabled = True
        End If
        '計算ボタンを使用可に設定
        btnCalc.Enabled = True
    End Sub
    Private Sub radHensin2_CheckedChanged(ByVal sender As Object, _
                                          ByVal e As System.EventArgs) Handles radHensin21.CheckedChanged, _
                                                                               radHensin20.CheckedChanged
        ' Same as tab 0, for the block's H box.
        If radHensin20.Checked Then
            TextH(2).Enabled = False
        Else
            TextH(2).Enabled = True
        End If
        '計算ボタンを使用可に設定
        btnCalc.Enabled = True
    End Sub

    ''' <summary>
    ''' タブ内設定処理
    ''' </summary>
    ''' <param name="aiSelTab"></param>
    ''' <remarks></remarks>
    Private Sub FrmSet(ByVal aiSelTab As Integer)
        Try
            ' Each case sets three things for its tab: whether L or the size boxes are editable,
            ' whether mass or density is the input, and a default density.
            Select Case aiSelTab
                Case 0
                    ' L is needed when the axis-angle formula uses it or when the mass comes from
                    ' density. Only typed mass with the own-axis formula (optXY0(0) and
                    ' opMode0(0)) disables it.
                    If optXY0(1).Checked OrElse opMode0(1).Checked Then
                        TextL(0).Enabled = True
                    Else
                        TextL(0).Enabled = False
                    End If

                    ' The second argument is Not opMode0(0).Checked, so it is True in density
                    ' mode, where GetInertiaValue fills the mass box.
                    Call TextCtrlReadnly(TextM(0), Not opMode0(0).Checked)
                    ' The material combo and the density box are enabled only in density mode.
                    Dim bEnabled = Not opMode0(0).Checked
                    cboMaterial(0).Enabled = bEnabled
                    If Not bEnabled Then
                        TextP(0).Enabled = bEnabled
                    Else
                        TextP(0).Enabled = bEnabled
                        ' A listed material supplies the density, so the box is passed True. With
                        ' p_strZaisitu_Sonota the user types the density, so the box is enabled
                        ' and passed False.
                        If Not cboMaterial(0).Text.Equals(p_strZaisitu_Sonota) Then
                            Call TextCtrlReadnly(TextP(0), True)
                        Else
                            TextP(0).Enabled = True
                            Call TextCtrlReadnly(TextP(0), False)
                        End If
                    End If

                    ' When the mass box is disabled and the density is blank, the listed
                    ' material's Value fills it, so the density calculation has an input.
                    If Not TextM(0).Enabled Then
                        '材料
                        If String.IsNullOrEmpty(TextP(0).Text.Trim) AndAlso _
                            Not cboMaterial(0).Text.Equals(p_strZaisitu_Sonota) Then
                            TextP(0).Text = cboMaterial(0).Value
                        End If
                    End If

                Case 1
                    ' Same rules as the cylinder tab. In the p_strZaisitu_Sonota branch only False
                    ' is passed, because Enabled was already set from bEnabled.
                    If optXY1(1).Checked OrElse opMode1(1).Checked Then
                        TextL(1).Enabled = True
                    Else
                        TextL(1).Enabled = False
                    End If

                    Call TextCtrlReadnly(TextM(1), Not opMode1(0).Checked)
                    Dim bEnabled = Not opMode1(0).Checked
                    cboMaterial(1).Enabled = bEnabled
                    If Not bEnabled Then
                        TextP(1).Enabled = bEnabled
                    Else
                        TextP(1).Enabled = bEnabled
                        If Not cboMaterial(1).Text.Equals(p_strZaisitu_Sonota) Then
                            Call TextCtrlReadnly(TextP(1), True)
                        Else
                            Call TextCtrlReadnly(TextP(1), False)
                        End If
                    End If

                    If Not TextM(1).Enabled Then
                        '材料
                        If String.IsNullOrEmpty(TextP(1).Text.Trim) AndAlso _
                            Not cboMaterial(1).Text.Equals(p_strZaisitu_Sonota) Then
                            TextP(1).Text = cboMaterial(1).Value
                        End If
                    End If

                Case 2
                    ' The block tab has no separate L box; instead FrmSet switches its size boxes
                    ' below.
                    Call TextCtrlReadnly(TextM(2), Not opMode2(0).Checked)
                    Dim bEnabled = Not opMode2(0).Checked
                    cboMaterial(2).Enabled = bEnabled
                    If Not bEnabled Then
                        TextP(2).Enabled = bEnabled
                    Else
                        TextP(2).Enabled = bEnabled
                        If Not cboMaterial(2).Text.Equals(p_strZaisitu_Sonota) Then
                            Call TextCtrlReadnly(TextP(2), True)
                        Else
                            Call TextCtrlReadnly(TextP(2), False)
                        End If
                    End If
                    ' With typed mass, only the sizes the formula needs stay editable. The
                    ' own-axis formula M·(B²+C²)/12 uses B (TextA0) but not L (TextC); the
                    ' axis-angle formula M·(C²+L²)/12 uses L but not B. In density mode all three
                    ' feed the mass.
                    If opMode2(0).Checked Then
                        TextA(0).Enabled = optXY2(0).Checked
                        TextC.Enabled = Not optXY2(0).Checked
                    Else
                        TextA(0).Enabled = True
                        TextC.Enabled = True
                    End If

                    If Not TextM(2).Enabled Then
                        '材料
                        If String.IsNullOrEmpty(TextP(2).Text.Trim) AndAlso _
                            Not cboMaterial(2).Text.Equals(p_strZaisitu_Sonota) Then
                            TextP(2).Text = cboMaterial(2).Value
                        End If
                    End If
            End Select

            ' Any layout change can change the result, so calc is re-enabled.
            btnCalc.Enabled = True
        Catch ex As Exception
            ' Logged under FrmSet's name, then rethrown to the caller.
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' ボタンクリック時の処理
    ''' </summary>
    ''' <param name="sender">オブジェクト</param>
    ''' <param name="e">イベント</param>
    ''' <remarks></remarks>
    Private Sub btnClick(ByVal sender As Object, _
                         ByVal e As System.EventArgs)

        Try
            ' The sender's position in m_btnCtrl picks the action: 0 calculates and 1 closes. A
            ' sender that is not in the array gives -1, and nothing happens.
            Select Case System.Array.IndexOf(m_btnCtrl, sender)

                '基本設計
                Case 0

                    ' Error colours are reset before FindErrorControl(Nothing) checks the inputs;
                    ' if the check fails, the method stops before any calculation.
                    Call InitTextColor()
                    If Not Me.FindErrorControl(Nothing) Then
                        Exit Sub
                    End If

                    ' GetInertiaValue also returns normally when it stops at a range error, so the
                    ' button is disabled in that case too, until an edit re-enables it.
                    Call GetInertiaValue()


                    'ボタン使用不可に設定
                    btnCalc.Enabled = False

                    Exit Sub

                    '戻る
                Case 1

                    ApplicationEnd = False
                    Me.Close()
                    Exit Sub
            End Select

        Catch ex As Exception
            ' Exceptions rethrown by GetInertiaValue, for example from CDec on a count box, are
            ' shown here.
            MessageBox.Show(ex.Message, "JALNOTIA", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        Finally

        End Try
    End Sub

    '''' <summary>
    '''' 基本設計
    '''' </summary>
    '''' <remarks></remarks>
    Private Sub GetInertiaValue()
        Dim D, H, B, C, L, M, Φ, I, I0, K As Double
        ' hensin stays False unless the current tab's offset option 1 is checked, so tab 3 and any
        ' unmatched tab never add M·H²·K.
        Dim hensin As Boolean
        Dim cCalc As CCalc = Nothing


        Try
            cCalc = New CCalc

            Select Case TabControl1.SelectedIndex
                Case 0
                    '円筒
                    D = Val(TextD1(0).Text) / 1000                              '直径 D(mm → m)
                    ' Own-axis case, I0 = M·D²/8 per body. For example, typed M = 10 kg and D =
                    ' 100 mm (0.1 m) give 10·0.01/8 = 0.0125 kg·m², shown later as 125.000 kg·cm²
                    ' for a count of 1.
                    If optXY0(0).Checked Then
                        '軸方向を使用
                        If opMode0(0).Checked Then
                            '質量直接
                            M = Val(TextM(0).Text)                              '質量直接
                        Else
                            '密度から算出
                            Φ = Val(TextP(0).Text) * 1000                       '密度 Φ(g/cm3 → kg/m3)
                            L = Val(TextL(0).Text) / 1000                       '軸方向長さ Ｌ(mm→ m)
                            ' Mass of a solid cylinder: with D and L in m and Φ in kg/m³,
                            ' G_PI·Φ·L·D²/4 gives kg.
                            M = G_PI * Φ * L * (D ^ 2) / 4                      '質量 Ｍ
                            ' The rounded mass must not exceed 99999.99. Above that the mass box
                            ' and result are cleared and the method stops.
                            If cCalc.CalcRound(M, 2) > 99999.99 Then
                                MsgBox("ERR_R0086", ProgramNm)
                                ErrMassColor()
                                TextM(0).Text = String.Empty
                                lblInertia(0).Text = String.Empty
                                Exit Sub
                            Else
                                ' The computed mass is written back rounded to 2 places, while the
                                ' inertia below uses the unrounded M.
                                TextM(0).Text = cCalc.CalcRound(M, 2).ToString
                            End If
                        End If
                        '慣性モーメント I0 = M / 8  * D^2
                        I0 = M * (D ^ 2) / 8 * CDec(TextKosuu0.Text)
                        I = I0
                    Else
                        '軸角度を使用
                        L = Val(TextL(0).Text) / 1000                           '軸方向長さ Ｌ(mm→ m)
                        If opMode0(0).Checked Then
                            '質量直接
                            M = Val(TextM(0).Text)                              '質量直接
                        Else
                            '密度から算出
                            Φ = Val(TextP(0).Text) * 1000                       '密度 Φ(g/cm3 → kg/m3)
                            M = G_PI * Φ * L * (D ^ 2) / 4                      '質量 Ｍ
                            If cCalc.CalcRound(M, 2) > 99999.99 Then
                                MsgBox("ERR_R0086", ProgramNm)
                                ErrMassColor()
                                TextM(0).Text = String.Empty
                                lblInertia(0).Text = String.Empty
                                Exit Sub
                            Else
                                TextM(0).Text = cCalc.CalcRound(M, 2).ToString
                            End If
                        End If
                        '慣性モーメント I0 = M * (D^2 / 4 + L^2 / 3)  / 4 
                        I0 = M * ((D ^ 2 / 4) + (L ^ 2 / 3)) / 4 * CDec(TextKosuu0.Text)
                        I = I0
                    End If

                    '平行移動　慣性モーメント I = I0 + M * H^2
                    hensin = optHensin0(1).Checked
                    If optHensin0(1).Checked Then
                        H = Val(TextH(0).Text) / 1000                           '重量の位置 H(mm→ m)
                        ' K is the same count that scaled I0, because the shared step multiplies
                        ' M·H² by K.
                        K = CDec(TextKosuu0.Text)
                    End If
                Case 1
                    '円環
                    D = Val(TextD1(1).Text) / 1000                              '外半径 D(mm → m)
                    B = Val(TextD2.Text) / 1000                                '内半径 B(mm → m)
                    If optXY1(0).Checked Then
                        '軸方向を使用
                        If opMode1(0).Checked Then
                            '質量直接
                            M = Val(TextM(1).Text)                              '質量直接
                        Else
                            '密度から算出
                            Φ = Val(TextP(1).Text) * 1000                       '密度 Φ(g/cm3 → kg/m3)
                            L = Val(TextL(1).Text) / 1000                       '軸方向長さ Ｌ(mm→ m)
                            ' Abs gives the same mass whichever of D and B is larger. For example,
                            ' D = 0.1 and B = 0.06 give 0.0064, and swapping them gives the same
                            ' value.
                            M = G_PI * Φ * L * System.Math.Abs((D ^ 2 - B ^ 2)) / 4    '質量 Ｍ
                            If cCalc.CalcRound(M, 2) > 99999.99 Then
                                MsgBox("ERR_R0086", ProgramNm)
                                ErrMassColor()
                                TextM(1).Text = String.Empty
                                lblInertia(0).Text = String.Empty
                                Exit Sub
                            Else
                                TextM(1).Text = cCalc.CalcRound(M, 2).ToString
                            End If
                        End If
                        '慣性モーメント I0 = M * (D ^ 2 + B ^ 2) / 8 
                        I0 = M * (D ^ 2 + B ^ 2) / 8 * CDec(TextKosuu1.Text)
                        I = I0
                    Else
                        '軸角度を使用
                        L = Val(TextL(1).Text) / 1000                           ' 軸方向長さ Ｌ(mm→ m)
                        If opMode1(0).Checked Then
                            '質量直接
                            M = Val(TextM(1).Text)                              '質量直接
                        Else
                            '密度から算出
                            Φ = Val(TextP(1).Text) * 1000                       '密度 Φ(g/cm3 → kg/m3)
                            M = G_PI * Φ * L * System.Math.Abs((D ^ 2 - B ^ 2)) / 4    '質量 Ｍ
                            If cCalc.CalcRound(M, 2) > 99999.99 Then
                                MsgBox("ERR_R0086", ProgramNm)
                                ErrMassColor()
                                TextM(1).Text = String.Empty
                                lblInertia(0).Text = String.Empty
                                Exit Sub
                            Else
                                TextM(1).Text = cCalc.CalcRound(M, 2).ToString
                            End If
                        End If
                        '慣性モーメント I0 = M * ((D^2 + B^2) / 4 + L^2 / 3)  / 4 
                        I0 = M * (((D ^ 2 + B ^ 2) / 4) + (L ^ 2 / 3)) / 4 * CDec(TextKosuu1.Text)
                        I = I0
                    End If
                    '平行移動　慣性モーメント I = I0 + M * H^2
                    hensin = optHensin1(1).Checked
                    If optHensin1(1).Checked Then
                        H = Val(TextH(1).Text) / 1000                           '重量の位置 H(mm→ m)
                        K = CDec(TextKosuu1.Text)
                    End If
                Case 2
                    '四角 
                    C = Val(TextB.Text) / 1000                                  '高さ Ｃ(mm→ m)
                    ' Own-axis block. For example, typed M = 12 kg, B = 0.3 m and C = 0.2 m give
                    ' 12·(0.09 + 0.04)/12 = 0.13 kg·m² per body.
                    If optXY2(0).Checked Then                                   '軸方向を使用
                        B = Val(TextA(0).Text) / 1000                           'Ｂ(m)
                        If opMode2(0).Checked Then
                            M = Val(TextM(2).Text)                              '質量直接
                        Else
                            '密度から算出
                            Φ = Val(TextP(2).Text) * 1000                       '密度 Φ(g/cm3 → kg/m3)
                            L = Val(TextC.Text) / 1000                          '軸方向長さＬ(mm→ m)
                            ' Mass of a solid block, Φ·B·C·L. For example, Φ = 7850 kg/m³ and B =
                            ' C = L = 0.1 m give 7.85 kg.
                            M = Φ * B * C * L                                   '質量 Ｍ
                            If cCalc.CalcRound(M, 2) > 99999.99 Then
                                MsgBox("ERR_R0086", ProgramNm)
                                ErrMassColor()
                                TextM(2).Text = String.Empty
                                lblInertia(0).Text = String.Empty
                                Exit Sub
                            Else
                                TextM(2).Text = cCalc.CalcRound(M, 2).ToString
                            End If
                        End If
                        ' 慣性モーメント I0 = M * (B^2 + C^2) / 12 
                        I0 = M * (B ^ 2 + C ^ 2) / 12 * CDec(TextKosuu2.Text)
                        I = I0
                    Else
                        '軸角度を使用
                        L = Val(TextC.Text) / 1000                              '軸方向長さＬ
                        If opMode2(0).Checked Then
                            M = Val(TextM(2).Text)                              '質量直接
                        Else
                            '密度から算出
                            Φ = Val(TextP(2).Text) * 1000                       '密度 Φ(g/cm3 → kg/m3)
                            B = Val(TextA(0).Text) / 1000                       'Ｂ(m)
                            M = Φ * B * C * L                                   '質量 Ｍ
                            If cCalc.CalcRound(M, 2) > 99999.99 Then
                                MsgBox("ERR_R0086", ProgramNm)
                                ErrMassColor()
                                TextM(2).Text = String.Empty
                                lblInertia(0).Text = String.Empty
                                Exit Sub
                            Else
                                TextM(2).Text = cCalc.CalcRound(M, 2).ToString
                            End If
                        End If
                        '慣性モーメント I0 = M * (C^2 + L^2) / 12 
                        I0 = M * (C ^ 2 + L ^ 2) / 12 * CDec(TextKosuu2.Text)
                        I = I0
                    End If

                    '平行移動　慣性モーメント I = I0 + M * H^2
                    hensin = optHensin2(1).Checked
                    If optHensin2(1).Checked Then
                        H = Val(TextH(2).Text) / 1000                           '重量の位置 H(mm→ m)
                        K = CDec(TextKosuu2.Text)
                    End If

                Case 3
                    '適用しない(オリフィス)
                    hensin = False
                    B = Val(TextA(1).Text) / 1000                               'Ｂ(m)
                    M = Val(TextM(3).Text)                                      '質量直接
                    ' B is divided by 2·G_PI before squaring, giving I0 = M·(B/(2·G_PI))² times
                    ' the count. This tab has no density mode, so M is always typed.
                    I0 = M * ((B / (2 * G_PI)) ^ 2) * CDec(TextKosuu3.Text)
                    I = I0
            End Select

            If hensin Then
                ' Parallel-axis term. It adds M·H² to the centroid inertia of each of the K bodies.
                ' H and K are read only when the offset option is chosen.
                I += M * H ^ 2 * K
            End If

            ' 1 m² = 10000 cm², so kg·m² becomes kg·cm²; for example, 0.0125 becomes 125.
            I = I * 10000       'kg・cm2
            ' Above 999999999.999 the value would need more integer digits than the display format
            ' provides, so the inertia is flagged and cleared instead.
            If I > 999999999.999 Then
                MsgBox("ERR_R0086", ProgramNm)
                ErrInertiaColor()
                lblInertia(0).Text = String.Empty
                Exit Sub
            End If

            ' The result is rounded to 3 places, held as a Single and shown with 3 decimals. For
            ' example, 125 shows as "125.000" and 0.5 as "0.500".
            Dim fI As Single = CSng(Math.Round(I, 3))
            lblInertia(0).Text = fI.ToString("########0.000")

        Catch ex As Exception
            ' Logged, then rethrown so btnClick shows the message.
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Sub

End Class
