' Drives a dialog that collects the dimensions, material, mass and count of one of four shapes and
' shows the inertia result in lblInertia0, keeping its data in the shared CCalcData instance. The
' Opening handler loads m_dReducationRatio. Load seeds the density boxes and calls CtrlTab, which
' keeps only the tab page for m_intTabKbn. Shown then either fills that page from slot m_intBtnKbn
' - 1 of the matching shape list through DispInertiaInfo or resets it through InitDispInertiaInfo.
' Radio, combo and text handlers call FrmSet to enable or lock the boxes each mode needs, clear
' lblInertia0, enable btnCalc and disable btnOK. SetInertiaInfo writes the controls back with the
' reverse of the value codes DispInertiaInfo reads, and textNum_Validating checks nothing while
' m_bInit is True, which Shown clears when it finishes.
Partial Public Class frmOMS1S03
    Inherits BaseForm

#Region "メンバー変数"
#End Region

#Region "フォームのイベント(Opening)"
    ''' <summary>
    ''' フォームのOpeningイベント
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Me_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Opening

        Dim clsCalc As CCalc = Nothing
        Dim clsCalcData As CCalcData = Nothing
        Dim arlTransMechInfo As ArrayList = Nothing

        Dim index As Integer  '汎用カウンタ
        Dim dt As DataTable = Nothing
        Dim dr As DataRow = Nothing

        ' arlTransMechInfo only gets a list in the transmission branch below; the other branch
        ' reads the ratio from the database instead.
        arlTransMechInfo = Nothing

        '<----- 20100929 伝達機構使用無しの時でもDB値から読込 START ----->
        If CDefCom.p_bDentatsu = True Then

            clsCalc = New CCalc
            clsCalcData = CCalcData.GetInstance()
            ' Only element 0 of TransMechInfo is read, cast to REC_TRANSMISSION_MECHANISM, and its
            ' strReducationRatio text is converted to Decimal. Opening has no Try, so the list
            ' must hold at least one record with numeric text for the form to open.
            arlTransMechInfo = clsCalcData.TransMechInfo

            '共通で読込むものはこちらに移動
            '変速レート
            m_dReducationRatio = CType(CType(arlTransMechInfo(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio, Decimal)

        Else
            ' Without the transmission mechanism, the ratio comes from GetM_DEFAULTVALUE called
            ' with 6. If the table is Nothing or has no rows, m_dReducationRatio keeps the value
            ' it had before Opening.
            dt = Library.GetM_DEFAULTVALUE(6)
            If Not dt Is Nothing Then
                If dt.Rows.Count <> 0 Then
                    ' index is never assigned, so it stays 0 and only the first row's デフォルト値
                    ' column is used. GetDbNull handles a DBNull before the Decimal conversion.
                    dr = dt.Rows(index)

                    '変速レート
                    m_dReducationRatio = CType(DataConverter.GetDbNull(dr.Item("デフォルト値")), Decimal)

                    dr = Nothing
                End If
            End If
        End If
        '<----- 20100929 伝達機構使用無しの時でもDB値から読込 END ----->

    End Sub
#End Region


#Region "フォームのイベント(Load)"
    ''' <summary>
    ''' フォームのLoadイベント
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '前設定画面.密度(円柱)に(初期値)を設定する
        TextP(0).Text = cboMaterial(0).Value
        ' Each density box starts with its material combo's Value. There is one pair for each
        ' shape with a material (indices 0 to 2); the linear page has no material or density box.
        TextP(1).Text = cboMaterial(1).Value
        TextP(2).Text = cboMaterial(2).Value
        ' Checking radXY00 raises radXY0_CheckedChanged. If neither cylinder mode button is
        ' checked yet, that handler selects radMode01; otherwise it runs FrmSet.
        optXY0(0).Checked = True

        ' CtrlTab runs after the defaults are set, so the unused pages are already removed when
        ' Shown restores or resets the remaining page.
        Call CtrlTab()
    End Sub


    ''' <summary>
    ''' 初期表示
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmOMS1S03_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' bSetInfo becomes True only when the slot for this button already holds a record whose
        ' blnSet is True. Otherwise the page is reset to defaults.
        Dim bSetInfo As Boolean = False
        Dim clsCalcData As CCalcData = Nothing
        Dim arlCalcData As ArrayList = Nothing

        Try

            clsCalcData = CCalcData.GetInstance

            ' m_intTabKbn chooses the shape list and m_intBtnKbn is 1-based, so button 3 reads
            ' element 2. A tab value outside 1 to 4 leaves bSetInfo False and arlCalcData Nothing,
            ' and the defaults path runs.
            Select Case m_intTabKbn
                '円柱
                Case 1
                    arlCalcData = clsCalcData.CylinderInfo()

                    ' A Nothing list counts as not set. An index past the end of the list throws,
                    ' and the Catch below shows and logs it.
                    If Not arlCalcData Is Nothing Then

                        With CType(arlCalcData(m_intBtnKbn - 1), CDefCom.REC_CYLINDER)
                            If .blnSet = True Then
                                bSetInfo = True
                            End If
                        End With
                    End If
                Case 2
                    arlCalcData = clsCalcData.HollowCylinderInfo()

                    If Not arlCalcData Is Nothing Then

                        With CType(arlCalcData(m_intBtnKbn - 1), CDefCom.REC_HOLLOW_CYLINDER)
                            If .blnSet = True Then
                                bSetInfo = True
                            End If
                        End With
                    End If
                Case 3
                    arlCalcData = clsCalcData.RectanglInfo()

                    If Not arlCalcData Is Nothing Then

                        With CType(arlCalcData(m_intBtnKbn - 1), CDefCom.REC_RECTANGL)
                            If .blnSet = True Then
                                bSetInfo = True
                            End If
                        End With
                    End If
                Case 4
                    arlCalcData = clsCalcData.LinearInfo

                    If Not arlCalcData Is Nothing Then

                        With CType(arlCalcData(m_intBtnKbn - 1), CDefCom.REC_LINEAR)
                            If .blnSet = True Then
                                bSetInfo = True
                            End If
                        End With
                    End If
            End Select


            If bSetInfo = True Then
                ' The same list checked above is passed in, so DispInertiaInfo reads the same slot
                ' that passed the blnSet test.
                Call DispInertiaInfo(arlCalcData)
            Else
                Call InitDispInertiaInfo()
            End If

            '「計算」ボタンを使用可
            btnCalc.Enabled = True
            'OKボタンを使用不可
            btnOK.Enabled = False

            TabControl1.Focus()

            '画面下にメッセージ表示
            SetStatusMessage("STS0002")
        Catch ex As Exception
            ' Errors while loading are shown and logged, but the form stays open with whatever
            ' state was reached.
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        Finally
            ' Clearing m_bInit in Finally turns on textNum_Validating even when loading failed.
            ' Any Validating raised while the values were being filled in above was skipped.
            m_bInit = False
        End Try

    End Sub

    ''' <summary>
    ''' フォーム初期表示時にtabをコントロールする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CtrlTab()
        Dim arlCalcData As ArrayList = Nothing

        ' SelectedIndex is set before the removals, while m_intTabKbn - 1 is still the index of
        ' the page being kept, so TabControl1_Selecting allows this change.
        Try
            'タブを順に進める
            TabControl1.SelectedIndex = m_intTabKbn - 1

            ' Pages are removed from the highest index down, so each RemoveAt still points at an
            ' original page. For m_intTabKbn 2 the calls remove 3, then 2, then 0, leaving the
            ' page that was at index 1. The kept page matches the shape order used in Shown:
            ' cylinder, hollow cylinder, rectangle, linear.
            Select Case m_intTabKbn
                Case 1
                    'tabRectangl,tabLinear,tabHollowcylinderの非表示
                    TabControl1.TabPages.RemoveAt(3)
                    TabControl1.TabPages.RemoveAt(2)
                    TabControl1.TabPages.RemoveAt(1)
                Case 2
                    'tabRectangl,tabLinear,tabcylinderの非表示
                    TabControl1.TabPages.RemoveAt(3)
                    TabControl1.TabPages.RemoveAt(2)
                    TabControl1.TabPages.RemoveAt(0)
                Case 3
                    'tabLinear,tabcylinder,Hollowcylinderの非表示
                    TabControl1.TabPages.RemoveAt(3)
                    TabControl1.TabPages.RemoveAt(1)
                    TabControl1.TabPages.RemoveAt(0)

                Case 4
                    'tabHollowcylinder,Rectangl,tabcylinderの非表示
                    TabControl1.TabPages.RemoveAt(2)
                    TabControl1.TabPages.RemoveAt(1)
                    TabControl1.TabPages.RemoveAt(0)

            End Select

        Catch ex As Exception
            ' The error is logged here and rethrown to Load.
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally

        End Try

    End Sub
    ''' <summary>
    ''' 初期表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DispInertiaInfo(ByVal aarCalcData As ArrayList)
        Try
            ' Stored codes are mapped back onto the radio buttons. Code 1 selects the first axis
            ' button, the second mode button (radModeX1) and the first eccentricity button; any
            ' other value selects the partner button. SetInertiaInfo writes 1 and 2 with the same
            ' pairing, so both methods must change together.
            Select Case m_intTabKbn
                Case 1

                    With CType(aarCalcData(m_intBtnKbn - 1), CDefCom.REC_CYLINDER)
                        If .intAxis = 1 Then
                            radXY00.Checked = True
                        Else
                            radXY01.Checked = True
                        End If

                        ' Method code 1 maps to radMode01, not radMode00. Checking either button
                        ' raises radMode0_CheckedChanged, which reruns FrmSet.
                        If .intMethod = 1 Then
                            radMode01.Checked = True
                        Else
                            radMode00.Checked = True
                        End If

                        If .intEccentricity = 1 Then
                            radHensin00.Checked = True
                        Else
                            radHensin01.Checked = True
                        End If

                        TextD10.Text = .strD
                        TextL0.Text = .strL

                        ' The combo is set before the density box because its SelectedValueChanged
                        ' handler overwrites TextP0 with the material's Value, except for
                        ' p_strZaisitu_Sonota. Writing TextP0 afterwards keeps the stored density.
                        ' Example: a saved density of 7.9 for a listed material survives only
                        ' because of this order.
                        cboMaterial0.SelectedIndex = .intMaterial
                        TextP0.Text = .strDensity
                        TextM0.Text = .strMass
                        TextH0.Text = .strEccentricity
                        TextKosuu0.Text = .strNum

                        ' The result label is written last because the radio and combo handlers
                        ' raised above all clear it. Moving this line earlier would leave the
                        ' label blank.
                        lblInertia0.Text = .strInertia

                    End With

                Case 2

                    With CType(aarCalcData(m_intBtnKbn - 1), CDefCom.REC_HOLLOW_CYLINDER)
                        If .intAxis = 1 Then
                            radXY10.Checked = True
                        Else
                            radXY11.Checked = True
                        End If

                        If .intMethod = 1 Then
                            radMode11.Checked = True
                        Else
                            radMode10.Checked = True
                        End If

                        If .intEccentricity = 1 Then
                            radHensin10.Checked = True
                        Else
                            radHensin11.Checked = True
                        End If

                        ' The hollow cylinder stores two diameters, strD1 and strD2, plus a
                        ' length. The combo is again set before TextP1 for the same reason as on
                        ' the cylinder page.
                        TextD11.Text = .strD1
                        TextD2.Text = .strD2
                        TextL1.Text = .strL

                        cboMaterial1.SelectedIndex = .intMaterial
                        TextP1.Text = .strDensity
                        TextM1.Text = .strMass
                        TextH1.Text = .strEccentricity
                        TextKosuu1.Text = .strNum



                        ' All four shapes share the single result label lblInertia0.
                        lblInertia0.Text = .strInertia

                    End With
                Case 3

                    With CType(aarCalcData(m_intBtnKbn - 1), CDefCom.REC_RECTANGL)
                        If .intAxis = 1 Then
                            radXY20.Checked = True
                        Else
                            radXY21.Checked = True
                        End If

                        If .intMethod = 1 Then
                            radMode21.Checked = True
                        Else
                            radMode20.Checked = True
                        End If

                        If .intEccentricity = 1 Then
                            radHensin20.Checked = True
                        Else
                            radHensin21.Checked = True
                        End If

                        ' The rectangle stores three sides, strA, strB and strC, in place of
                        ' diameter and length.
                        TextA0.Text = .strA
                        TextB.Text = .strB
                        TextC.Text = .strC

                        cboMaterial2.SelectedIndex = .intMaterial
                        TextP2.Text = .strDensity
                        TextM2.Text = .strMass
                        TextH2.Text = .strEccentricity
                        TextKosuu2.Text = .strNum


                        lblInertia0.Text = .strInertia

                    End With
                Case 4

                    ' The linear record has no axis, method, eccentricity or material, so only
                    ' strUnitMove, mass and count are restored.
                    With CType(aarCalcData(m_intBtnKbn - 1), CDefCom.REC_LINEAR)


                        TextA1.Text = .strUnitMove
                        TextM3.Text = .strMass
                        TextKosuu3.Text = .strNum

                        lblInertia0.Text = .strInertia

                    End With
            End Select


        Catch ex As Exception
            ' The error is rethrown to Shown, whose Catch shows the message.
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' 慣性モーメント情報の設定
    ''' </summary>
    ''' <remarks>
    ''' The reverse of DispInertiaInfo: the accepted inputs and result go to slot m_intBtnKbn of
    ''' the shape list in CCalcData, where frmOMS1S11.SetInertiaData reads the result. The first
    ''' Add after an Init loads all INERTIA_NUM + 1 slots; later ones replace only this slot.
    ''' </remarks>
    Private Sub SetInertiaInfo()
        Dim clsCalcData As CCalcData = CCalcData.GetInstance
        ' intIdx is the 0-based slot for the button, e.g. m_intBtnKbn 1 writes element 0. This is
        ' the same slot Shown reads back.
        Dim intIdx As Integer = m_intBtnKbn - 1

        Try
            Select Case m_intTabKbn
                Case 1
                    ' The array has INERTIA_NUM + 1 elements, since VB array bounds are inclusive.
                    ' Only element intIdx is filled; the others are left unassigned.
                    Dim recCylinder(INERTIA_NUM) As CDefCom.REC_CYLINDER
                    recCylinder(intIdx) = New CDefCom.REC_CYLINDER(True)
                    With recCylinder(intIdx)
                        ' Codes are 1 for the first axis button, radModeX1 and the first
                        ' eccentricity button, and 2 for the partner buttons. These are the
                        ' reverse of the mapping in DispInertiaInfo.
                        .intAxis = If(radXY00.Checked, 1, 2)
                        .intMethod = If(radMode01.Checked, 1, 2)
                        .intEccentricity = If(radHensin00.Checked, 1, 2)
                        .strD = TextD10.Text
                        .strL = TextL0.Text
                        ' intMaterial stores the combo's SelectedIndex, which DispInertiaInfo
                        ' assigns straight back. A reordered material list would therefore restore
                        ' a different material.
                        .intMaterial = cboMaterial0.SelectedIndex
                        .strDensity = TextP0.Text
                        .strMass = TextM0.Text
                        .strEccentricity = TextH0.Text
                        .strNum = TextKosuu0.Text
                        ' The result text is saved as shown. It is empty if an edit cleared the
                        ' label after the last calculation.
                        .strInertia = lblInertia0.Text
                    End With
                    ' The whole array is handed over together with intIdx, which tells
                    ' AddCylinderInfo which slot holds the new record.
                    clsCalcData.AddCylinderInfo(intIdx, recCylinder)
                Case 2
                    Dim recHollow(INERTIA_NUM) As CDefCom.REC_HOLLOW_CYLINDER
                    recHollow(intIdx) = New CDefCom.REC_HOLLOW_CYLINDER(True)
                    With recHollow(intIdx)
                        .intAxis = If(radXY10.Checked, 1, 2)
                        .intMethod = If(radMode11.Checked, 1, 2)
                        .intEccentricity = If(radHensin10.Checked, 1, 2)
                        .strD1 = TextD11.Text
                        .strD2 = TextD2.Text
                        .strL = TextL1.Text
                        .intMaterial = cboMaterial1.SelectedIndex
                        .strDensity = TextP1.Text
                        .strMass = TextM1.Text
                        .strEccentricity = TextH1.Text
                        .strNum = TextKosuu1.Text
                        .strInertia = lblInertia0.Text
                    End With
                    clsCalcData.AddHollowCylinderInfo(intIdx, recHollow)
                Case 3
                    Dim recRectangl(INERTIA_NUM) As CDefCom.REC_RECTANGL
                    ' Same pattern as the cylinder: only slot intIdx is filled, and the same 1/2
                    ' codes are used for the radio buttons.
                    recRectangl(intIdx) = New CDefCom.REC_RECTANGL(True)
                    With recRectangl(intIdx)
                        .intAxis = If(radXY20.Checked, 1, 2)
                        .intMethod = If(radMode21.Checked, 1, 2)
                        .intEccentricity = If(radHensin20.Checked, 1, 2)
                        .strA = TextA0.Text
                        .strB = TextB.Text
                        .strC = TextC.Text
                        .intMaterial = cboMaterial2.SelectedIndex
                        .strDensity = TextP2.Text
                        .strMass = TextM2.Text
                        .strEccentricity = TextH2.Text
                        .strNum = TextKosuu2.Text
                        .strInertia = lblInertia0.Text
                    End With
                    clsCalcData.AddRectanglInfo(intIdx, recRectangl)
                Case 4
                    Dim recLinear(INERTIA_NUM) As CDefCom.REC_LINEAR
                    ' The linear record gets only the three inputs and the result. Its other
                    ' members keep whatever the constructor gave them.
                    recLinear(intIdx) = New CDefCom.REC_LINEAR(True)
                    With recLinear(intIdx)
                        .strUnitMove = TextA1.Text
                        .strMass = TextM3.Text
                        .strNum = TextKosuu3.Text
                        .strInertia = lblInertia0.Text
                    End With
                    clsCalcData.AddLinearInfo(intIdx, recLinear)
            End Select

        Catch ex As Exception
            ' The error is logged and rethrown to the caller.
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' 初期表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitDispInertiaInfo()

        Try

            ' Defaults are the first axis button, method code 1 (radModeX1), eccentricity code 1
            ' (which disables the offset box), zero for sizes, mass and offset, and a count of 1.
            Select Case m_intTabKbn

                Case 1
                    radXY00.Checked = True
                    radMode01.Checked = True
                    radHensin00.Checked = True
                    TextD10.Text = "0"

                    TextL0.Text = "0"

                    ' Setting -1 and then 0 forces a selection change even when item 0 was already
                    ' selected. The combo handler then reloads TextP(0) from the material and
                    ' reruns FrmSet, which is why the density box is not assigned here.
                    cboMaterial(0).SelectedIndex = -1
                    cboMaterial(0).SelectedIndex = 0
                    TextM0.Text = "0"
                    TextH0.Text = "0"
                    TextKosuu0.Text = "1"


                    ' The label is cleared after the radio and combo changes, whose handlers also
                    ' clear it. It ends empty either way.
                    lblInertia0.Text = String.Empty

                Case 2
                    radXY10.Checked = True
                    radMode11.Checked = True
                    radHensin10.Checked = True

                    TextD11.Text = "0"
                    TextD2.Text = "0"

                    TextL1.Text = "0"

                    ' The same -1 then 0 sequence refreshes the hollow cylinder's density through
                    ' the combo handler.
                    cboMaterial(1).SelectedIndex = -1
                    cboMaterial(1).SelectedIndex = 0

                    TextM1.Text = "0"
                    TextH1.Text = "0"
                    TextKosuu1.Text = "1"

                    lblInertia0.Text = String.Empty

                Case 3
                    radXY20.Checked = True
                    radMode21.Checked = True
                    radHensin20.Checked = True

                    TextA0.Text = "0"
                    TextB.Text = "0"
                    TextC.Text = "0"

                    ' The same -1 then 0 sequence refreshes the rectangle's density.
                    cboMaterial(2).SelectedIndex = -1
                    cboMaterial(2).SelectedIndex = 0

                    TextM2.Text = "0"
                    TextH2.Text = "0"
                    TextKosuu2.Text = "1"


                    lblInertia0.Text = String.Empty


                ' The linear page has only unit movement, mass and count. FrmSet has no case for
                ' it.
                Case 4
                    TextA1.Text = "0"
                    TextM3.Text = "0"
                    TextKosuu3.Text = "1"


                    lblInertia0.Text = String.Empty

            End Select


        Catch ex As Exception
            ' The error is logged and rethrown to Shown.
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Sub

#End Region

#Region "タブのイベント(SelectedIndexChanged)"
    ''' <summary>
    ''' タブのSelectedIndexChangedイベント
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged

        Try

            ' For indices 0 to 2, if neither button of the matching axis pair is checked, the
            ' first is checked. That raises the pair's CheckedChanged handler, which sets a mode
            ' button or runs FrmSet. Index 3 has no axis buttons.
            Select Case TabControl1.SelectedIndex

                Case 0

                    If optXY0(0).Checked = False And optXY0(1).Checked = False Then
                        optXY0(0).Checked = True
                    End If
                Case 1

                    If optXY1(0).Checked = False And optXY1(1).Checked = False Then
                        optXY1(0).Checked = True
                    End If
                Case 2

                    If optXY2(0).Checked = False And optXY2(1).Checked = False Then
                        optXY2(0).Checked = True
                    End If
            End Select


            'OKボタンを使用不可
            btnCalc.Enabled = True
            ' Any page change returns to the state where 計算 is usable and OK is not.
            btnOK.Enabled = False

        Catch ex As Exception
            ' Errors are shown and logged, and are not rethrown, since this runs inside an event.
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub
#End Region

#Region "タブコントロールのイベント(GotFocus)"
    ''' <summary>
    ''' タブコントロールのGotFocusイベント
    ''' </summary>
    ''' <remarks>
    ''' フォーカスの移動は明示的にTabControlに移る
    ''' </remarks>
    Private Sub TabControl1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.GotFocus

    End Sub
#End Region

#Region "タブコントロールのイベント(Selecting)"
    ''' <summary>
    ''' タブコントロールのSelectingイベント
    ''' </summary>
    ''' <remarks>
    ''' タブの移動を禁止（マウス・キーボードによるタブ移動を無効）
    ''' </remarks>
    Private Sub TabControl1_Selecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabControl1.Selecting
        Try
            ' Only a selection of the page at m_intTabKbn - 1 goes through. Every other mouse or
            ' keyboard switch is cancelled, so the user stays on the page for m_intTabKbn.
            If m_intTabKbn - 1 = e.TabPageIndex Then
                'タブの移動が発生していない
                Exit Sub
            Else
                e.Cancel = True
            End If

        Catch ex As Exception
            ' The error is logged and rethrown from the event handler.
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Sub
#End Region

#Region "NumberBoxのイベント"
    ''' <summary>
    ''' TextMassのValidatingイベント
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub textNum_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)

        Try
            ' While m_bInit is True nothing is checked. Shown clears it in its Finally, so values
            ' written during loading never raise errors.
            If m_bInit Then
                Exit Sub
            End If

            '現在調べているコントロールがフォーカスを受け取ろうとしているコントロールのTabIndexより大きい場合は戻る
            If CType(sender, Control).TabIndex > Me.ActiveControl.TabIndex Then
                ' Only moving forward in tab order validates. Example: leaving a box with TabIndex
                ' 5 for one with TabIndex 3 exits here, so the user can go back to earlier boxes
                ' while an invalid value is still in place.
                Exit Sub
            End If

            'フォーカスを移動しようとしているコントロールがボタンのときは、Validatingしない
            If Me.ActiveControl.Name.Equals("btnBack") Then

            Else
                ' When focus is going to btnBack, this general check is skipped. Otherwise a False
                ' result from FindErrorControl turns the box the error colour, sets the shared
                ' CDefCom.p_bValidate flag, and uses e.Cancel to keep focus in the box.
                If FindErrorControl(sender) = False Then
                    'バックボタン非押下 && 検証エラーありの場合
                    CType(sender, ctlNumberBox).BackColor = Constants.CST_COLOR_ERRORFOCUS
                    CDefCom.p_bValidate = True
                    e.Cancel = True
                    Exit Sub
                End If
            End If

            ' Count boxes get a further whole-number test through CCalc.IsInteger, after the
            ' general check has passed.
            If TypeOf sender Is ctlNumberBox Then


                Select Case CType(sender, ctlNumberBox).Name
                    ' Counts must be whole numbers. The count boxes round to whole numbers before
                    ' this runs (DecKeta 0), so 2.5 arrives here as 3 and passes.
                    Case "TextKosuu0", "TextKosuu1", "TextKosuu2", "TextKosuu3"
                        Dim clsCalc As CCalc = Nothing
                        clsCalc = New CCalc
                        '取得した個数が整数かチェック

                        If clsCalc.IsInteger(CDec(CType(sender, ctlNumberBox).Text.Trim)) = False Then
                            ' The message uses the box's own ErrorCode and ProgramNm. Then come
                            ' the same error colour, flag and cancel as in the general check.
                            Call Library.MsgBox(CType(sender, ctlNumberBox).ErrorCode, ProgramNm)
                            '個数にエラーカラーセット
                            CType(sender, ctlNumberBox).BackColor = Constants.CST_COLOR_ERRORFOCUS
                            CDefCom.p_bValidate = True
                            e.Cancel = True
                            Exit Sub
                        End If
                End Select
            End If

        Catch ex As Exception
            ' Exceptions are shown and logged without cancelling, so focus is allowed to leave the
            ' box.
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub
    ''' <summary>
    ''' TextChangedイベント
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub textNum_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Any edited value makes the shown result stale, so the label is cleared, 計算 is
            ' enabled and OK is disabled.
            lblInertia0.Text = String.Empty

            '値が変化した時点で計算ボタンを活性化
            btnCalc.Enabled = True
            btnOK.Enabled = False

        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub
#End Region
#Region "コンボボックスのイベント"
    ''' <summary>
    ''' cboMaterialのイベント
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub cboMaterial_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMaterial0.SelectedValueChanged, cboMaterial1.SelectedValueChanged, cboMaterial2.SelectedValueChanged
        '密度の初期値設定
        Dim i As Integer
        ' The sender selects the shape index. Any sender other than cboMaterial0 or cboMaterial1
        ' is treated as cboMaterial2.
        If sender Is cboMaterial0 Then
            i = 0
        ElseIf sender Is cboMaterial1 Then
            i = 1
        Else
            i = 2
        End If

        ' For the p_strZaisitu_Sonota entry the density box keeps whatever the user typed. Any
        ' other material replaces it with the combo's Value, so choosing a listed material
        ' overwrites a hand-typed density.
        If cboMaterial(i).Text.Equals(CDefCom.p_strZaisitu_Sonota) Then

        Else
            TextP(i).Text = cboMaterial(i).Value
        End If


        ' FrmSet then sets the density box's read-only flag to match the new material.
        FrmSet()

        '慣性モーメントクリア
        lblInertia0.Text = String.Empty

        '値が変化した時点で計算ボタンを活性化
        btnCalc.Enabled = True
        btnOK.Enabled = False

    End Sub
#End Region
#Region "ラジオボタンのイベント"
    ''' <summary>
    ''' ラジオボタンのCheckedChangedイベント
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub radXY0_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radXY01.CheckedChanged, radXY00.CheckedChanged

        ' If neither mode button is checked, checking radMode01 raises radMode0_CheckedChanged,
        ' which calls FrmSet, so FrmSet runs on both paths. Switching between the two axis buttons
        ' raises this handler once for each button, and both runs give the same result.
        If opMode0(0).Checked = False And opMode0(1).Checked = False Then
            opMode0(1).Checked = True
        Else
            FrmSet()
        End If

        '慣性モーメントクリア
        lblInertia0.Text = String.Empty
    End Sub
    ''' <summary>
    ''' Same rule as radXY0_CheckedChanged, applied to the hollow cylinder's axis and mode buttons.
    ''' </summary>
    Private Sub radXY1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radXY11.CheckedChanged, radXY10.CheckedChanged

        If opMode1(0).Checked = False And opMode1(1).Checked = False Then
            opMode1(1).Checked = True
        Else
            FrmSet()
        End If

        '慣性モーメントクリア
        lblInertia0.Text = String.Empty
    End Sub
    ''' <summary>
    ''' Same rule as radXY0_CheckedChanged, applied to the rectangle's axis and mode buttons.
    ''' </summary>
    Private Sub radXY2_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radXY21.CheckedChanged, radXY20.CheckedChanged

        If opMode2(0).Checked = False And opMode2(1).Checked = False Then
            opMode2(1).Checked = True
        Else
            FrmSet()
        End If

        '慣性モーメントクリア
        lblInertia0.Text = String.Empty

    End Sub
    ''' <summary>
    ''' A mode change alters which boxes FrmSet enables. The label is cleared after FrmSet, which
    ''' has already reset the buttons.
    ''' </summary>
    Private Sub radMode0_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radMode00.CheckedChanged, radMode01.CheckedChanged
        FrmSet()
        '慣性モーメントクリア
        lblInertia0.Text = String.Empty

    End Sub
    ''' <summary>
    ''' Same as radMode0_CheckedChanged for the hollow cylinder.
    ''' </summary>
    Private Sub radMode1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radMode10.CheckedChanged, radMode11.CheckedChanged
        FrmSet()
        '慣性モーメントクリア
        lblInertia0.Text = String.Empty

    End Sub
    ''' <summary>
    ''' Same as radMode0_CheckedChanged for the rectangle, where FrmSet also switches between the A
    ''' and C boxes.
    ''' </summary>
    Private Sub radMode2_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radMode20.CheckedChanged, radMode21.CheckedChanged
        FrmSet()
        '慣性モーメントクリア
        lblInertia0.Text = String.Empty

    End Sub
    ''' <summary>
    ''' The first eccentricity button (code 1) disables the offset box TextH(0), and the second
    ''' enables it. The text in the box is kept either way and is still saved by SetInertiaInfo.
    ''' </summary>
    Private Sub radHensin0_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radHensin01.CheckedChanged, radHensin00.CheckedChanged
        If radHensin00.Checked Then
            TextH(0).Enabled = False
        Else
            TextH(0).Enabled = True
        End If

        '慣性モーメントクリア
        lblInertia0.Text = String.Empty

        '値が変化した時点で計算ボタンを活性化
        btnCalc.Enabled = True
        btnOK.Enabled = False


    End Sub

    ''' <summary>
    ''' Same rule for the hollow cylinder's offset box, TextH(1).
    ''' </summary>
    Private Sub radHensin1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radHensin11.CheckedChanged, radHensin10.CheckedChanged
        If radHensin10.Checked Then
            TextH(1).Enabled = False
        Else
            TextH(1).Enabled = True
        End If

        '慣性モーメントクリア
        lblInertia0.Text = String.Empty

        '値が変化した時点で計算ボタンを活性化
        btnCalc.Enabled = True
        btnOK.Enabled = False

    End Sub
    ''' <summary>
    ''' Same rule for the rectangle's offset box, TextH(2).
    ''' </summary>
    Private Sub radHensin2_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radHensin21.CheckedChanged, radHensin20.CheckedChanged

        If radHensin20.Checked Then
            TextH(2).Enabled = False
        Else
            TextH(2).Enabled = True
        End If
        '慣性モーメントクリア
        lblInertia0.Text = String.Empty

        '値が変化した時点で計算ボタンを活性化
        btnCalc.Enabled = True
        btnOK.Enabled = False

    End Sub
#End Region

#Region "プロパティ"
    ''' <summary>
    ''' These index accessors map 0-based indices to designer controls, so shared code can address a
    ''' shape's control by number. An index with no Case returns Nothing, as a VB property does when
    ''' it ends without Return.
    ''' </summary>
    Private ReadOnly Property cboMaterial(ByVal index As Integer) As ctlComboBox
        Get

            Select Case index

                Case 0
                    Return cboMaterial0

                Case 1
                    Return cboMaterial1

                Case 2
                    Return cboMaterial2


            End Select
        End Get
    End Property
    ''' <summary>
    ''' Only index 0 exists, since one label serves every shape.
    ''' </summary>
    Private ReadOnly Property lblInertia(ByVal index As Integer) As System.Windows.Forms.Label
        Get

            Select Case index

                Case 0
                    Return lblInertia0

            End Select
        End Get
    End Property
    ''' <summary>
    ''' Index 0 is radMode00 and index 1 is radMode01. Stored method code 1 corresponds to index 1.
    ''' </summary>
    Private ReadOnly Property opMode0(ByVal Index As Integer) As ctlRadioButton
        Get
            ' プロパティプロシージャ コードの開始
            Select Case Index
                Case 0
                    Return radMode00
                Case 1
                    Return radMode01
            End Select
            ' プロパティプロシージャ コードの終了
        End Get
    End Property
    Private ReadOnly Property opMode1(ByVal Index As Integer) As ctlRadioButton
        Get
            ' プロパティプロシージャ コードの開始
            Select Case Index
                Case 0
                    Return radMode10
                Case 1
                    Return radMode11
            End Select
            ' プロパティプロシージャ コードの終了
        End Get
    End Property
    Private ReadOnly Property opMode2(ByVal Index As Integer) As ctlRadioButton
        Get
            ' プロパティプロシージャ コードの開始
            Select Case Index
                Case 0
                    Return radMode20
                Case 1
                    Return radMode21
            End Select
            ' プロパティプロシージャ コードの終了
        End Get
    End Property
    Private ReadOnly Property optHensin0(ByVal Index As Integer) As ctlRadioButton
        Get
            ' プロパティプロシージャ コードの開始
            Select Case Index
                Case 0
                    Return radHensin00
                Case 1
                    Return radHensin01
            End Select
            ' プロパティプロシージャ コードの終了
        End Get
    End Property
    Private ReadOnly Property optHensin1(ByVal index As Integer) As ctlRadioButton
        Get

            Select Case index

                Case 0
                    Return radHensin10

                Case 1
                    Return radHensin11


            End Select
        End Get
    End Property
    Private ReadOnly Property optHensin2(ByVal Index As Integer) As ctlRadioButton
        Get
            ' プロパティプロシージャ コードの開始
            Select Case Index
                Case 0
                    Return radHensin20
                Case 1
                    Return radHensin21
            End Select
            ' プロパティプロシージャ コードの終了
        End Get
    End Property
    ''' <summary>
    ''' Index 0 is radXY00, the button for axis code 1.
    ''' </summary>
    Private ReadOnly Property optXY0(ByVal Index As Integer) As ctlRadioButton
        Get
            ' プロパティプロシージャ コードの開始
            Select Case Index
                Case 0
                    Return radXY00
                Case 1
                    Return radXY01
            End Select
            ' プロパティプロシージャ コードの終了
        End Get
    End Property
    Private ReadOnly Property optXY1(ByVal index As Integer) As ctlRadioButton
        Get

            Select Case index

                Case 0
                    Return radXY10

                Case 1
                    Return radXY11


            End Select
        End Get
    End Property
    Private ReadOnly Property optXY2(ByVal Index As Integer) As ctlRadioButton
        Get
            ' プロパティプロシージャ コードの開始
            Select Case Index
                Case 0
                    Return radXY20
                Case 1
                    Return radXY21
            End Select
            ' プロパティプロシージャ コードの終了
        End Get
    End Property
    ''' <summary>
    ''' Index 0 is the rectangle's side A box and index 1 is the linear page's unit movement box.
    ''' </summary>
    Private ReadOnly Property TextA(ByVal index As Integer) As ctlNumberBox
        Get

            Select Case index
                Case 0
                    Return TextA0
                Case 1
                    Return TextA1
            End Select
        End Get
    End Property

    Private ReadOnly Property TextD1(ByVal index As Integer) As ctlNumberBox
        Get

            Select Case index
                Case 0
                    Return TextD10
                Case 1
                    Return TextD11
            End Select
        End Get
    End Property

    ''' <summary>
    ''' One offset box for each shape that has eccentricity, indices 0 to 2.
    ''' </summary>
    Private ReadOnly Property TextH(ByVal index As Integer) As ctlNumberBox
        Get

            Select Case index

                Case 0
                    Return TextH0

                Case 1

                    Return TextH1

                Case 2

                    Return TextH2


            End Select
        End Get
    End Property
    Private ReadOnly Property TextL(ByVal index As Integer) As ctlNumberBox
        Get

            Select Case index

                Case 0
                    Return TextL0
                Case 1
                    Return TextL1
            End Select
        End Get
    End Property
    ''' <summary>
    ''' One mass box for each of the four shapes, including the linear page at index 3.
    ''' </summary>
    Private ReadOnly Property TextM(ByVal index As Integer) As ctlNumberBox
        Get

            Select Case index

                Case 0
                    Return TextM0

                Case 1
                    Return TextM1

                Case 2
                    Return TextM2

                Case 3
                    Return TextM3


            End Select
        End Get
    End Property
    ''' <summary>
    ''' One density box for each shape with a material, indices 0 to 2, matching cboMaterial.
    ''' </summary>
    Private ReadOnly Property TextP(ByVal index As Integer) As ctlNumberBox
        Get

            Select Case index

                Case 0
                    Return TextP0

                Case 1
                    Return TextP1

                Case 2
                    Return TextP2


            End Select
        End Get
    End Property
#End Region


#Region "フォーム内イベント"
    ''' <summary>
    ''' Recomputes the enabled and read-only states for the current page from its axis, mode and
    ''' material selections, then sets the buttons. There is no case for the linear page, so there
    ''' only the buttons change.
    ''' </summary>
    Private Sub FrmSet()
        Dim bEnabled As Boolean

        'コントロールをグレーアウト

        Select Case m_intTabKbn
            Case 1
                '円柱の時

                '軸と駆動方式を確認し、教示が必要な所について場所を表示する
                If optXY0(1).Checked Or opMode0(1).Checked = True Then
                    ' The length box is usable when the second axis button or radMode01 (method
                    ' code 1) is checked. It is disabled only when radXY00 and radMode00 are both
                    ' checked; radXY00 with radMode01 leaves it enabled.
                    TextL(0).Enabled = True
                Else
                    TextL(0).Enabled = False
                End If

                '質量 密度 偏心の表示/非表示は円柱、中実四角柱、直動物すべてで
                TextCtrlReadnly(TextM(0), Not opMode0(0).Checked)
                'comboext/textext有効/無効
                bEnabled = Not opMode0(0).Checked
                ' bEnabled is the same value passed for the mass box. With radMode00 checked it is
                ' False, and the material combo and density box are disabled. With radMode01
                ' checked it is True, and the combo is enabled.
                cboMaterial(0).Enabled = bEnabled

                If bEnabled = False Then
                    TextP(0).Enabled = bEnabled
                Else
                    TextP(0).Enabled = bEnabled
                    ' With the combo enabled, the density box is passed True for a listed material
                    ' and False for p_strZaisitu_Sonota. That matches the combo handler, which
                    ' leaves the density text alone only for that entry.
                    If Not cboMaterial(0).Text.Equals(CDefCom.p_strZaisitu_Sonota) Then
                        TextCtrlReadnly(TextP(0), True)
                    Else
                        TextCtrlReadnly(TextP(0), False)
                    End If
                End If

                If TextL(0).Enabled Then
                Else
                    TextL(0).Enabled = False
                End If

                ' When the mass box is disabled and the density box is empty, the density is
                ' refilled from the material's Value, unless the material is p_strZaisitu_Sonota.
                If TextM(0).Enabled Then
                Else
                    If Len(TextP(0).Text) = 0 Then
                        If cboMaterial(0).Text.Equals(CDefCom.p_strZaisitu_Sonota) Then
                        Else
                            TextP(0).Text = cboMaterial(0).Value
                        End If
                    End If
                End If

            Case 2
                '中空円柱の時

                If optXY1(1).Checked Or opMode1(1).Checked = True Then
                    ' Same length rule as the cylinder, using the hollow cylinder's axis and mode
                    ' buttons.
                    TextL(1).Enabled = True
                Else
                    TextL(1).Enabled = False
                End If

                TextCtrlReadnly(TextM(1), Not opMode1(0).Checked)
                'comboext/textext有効/無効
                bEnabled = Not opMode1(0).Checked
                ' Same mass, material and density rules as the cylinder, applied to index 1.
                cboMaterial(1).Enabled = bEnabled

                If bEnabled = False Then
                    TextP(1).Enabled = bEnabled
                Else
                    TextP(1).Enabled = bEnabled
                    If Not cboMaterial(1).Text.Equals(CDefCom.p_strZaisitu_Sonota) Then
                        TextCtrlReadnly(TextP(1), True)
                    Else
                        TextCtrlReadnly(TextP(1), False)
                    End If
                End If

                If TextL(1).Enabled Then
                End If

                If TextM(1).Enabled Then
                Else
                    ' Same empty-density refill as the cylinder.
                    If Len(TextP(1).Text) = 0 Then
                        If cboMaterial(1).Text.Equals(CDefCom.p_strZaisitu_Sonota) Then
                        Else
                            TextP(1).Text = cboMaterial(1).Value
                        End If
                    End If
                End If

            Case 3
                '中実四角柱の時

                TextCtrlReadnly(TextM(2), Not opMode2(0).Checked)
                'comboext/textext有効/無効
                bEnabled = Not opMode2(0).Checked
                ' The rectangle has no length box; the mass, material and density rules are the
                ' same as for the cylinder, applied to index 2.
                cboMaterial(2).Enabled = bEnabled

                If bEnabled = False Then
                    TextP(2).Enabled = bEnabled
                Else
                    TextP(2).Enabled = bEnabled
                    If Not cboMaterial(2).Text.Equals(CDefCom.p_strZaisitu_Sonota) Then
                        TextCtrlReadnly(TextP(2), True)
                    Else
                        TextCtrlReadnly(TextP(2), False)
                    End If
                End If

                ' With radMode20 checked only one side box is usable: A when radXY20 is checked, C
                ' otherwise. With radMode21 checked both are usable.
                If opMode2(0).Checked Then
                    TextA(0).Enabled = optXY2(0).Checked
                    TextC.Enabled = Not optXY2(0).Checked

                Else
                    'すべて表示
                    TextA(0).Enabled = True
                    TextC.Enabled = True

                End If

                If TextA(0).Enabled Then
                End If
                If TextC.Enabled Then
                End If

                If TextM(2).Enabled Then
                Else
                    ' Same empty-density refill as the other shapes.
                    If Len(TextP(2).Text) = 0 Then
                        If cboMaterial(2).Text.Equals(CDefCom.p_strZaisitu_Sonota) Then
                        Else
                            TextP(2).Text = cboMaterial(2).Value
                        End If
                    End If
                End If

        End Select

        ' Every call ends with 計算 enabled and OK disabled, so the radio handlers that only call
        ' FrmSet need not set the buttons themselves.
        btnCalc.Enabled = True
        btnOK.Enabled = False

    End Sub

#End Region

End Class
