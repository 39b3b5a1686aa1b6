' Manages the background colors of the input boxes on the active tab of frmOMS1S14 and detaches
' number-box handlers when the form closes. InitTextColor returns boxes to CST_COLOR_NORMAL but
' leaves any box already showing CST_COLOR_ERROR, so colors set by the input check survive a
' reset. ErrMassColor and ErrInertiaColor paint a set of boxes with CST_COLOR_ERRORFOCUS. In all
' three methods, TabControl1.SelectedIndex picks the tab, and on tabs 0 to 2 the optXY and opMode
' radio buttons decide which boxes are touched. BackColor is the only state the three methods
' share, so a reset followed by an error paint leaves the error color showing.
Imports Alvovia.CnView
Imports VB = Microsoft.VisualBasic


Partial Public Class frmOMS1S14
    Inherits BaseForm

    '------------------------------------------------------------------------------------------------
    '初期色設定
    '------------------------------------------------------------------------------------------------
    Private Sub InitTextColor()

        ' Any tab index other than 0 to 3 changes nothing. Only boxes whose color equals
        ' CST_COLOR_ERROR are kept; a box painted CST_COLOR_ERRORFOCUS is kept only if the two
        ' constants hold the same color.
        Try

            '---------------------------------------------

            Select Case TabControl1.SelectedIndex

                ' TextD1(0) and TextKosuu0 are reset whatever the radio buttons show; TextL(0) and
                ' TextP(0) depend on optXY0(0) and opMode0(0).
                Case 0


                    'エラーの場合色を戻さない（入力チェックで色付け）
                    If TextD1(0).BackColor <> CST_COLOR_ERROR Then
                        TextD1(0).BackColor = CST_COLOR_NORMAL
                    End If

                    ' With optXY0(0) checked and opMode0(0) also checked, only TextD1(0) and
                    ' TextKosuu0 are reset on this tab.
                    If optXY0(0).Checked = True Then

                        If opMode0(0).Checked = True Then
                        Else
                            ' TextP(0) is reset only while it is enabled and editable, so a
                            ' disabled or read-only box keeps whatever color it has.
                            If TextP(0).Enabled = True AndAlso TextP(0).ReadOnly = False Then

                                'エラーの場合色を戻さない（入力チェックで色付け）
                                If TextP(0).BackColor <> CST_COLOR_ERROR Then
                                    TextP(0).BackColor = CST_COLOR_NORMAL
                                End If
                            End If
                            'エラーの場合色を戻さない（入力チェックで色付け）
                            If TextL(0).BackColor <> CST_COLOR_ERROR Then
                                TextL(0).BackColor = CST_COLOR_NORMAL
                            End If
                        End If


                    Else

                        'エラーの場合色を戻さない（入力チェックで色付け）
                        If TextL(0).BackColor <> CST_COLOR_ERROR Then
                            ' In this branch TextL(0) is reset whatever opMode0(0) shows; only
                            ' TextP(0) still waits for opMode0(0) to be unchecked.
                            TextL(0).BackColor = CST_COLOR_NORMAL
                        End If
                        If opMode0(0).Checked = True Then


                        ElseIf TextP(0).Enabled = True AndAlso TextP(0).ReadOnly = False Then

                            'エラーの場合色を戻さない（入力チェックで色付け）
                            If TextP(0).BackColor <> CST_COLOR_ERROR Then
                                TextP(0).BackColor = CST_COLOR_NORMAL
                            End If
                        End If

                    End If

                    '個数
                    'エラーの場合色を戻さない（入力チェックで色付け）
                    If TextKosuu0.BackColor <> CST_COLOR_ERROR Then
                        TextKosuu0.BackColor = CST_COLOR_NORMAL
                    End If

                ' Same pattern as tab 0 with index 1, plus TextD2, which is reset on every pass.
                Case 1


                    'エラーの場合色を戻さない（入力チェックで色付け）
                    If TextD1(1).BackColor <> CST_COLOR_ERROR Then
                        TextD1(1).BackColor = CST_COLOR_NORMAL
                    End If

                    'エラーの場合色を戻さない（入力チェックで色付け）
                    If TextD2.BackColor <> CST_COLOR_ERROR Then
                        TextD2.BackColor = CST_COLOR_NORMAL
                    End If

                    ' Example: with optXY1(0) and opMode1(0) both checked, the boxes reset are
                    ' TextD1(1), TextD2 and TextKosuu1.
                    If optXY1(0).Checked = True Then

                        If opMode1(0).Checked = True Then


                        Else
                            If TextP(1).Enabled = True AndAlso TextP(1).ReadOnly = False Then


                                'エラーの場合色を戻さない（入力チェックで色付け）
                                If TextP(1).BackColor <> CST_COLOR_ERROR Then
                                    TextP(1).BackColor = CST_COLOR_NORMAL
                                End If
                            End If
                            'エラーの場合色を戻さない（入力チェックで色付け）
                            If TextL(1).BackColor <> CST_COLOR_ERROR Then
                                TextL(1).BackColor = CST_COLOR_NORMAL
                            End If
                        End If


                    Else
                        'エラーの場合色を戻さない（入力チェックで色付け）
                        If TextL(1).BackColor <> CST_COLOR_ERROR Then
                            ' With optXY1(0) unchecked, TextL(1) is reset even when opMode1(0) is
                            ' checked.
                            TextL(1).BackColor = CST_COLOR_NORMAL
                        End If
                        If opMode1(0).Checked = True Then


                        ElseIf TextP(1).Enabled = True AndAlso TextP(1).ReadOnly = False Then

                            'エラーの場合色を戻さない（入力チェックで色付け）
                            If TextP(1).BackColor <> CST_COLOR_ERROR Then
                                TextP(1).BackColor = CST_COLOR_NORMAL
                            End If
                        End If


                    End If

                    '個数
                    'エラーの場合色を戻さない（入力チェックで色付け）
                    If TextKosuu1.BackColor <> CST_COLOR_ERROR Then
                        TextKosuu1.BackColor = CST_COLOR_NORMAL
                    End If

                ' TextB and TextKosuu2 are reset always; which of TextA(0) and TextC is reset
                ' unconditionally swaps with optXY2(0).
                Case 2


                    'エラーの場合色を戻さない（入力チェックで色付け）
                    If TextB.BackColor <> CST_COLOR_ERROR Then
                        TextB.BackColor = CST_COLOR_NORMAL
                    End If

                    If optXY2(0).Checked = True Then

                        'エラーの場合色を戻さない（入力チェックで色付け）
                        If TextA(0).BackColor <> CST_COLOR_ERROR Then
                            ' With optXY2(0) checked, TextA(0) is reset always, while TextC and
                            ' TextP(2) wait for opMode2(0) to be unchecked.
                            TextA(0).BackColor = CST_COLOR_NORMAL
                        End If

                        If opMode2(0).Checked = True Then


                        Else
                            If TextP(2).Enabled = True AndAlso TextP(2).ReadOnly = False Then

                                'エラーの場合色を戻さない（入力チェックで色付け）
                                If TextP(2).BackColor <> CST_COLOR_ERROR Then
                                    TextP(2).BackColor = CST_COLOR_NORMAL
                                End If
                            End If

                            'エラーの場合色を戻さない（入力チェックで色付け）
                            If TextC.BackColor <> CST_COLOR_ERROR Then
                                TextC.BackColor = CST_COLOR_NORMAL
                            End If
                        End If


                    Else

                        'エラーの場合色を戻さない（入力チェックで色付け）
                        If TextC.BackColor <> CST_COLOR_ERROR Then
                            ' With optXY2(0) unchecked, the roles swap: TextC is reset always, and
                            ' TextA(0) and TextP(2) wait for opMode2(0) to be unchecked.
                            TextC.BackColor = CST_COLOR_NORMAL
                        End If
                        If opMode2(0).Checked = True Then


                        Else
                            If TextP(2).Enabled = True AndAlso TextP(2).ReadOnly = False Then

                                'エラーの場合色を戻さない（入力チェックで色付け）
                                If TextP(2).BackColor <> CST_COLOR_ERROR Then
                                    TextP(2).BackColor = CST_COLOR_NORMAL
                                End If
                            End If

                            'エラーの場合色を戻さない（入力チェックで色付け）
                            If TextA(0).BackColor <> CST_COLOR_ERROR Then
                                TextA(0).BackColor = CST_COLOR_NORMAL
                            End If
                        End If


                    End If

                    '個数
                    'エラーの場合色を戻さない（入力チェックで色付け）
                    If TextKosuu2.BackColor <> CST_COLOR_ERROR Then
                        TextKosuu2.BackColor = CST_COLOR_NORMAL
                    End If

                ' Tab 3 has no radio-button dependence: TextA(1), TextM(3) and TextKosuu3 are
                ' reset whenever they do not show the error color.
                Case 3


                    'エラーの場合色を戻さない（入力チェックで色付け）
                    If TextA(1).BackColor <> CST_COLOR_ERROR Then
                        TextA(1).BackColor = CST_COLOR_NORMAL
                    End If

                    'エラーの場合色を戻さない（入力チェックで色付け）
                    If TextM(3).BackColor <> CST_COLOR_ERROR Then
                        TextM(3).BackColor = CST_COLOR_NORMAL
                    End If

                    'エラーの場合色を戻さない（入力チェックで色付け）
                    If TextKosuu3.BackColor <> CST_COLOR_ERROR Then
                        TextKosuu3.BackColor = CST_COLOR_NORMAL
                    End If
            End Select

            Exit Sub

        Catch ex As System.Exception
            ' The failure is logged under this method's name and then rethrown, so the caller
            ' still receives it.
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        Finally

        End Try

    End Sub
    '------------------------------------------------------------------------------------------------
    'マスター計算エラー色設定
    '------------------------------------------------------------------------------------------------
    Private Sub ErrMassColor()

        ' Paints the error-focus color without checking the current color. On tabs 0 to 2 nothing
        ' is painted while the tab's opMode(0) is checked, and tab 3 and other indices are left
        ' untouched. The count boxes are never painted here.
        Try


            Select Case TabControl1.SelectedIndex
                Case 0
                    ' Both optXY0(0) branches paint the same set, TextD1(0), TextL(0) and TextP(0)
                    ' if editable; only the order differs.
                    If optXY0(0).Checked = True Then

                        If opMode0(0).Checked = True Then
                        Else
                            TextD1(0).BackColor = CST_COLOR_ERRORFOCUS
                            If TextP(0).Enabled = True AndAlso TextP(0).ReadOnly = False Then
                                ' Like the reset, TextP(0) is painted only while it is enabled and
                                ' editable.
                                TextP(0).BackColor = CST_COLOR_ERRORFOCUS
                            End If
                            TextL(0).BackColor = CST_COLOR_ERRORFOCUS
                        End If

                    Else

                        If opMode0(0).Checked = True Then

                        Else
                            TextD1(0).BackColor = CST_COLOR_ERRORFOCUS
                            TextL(0).BackColor = CST_COLOR_ERRORFOCUS
                            If TextP(0).Enabled = True AndAlso TextP(0).ReadOnly = False Then
                                TextP(0).BackColor = CST_COLOR_ERRORFOCUS
                            End If
                        End If

                    End If

                ' Example: tab 1 with opMode1(0) unchecked paints TextD1(1), TextD2 and TextL(1),
                ' plus TextP(1) when editable, whichever way optXY1(0) is set.
                Case 1
                    If optXY1(0).Checked = True Then

                        If opMode1(0).Checked = True Then
                        Else
                            TextD1(1).BackColor = CST_COLOR_ERRORFOCUS

                            TextD2.BackColor = CST_COLOR_ERRORFOCUS

                            If TextP(1).Enabled = True AndAlso TextP(1).ReadOnly = False Then
                                TextP(1).BackColor = CST_COLOR_ERRORFOCUS
                            End If
                            TextL(1).BackColor = CST_COLOR_ERRORFOCUS
                        End If

                    Else
                        If opMode1(0).Checked = True Then
                        Else
                            TextD1(1).BackColor = CST_COLOR_ERRORFOCUS
                            TextD2.BackColor = CST_COLOR_ERRORFOCUS
                            TextL(1).BackColor = CST_COLOR_ERRORFOCUS
                            If TextP(1).Enabled = True AndAlso TextP(1).ReadOnly = False Then
                                TextP(1).BackColor = CST_COLOR_ERRORFOCUS
                            End If
                        End If
                    End If
                ' Tab 2 paints TextB, TextA(0) and TextC, plus TextP(2) when editable, again only
                ' when opMode2(0) is unchecked.
                Case 2
                    If optXY2(0).Checked = True Then

                        If opMode2(0).Checked = True Then
                        Else
                            TextB.BackColor = CST_COLOR_ERRORFOCUS
                            TextA(0).BackColor = CST_COLOR_ERRORFOCUS
                            If TextP(2).Enabled = True AndAlso TextP(2).ReadOnly = False Then
                                TextP(2).BackColor = CST_COLOR_ERRORFOCUS
                            End If
                            TextC.BackColor = CST_COLOR_ERRORFOCUS
                        End If

                    Else
                        If opMode2(0).Checked = True Then
                        Else
                            TextB.BackColor = CST_COLOR_ERRORFOCUS
                            TextC.BackColor = CST_COLOR_ERRORFOCUS
                            If TextP(2).Enabled = True AndAlso TextP(2).ReadOnly = False Then
                                TextP(2).BackColor = CST_COLOR_ERRORFOCUS
                            End If
                            TextA(0).BackColor = CST_COLOR_ERRORFOCUS
                        End If
                    End If

            End Select

            Exit Sub

        Catch ex As System.Exception
            ' Logged under this method's name and rethrown, as in InitTextColor.
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        Finally

        End Try

    End Sub
    '------------------------------------------------------------------------------------------------
    'イナーシャエラー色設定
    '------------------------------------------------------------------------------------------------
    Private Sub ErrInertiaColor()

        ' Unlike ErrMassColor, some boxes here are painted even when opMode(0) is checked, the
        ' count boxes are always painted, and tab 3 is covered. Other tab indices change nothing.
        Try

            Select Case TabControl1.SelectedIndex
                Case 0

                    ' TextD1(0) is painted first, regardless of the radio buttons.
                    TextD1(0).BackColor = CST_COLOR_ERRORFOCUS

                    If optXY0(0).Checked = True Then

                        ' With optXY0(0) checked and opMode0(0) checked, only TextD1(0) and
                        ' TextKosuu0 end up painted on this tab.
                        If opMode0(0).Checked = True Then
                        Else

                            If TextP(0).Enabled = True AndAlso TextP(0).ReadOnly = False Then
                                TextP(0).BackColor = CST_COLOR_ERRORFOCUS
                            End If
                            TextL(0).BackColor = CST_COLOR_ERRORFOCUS
                        End If

                    Else

                        ' With optXY0(0) unchecked, TextL(0) is painted whatever the mode is; the
                        ' second assignment below repeats it for the unchecked mode and does not
                        ' change the result.
                        TextL(0).BackColor = CST_COLOR_ERRORFOCUS
                        If opMode0(0).Checked = True Then

                        Else

                            TextL(0).BackColor = CST_COLOR_ERRORFOCUS
                            If TextP(0).Enabled = True AndAlso TextP(0).ReadOnly = False Then
                                TextP(0).BackColor = CST_COLOR_ERRORFOCUS
                            End If
                        End If

                    End If

                    '個数
                    TextKosuu0.BackColor = CST_COLOR_ERRORFOCUS


                Case 1

                    ' TextD1(1) and TextD2 are painted first, whatever optXY1(0) and opMode1(0)
                    ' show.
                    TextD1(1).BackColor = CST_COLOR_ERRORFOCUS
                    TextD2.BackColor = CST_COLOR_ERRORFOCUS

                    If optXY1(0).Checked = True Then

                        If opMode1(0).Checked = True Then
                        Else
                            If TextP(1).Enabled = True AndAlso TextP(1).ReadOnly = False Then
                                TextP(1).BackColor = CST_COLOR_ERRORFOCUS
                            End If
                            TextL(1).BackColor = CST_COLOR_ERRORFOCUS
                        End If

                    Else
                        ' With optXY1(0) unchecked, TextL(1) is painted even when opMode1(0) is
                        ' checked; TextP(1) still waits for the unchecked mode and for being
                        ' editable.
                        TextL(1).BackColor = CST_COLOR_ERRORFOCUS
                        If opMode1(0).Checked = True Then

                        Else
                            If TextP(1).Enabled = True AndAlso TextP(1).ReadOnly = False Then
                                TextP(1).BackColor = CST_COLOR_ERRORFOCUS
                            End If
                        End If

                    End If

                    '個数
                    TextKosuu1.BackColor = CST_COLOR_ERRORFOCUS

                Case 2

                    ' TextB is painted unconditionally; as in the reset, optXY2(0) decides which
                    ' of TextA(0) and TextC is always painted.
                    TextB.BackColor = CST_COLOR_ERRORFOCUS

                    If optXY2(0).Checked = True Then

                        ' optXY2(0) checked: TextA(0) is always painted, while TextC and TextP(2)
                        ' wait for opMode2(0) to be unchecked.
                        TextA(0).BackColor = CST_COLOR_ERRORFOCUS
                        If opMode2(0).Checked = True Then

                        Else
                            If TextP(2).Enabled = True AndAlso TextP(2).ReadOnly = False Then
                                TextP(2).BackColor = CST_COLOR_ERRORFOCUS
                            End If
                            TextC.BackColor = CST_COLOR_ERRORFOCUS
                        End If
                    Else

                        ' optXY2(0) unchecked: TextC is always painted, while TextA(0) and
                        ' TextP(2) wait for opMode2(0) to be unchecked.
                        TextC.BackColor = CST_COLOR_ERRORFOCUS
                        If opMode2(0).Checked = True Then

                        Else
                            If TextP(2).Enabled = True AndAlso TextP(2).ReadOnly = False Then
                                TextP(2).BackColor = CST_COLOR_ERRORFOCUS
                            End If
                            TextA(0).BackColor = CST_COLOR_ERRORFOCUS
                        End If

                    End If

                    '個数
                    TextKosuu2.BackColor = CST_COLOR_ERRORFOCUS


                ' Tab 3 always paints its three boxes, with no radio-button check.
                Case 3
                    TextA(1).BackColor = CST_COLOR_ERRORFOCUS
                    TextM(3).BackColor = CST_COLOR_ERRORFOCUS
                    '個数
                    TextKosuu3.BackColor = CST_COLOR_ERRORFOCUS

            End Select

            Exit Sub

        Catch ex As System.Exception
            ' Logged under this method's name and rethrown, as in the other two methods.
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        Finally

        End Try

    End Sub

    '-------------------------------------------------------------------------------
    'フォームクローズのイベント
    '-------------------------------------------------------------------------------
    Private Sub frmOMS1S14_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Detaches textNum_TextChanged and textNum_Validating from every number box found by
        ' GetAllCtrl before the form closes. Errors are shown and logged but not rethrown, so
        ' closing goes ahead.
        Dim objLib As CComLib = Nothing
        Dim aryList As ArrayList = Nothing
        Dim intLoopCnt As Integer
        Try
            objLib = New CComLib
            aryList = objLib.GetAllCtrl(Me)

            For intLoopCnt = 0 To aryList.Count - 1
                ' The comparison uses the exact runtime type, so a control of a class derived from
                ' ctlNumberBox does not match and keeps its handlers.
                If CType(aryList(intLoopCnt), Control).GetType() Is GetType(ctlNumberBox) Then
                    ' RemoveHandler on a handler that is not attached does nothing, so boxes that
                    ' never had these handlers pass through without error.
                    RemoveHandler CType(aryList(intLoopCnt), ctlNumberBox).TextChanged, AddressOf textNum_TextChanged
                    RemoveHandler CType(aryList(intLoopCnt), ctlNumberBox).Validating, AddressOf textNum_Validating
                End If
            Next
        Catch ex As Exception
            ' The message box appears before the log is written, so logging waits until the user
            ' dismisses it.
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

End Class
