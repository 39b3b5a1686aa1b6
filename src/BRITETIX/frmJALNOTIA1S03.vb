' Computes a moment of inertia from what is entered on one of four shape tabs: dimensions, density
' or mass, an offset and a count. It also runs the dialog's Calculate, OK and Cancel buttons.
' btnClick sends Calculate through InitTextColor, the shared FindErrorControl check and
' GetInertiaValue, whose result appears in lblInertia(0); on success it disables Calculate and
' enables OK. m_intTabKbn picks the tab that every calculation and colouring method reads, and
' m_bMessage lets a close started by a button skip the confirmation in FormClosing. When a derived
' mass or the final value is too large, ErrMassColor or ErrInertiaColor mark the input boxes that
' produced it.
Option Strict Off
Option Explicit On

Partial Public Class frmOMS1S03
	Inherits BaseForm
	'********************************************************************************
	'	機能　: 慣性モーメントの計算を行う
	'	備考　:
	'********************************************************************************

	'Unload清理：
	'  ・局部変量：無し
	'  ・module 変量：m_btnCtrl ( m_bCancel / m_bMessage) 
	''' <summary>
	''' True when a button has already handled closing, so FormClosing skips its confirmation
	''' prompt.
	''' </summary>
	Private m_bMessage As Boolean 'メッセージFLG

	''' <summary>
	''' Selects the branch that every Select Case in this class takes: 1 arm, 2 ring, 3 half-circle,
	''' 4 disc. Any other value matches no case, so GetInertiaValue leaves the count at 0 and shows
	''' 0.000.
	''' </summary>
	Private m_intTabKbn As Integer 'タブNO


	''' <summary>
	''' Reads the current tab's inputs, divides lengths by 1000 and multiplies densities by 1000,
	''' and builds the shape's own moment in GD2. It adds M*H^2 when an offset is chosen, multiplies
	''' by the count and by 10000, then shows the result to three decimals. Val turns non-numeric
	''' text into 0, but CDec on a blank count throws and lands in the Catch.
	''' </summary>
	Private Function GetInertiaValue() As Boolean
		'機能：入力値より慣性モーメントを計算
		'引数：
		'返値：成否(True:成功、False:失敗)
		'備考：
		'--------------------------------------------------------------------------------------
		Dim clsComCalc As CCalc = Nothing
		Try
			' Set first so every Exit Try below leaves the function returning False.
			GetInertiaValue = False

			clsComCalc = New CCalc()

			Dim A As Double
			Dim B As Double
			Dim C As Double
			Dim D As Double
			Dim H As Double
			Dim Hensin As Boolean
			Dim K As Decimal
			Dim GD2 As Double
			Dim R As Double
			Dim P As Decimal
			Dim L As Double
			Dim PP As Double
			Dim M As Double

			'各タブにて入力値の取得
			Select Case m_intTabKbn
				Case 1 'アーム
					' Arm tab: an entry of 100 gives D = 0.1.
					D = Val(TextD1(0).Text) / 1000
					If optXY0(0).Checked Then
						' opMode0(0) means the mass is typed in. Otherwise it is density times the
						' cylinder volume pi*D^2/4*L, written back to TextM(0) rounded to 2
						' places.
						If opMode0(0).Checked Then
							M = Val(TextM(0).Text)
						Else
							PP = Val(TextP(0).Text) * 1000
							L = Val(TextL(0).Text) / 1000
							M = G_PI * PP * L * D ^ 2 / 4
							' A mass above 99999.99 after rounding is refused: the boxes that
							' produced it are flagged, the mass and result are blanked and the
							' function returns False.
							If clsComCalc.CalcRound(M, 2) > 99999.99 Then
								Call MsgBox("ERR_R0086", ProgramNm)
								Call ErrMassColor()
								TextM(0).Text = System.String.Empty
								lblInertia(0).Text = System.String.Empty
								Exit Try
							Else
								TextM(0).Text = CStr(clsComCalc.CalcRound(M, 2))
							End If
						End If
						' M*D^2/8. Example: M=2 and D=0.1 give 0.0025, which becomes 25.000 after
						' a count of 1 and the factor 10000.
						GD2 = M * D ^ 2 / 8
						R = GD2
					Else
						L = Val(TextL(0).Text) / 1000
						If opMode0(0).Checked Then
							M = Val(TextM(0).Text)
						Else
							PP = Val(TextP(0).Text) * 1000
							M = G_PI * PP * L * D ^ 2 / 4
							If clsComCalc.CalcRound(M, 2) > 99999.99 Then
								Call MsgBox("ERR_R0086", ProgramNm)
								Call ErrMassColor()
								TextM(0).Text = System.String.Empty
								lblInertia(0).Text = System.String.Empty
								Exit Try
							Else
								TextM(0).Text = CStr(clsComCalc.CalcRound(M, 2))
							End If
						End If
						' This option also uses the length: M*(D^2/4 + L^2/3)/4. Example: M=2,
						' D=0.1, L=0.3 gives 2*(0.0025+0.03)/4 = 0.01625.
						GD2 = M * (D ^ 2 / 4 + L ^ 2 / 3) / 4
						R = GD2
					End If

					' H is read only when the second offset option is checked; otherwise H stays 0
					' and Hensin is False.
					Hensin = optHensin0(1).Checked
					If optHensin0(1).Checked Then
						H = Val(TextH(0).Text) / 1000
					End If

					' CDec throws on blank or non-numeric text, which sends control to the Catch
					' so the result is blanked.
					K = CDec(TextKosuu0.Text)

				Case 2 'リング
					D = Val(TextD1(1).Text) / 1000
					C = Val(TextD2.Text) / 1000
					If optXY1(0).Checked Then
						If opMode1(0).Checked Then
							M = Val(TextM(1).Text)
						Else
							PP = Val(TextP(1).Text) * 1000
							L = Val(TextL(1).Text) / 1000
							' Math.Abs keeps the annular area positive whichever of D and C is
							' larger.
							M = G_PI * PP * L * Math.Abs((D ^ 2 - C ^ 2)) / 4
							If clsComCalc.CalcRound(M, 2) > 99999.99 Then
								Call MsgBox("ERR_R0086", ProgramNm)
								Call ErrMassColor()
								TextM(1).Text = System.String.Empty
								' The ring tab also clears lblInertia(0), because that single
								' label shows the result for every tab.
								lblInertia(0).Text = System.String.Empty
								Exit Try
							Else
								TextM(1).Text = CStr(clsComCalc.CalcRound(M, 2))
							End If
						End If
						' M*(D^2+C^2)/8. Example: M=1, D=0.2, C=0.1 gives 0.05/8 = 0.00625.
						GD2 = M * (D ^ 2 + C ^ 2) / 8
						R = GD2
					Else
						L = Val(TextL(1).Text) / 1000
						If opMode1(0).Checked Then
							M = Val(TextM(1).Text)
						Else
							PP = Val(TextP(1).Text) * 1000
							M = G_PI * PP * L * Math.Abs((D ^ 2 - C ^ 2)) / 4
							If clsComCalc.CalcRound(M, 2) > 99999.99 Then
								Call MsgBox("ERR_R0086", ProgramNm)
								Call ErrMassColor()
								TextM(1).Text = System.String.Empty
								lblInertia(0).Text = System.String.Empty
								Exit Try
							Else
								TextM(1).Text = CStr(clsComCalc.CalcRound(M, 2))
							End If
						End If
						' Same ring term as above divided by 4 again, plus the length term L^2/3,
						' all scaled by M/4.
						GD2 = M * ((D ^ 2 + C ^ 2) / 4 + L ^ 2 / 3) / 4
						R = GD2
					End If

					Hensin = optHensin1(1).Checked
					If optHensin1(1).Checked Then
						H = Val(TextH(1).Text) / 1000
					End If

					K = CDec(TextKosuu1.Text)

				Case 3 '半円
					' Half-circle tab: B is read for both options, and a derived mass is density
					' times A*B*D, where D comes from TextC.
					B = Val(TextB.Text) / 1000
					If optXY2(0).Checked Then
						A = Val(TextA(0).Text) / 1000
						If opMode2(0).Checked Then
							M = Val(TextM(2).Text)
						Else
							PP = Val(TextP(2).Text) * 1000
							D = Val(TextC.Text) / 1000
							M = PP * A * B * D
							If clsComCalc.CalcRound(M, 2) > 99999.99 Then
								Call MsgBox("ERR_R0086", ProgramNm)
								Call ErrMassColor()
								TextM(2).Text = System.String.Empty
								lblInertia(0).Text = System.String.Empty
								Exit Try
							Else
								TextM(2).Text = CStr(clsComCalc.CalcRound(M, 2))
							End If
						End If
						' M*(A^2+B^2)/12 here and M*(B^2+D^2)/12 in the other option, so each
						' option uses a different pair of sides. Example: M=1.2, A=0.3, B=0.4
						' gives 1.2*0.25/12 = 0.025.
						GD2 = M * (A ^ 2 + B ^ 2) / 12
						R = GD2
					Else
						D = Val(TextC.Text) / 1000
						If opMode2(0).Checked Then
							M = Val(TextM(2).Text)
						Else
							PP = Val(TextP(2).Text) * 1000
							A = Val(TextA(0).Text) / 1000
							M = PP * A * B * D
							If clsComCalc.CalcRound(M, 2) > 99999.99 Then
								Call MsgBox("ERR_R0086", ProgramNm)
								Call ErrMassColor()
								TextM(2).Text = System.String.Empty
								lblInertia(0).Text = System.String.Empty
								Exit Try
							Else
								TextM(2).Text = CStr(clsComCalc.CalcRound(M, 2))
							End If
						End If
						GD2 = M * (B ^ 2 + D ^ 2) / 12
						R = GD2
					End If

					Hensin = optHensin2(1).Checked
					If optHensin2(1).Checked Then
						H = Val(TextH(2).Text) / 1000
					End If

					K = CDec(TextKosuu2.Text)

				Case 4 '円板
					' The disc tab has no offset and always takes the mass as typed, which is why
					' ErrMassColor has no case for it.
					Hensin = False
					A = Val(TextA(1).Text) / 1000
					M = Val(TextM(3).Text)
					' A divided by 2π is used as a radius, giving M*r^2. Example: an entry of
					' 628.3 gives 0.6283/6.2832 ≈ 0.1; with M=5, GD2 = 0.05.
					GD2 = M * (A / (2! * G_PI)) ^ 2
					R = GD2
					K = CDec(TextKosuu3.Text)
			End Select

			'慣性モーメント計算
			If Hensin Then
				' The offset term is added per part before the count multiplies the whole.
				' Example: GD2=0.0025, M=2, H=0.05, K=3 gives (0.0025+0.005)*3 = 0.0225.
				R = (R + M * H ^ 2) * K
			Else
				R = R * K
			End If

			'単位換算(kg.m^2 --> kgf.cm.s^2)
			R = R * 10000

			'最大値チェック
			If R > 999999999.999 Then
				' The over-limit result marks every input on the tab, including the count, and
				' blanks the label.
				Call MsgBox("ERR_R0086", ProgramNm)
				Call ErrInertiaColor()
				lblInertia(0).Text = System.String.Empty
				Exit Try
			Else
				' Rounded to 3 places and shown with at least one integer digit, so 25 becomes
				' 25.000 and 0.5 becomes 0.500.
				P = CDec(Math.Round(R, 3))
				lblInertia(0).Text = P.ToString("########0.000")
			End If

			GetInertiaValue = True

		Catch ex As Exception
			' Any exception, such as a bad count, leaves no stale result on screen.
			lblInertia(0).Text = ""
			GetInertiaValue = False
		End Try
	End Function

	''' <summary>
	''' Chooses the action by the sender's position in m_btnCtrl: 0 calculates, 1 accepts, 2
	''' cancels. Exceptions are shown and logged here rather than passed on.
	''' </summary>
	Private Sub btnClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

		Try
			Select Case Array.IndexOf(m_btnCtrl, sender)
				Case 2 '取消し

					' A disabled Calculate button means a result is showing, so Cancel asks before
					' discarding it; answering No keeps the dialog open.
					If Not btnCalc.Enabled Then
						If MsgBox("ERR_R0082", m_clsDispInfo.EndMsgTtl) = DialogResult.No Then
							Exit Sub
						End If
					End If

					' Setting m_bMessage before Close stops FormClosing from asking a second time.
					m_bMessage = True
					m_bCancel = True
					ApplicationEnd = False
					Me.Close()
				' Order matters: colours are reset first, then the shared input check runs, and
				' the calculation starts only when that check passes.
				Case 0 '計算
					'入力色戻し
					Call InitTextColor()
					'チェック
					If Not FindErrorControl(Nothing) Then
						Exit Sub
					End If
					'func check
					If Not GetInertiaValue() Then
						Exit Sub
					End If
					' A disabled Calculate button is the state that both Cancel and FormClosing
					' test before asking for confirmation.
					btnCalc.Enabled = False
					btnOK.Enabled = True
					btnOK.Focus()

				Case 1 'OK
					' OK passes the result on through SetInertiaInfo, then closes with m_bCancel
					' False and no prompt.
					Call SetInertiaInfo()
					m_bCancel = False
					m_bMessage = True
					Me.Close()
			End Select

		Catch ex As Exception
			' Reports the failure and logs it under this method's name; the dialog stays open.
			MessageBox.Show(ex.Message, "JALNOTIA", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
		Finally
		End Try

	End Sub

	''' <summary>
	''' Returns the current tab's input boxes to CST_COLOR_NORMAL unless their colour equals
	''' CST_COLOR_ERROR. Highlights left by an earlier calculation are cleared while that colour is
	''' kept. TextP is changed only when it is enabled and editable. Failures are logged and
	''' rethrown to btnClick.
	''' </summary>
	Private Sub InitTextColor()
		'機能：入力テキストボックスの色を戻す
		'引数：
		'返値：
		'備考：
		'--------------------------------------------------------------------------------------
		Try
			Select Case m_intTabKbn
				Case 1 'アーム
					If TextD1(0).BackColor <> CST_COLOR_ERROR Then TextD1(0).BackColor = CST_COLOR_NORMAL
					If optXY0(0).Checked Then
						If opMode0(0).Checked Then
						Else
							If TextP(0).Enabled AndAlso Not TextP(0).ReadOnly Then
								If TextP(0).BackColor <> CST_COLOR_ERROR Then TextP(0).BackColor = CST_COLOR_NORMAL
							End If
							If TextL(0).BackColor <> CST_COLOR_ERROR Then TextL(0).BackColor = CST_COLOR_NORMAL
						End If
					Else
						If TextL(0).BackColor <> CST_COLOR_ERROR Then TextL(0).BackColor = CST_COLOR_NORMAL
						If opMode0(0).Checked Then
						Else
							If TextP(0).Enabled AndAlso Not TextP(0).ReadOnly Then
								If TextP(0).BackColor <> CST_COLOR_ERROR Then TextP(0).BackColor = CST_COLOR_NORMAL
							End If
						End If
					End If
					If TextKosuu0.BackColor <> CST_COLOR_ERROR Then TextKosuu0.BackColor = CST_COLOR_NORMAL
				Case 2 'リング
					If TextD1(1).BackColor <> CST_COLOR_ERROR Then TextD1(1).BackColor = CST_COLOR_NORMAL
					If TextD2.BackColor <> CST_COLOR_ERROR Then TextD2.BackColor = CST_COLOR_NORMAL
					If optXY1(0).Checked Then
						If opMode1(0).Checked Then
						Else
							If TextP(1).Enabled AndAlso Not TextP(1).ReadOnly Then
								If TextP(1).BackColor <> CST_COLOR_ERROR Then TextP(1).BackColor = CST_COLOR_NORMAL
							End If
							If TextL(1).BackColor <> CST_COLOR_ERROR Then TextL(1).BackColor = CST_COLOR_NORMAL
						End If
					Else
						If TextL(1).BackColor <> CST_COLOR_ERROR Then TextL(1).BackColor = CST_COLOR_NORMAL
						If opMode1(0).Checked Then
						Else
							If TextP(1).Enabled AndAlso Not TextP(1).ReadOnly Then
								If TextP(1).BackColor <> CST_COLOR_ERROR Then TextP(1).BackColor = CST_COLOR_NORMAL
							End If
						End If
					End If
					If TextKosuu1.BackColor <> CST_COLOR_ERROR Then TextKosuu1.BackColor = CST_COLOR_NORMAL
				Case 3 '半円
					If TextB.BackColor <> CST_COLOR_ERROR Then TextB.BackColor = CST_COLOR_NORMAL
					If optXY2(0).Checked Then
						If TextA(0).BackColor <> CST_COLOR_ERROR Then TextA(0).BackColor = CST_COLOR_NORMAL
						If opMode2(0).Checked Then
						Else
							If TextP(2).Enabled AndAlso Not TextP(2).ReadOnly Then
								If TextP(2).BackColor <> CST_COLOR_ERROR Then TextP(2).BackColor = CST_COLOR_NORMAL
							End If
							If TextC.BackColor <> CST_COLOR_ERROR Then TextC.BackColor = CST_COLOR_NORMAL
						End If
					Else
						If TextC.BackColor <> CST_COLOR_ERROR Then TextC.BackColor = CST_COLOR_NORMAL
						If opMode2(0).Checked Then
						Else
							If TextP(2).Enabled AndAlso Not TextP(2).ReadOnly Then
								If TextP(2).BackColor <> CST_COLOR_ERROR Then TextP(2).BackColor = CST_COLOR_NORMAL
							End If
							If TextA(0).BackColor <> CST_COLOR_ERROR Then TextA(0).BackColor = CST_COLOR_NORMAL
						End If
					End If
					If TextKosuu2.BackColor <> CST_COLOR_ERROR Then TextKosuu2.BackColor = CST_COLOR_NORMAL
				Case 4 '円板
					If TextA(1).BackColor <> CST_COLOR_ERROR Then TextA(1).BackColor = CST_COLOR_NORMAL
					If TextM(3).BackColor <> CST_COLOR_ERROR Then TextM(3).BackColor = CST_COLOR_NORMAL
					If TextKosuu3.BackColor <> CST_COLOR_ERROR Then TextKosuu3.BackColor = CST_COLOR_NORMAL
			End Select

		Catch ex As Exception
			'ログ出力
			Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
			'呼出し元にエラーを通知
			Throw (ex)
		Finally
		End Try

	End Sub

	''' <summary>
	''' Marks with CST_COLOR_ERRORFOCUS the boxes behind a derived mass: the diameters or sides, the
	''' length and, when editable, the density. Nothing is marked when the mass was typed in, and
	''' the disc tab has no case.
	''' </summary>
	Private Sub ErrMassColor()
		'機能：入力テキストボックスの色をエラーにする
		'引数：
		'返値：
		'備考：
		'--------------------------------------------------------------------------------------
		Try
			Select Case m_intTabKbn
				Case 1 'アーム
					If optXY0(0).Checked Then
						If opMode0(0).Checked Then
						Else
							TextD1(0).BackColor = CST_COLOR_ERRORFOCUS
							If TextP(0).Enabled AndAlso Not TextP(0).ReadOnly Then
								TextP(0).BackColor = CST_COLOR_ERRORFOCUS
							End If
							TextL(0).BackColor = CST_COLOR_ERRORFOCUS
						End If
					Else
						If opMode0(0).Checked Then
						Else
							TextD1(0).BackColor = CST_COLOR_ERRORFOCUS
							TextL(0).BackColor = CST_COLOR_ERRORFOCUS
							If TextP(0).Enabled AndAlso Not TextP(0).ReadOnly Then
								TextP(0).BackColor = CST_COLOR_ERRORFOCUS
							End If
						End If
					End If
				Case 2 'リング
					If optXY1(0).Checked Then
						If opMode1(0).Checked Then
						Else
							TextD1(1).BackColor = CST_COLOR_ERRORFOCUS
							TextD2.BackColor = CST_COLOR_ERRORFOCUS
							If TextP(1).Enabled AndAlso Not TextP(1).ReadOnly Then
								TextP(1).BackColor = CST_COLOR_ERRORFOCUS
							End If
							TextL(1).BackColor = CST_COLOR_ERRORFOCUS
						End If
					Else
						If opMode1(0).Checked Then
						Else
							TextD1(1).BackColor = CST_COLOR_ERRORFOCUS
							TextD2.BackColor = CST_COLOR_ERRORFOCUS
							TextL(1).BackColor = CST_COLOR_ERRORFOCUS
							If TextP(1).Enabled AndAlso Not TextP(1).ReadOnly Then
								TextP(1).BackColor = CST_COLOR_ERRORFOCUS
							End If
						End If
					End If
				Case 3 '半円
					If optXY2(0).Checked Then
						If opMode2(0).Checked Then
						Else
							TextB.BackColor = CST_COLOR_ERRORFOCUS
							TextA(0).BackColor = CST_COLOR_ERRORFOCUS
							If TextP(2).Enabled AndAlso Not TextP(2).ReadOnly Then
								TextP(2).BackColor = CST_COLOR_ERRORFOCUS
							End If
							TextC.BackColor = CST_COLOR_ERRORFOCUS
						End If
					Else
						If opMode2(0).Checked Then
						Else
							TextB.BackColor = CST_COLOR_ERRORFOCUS
							TextC.BackColor = CST_COLOR_ERRORFOCUS
							If TextP(2).Enabled AndAlso Not TextP(2).ReadOnly Then
								TextP(2).BackColor = CST_COLOR_ERRORFOCUS
							End If
							TextA(0).BackColor = CST_COLOR_ERRORFOCUS
						End If
					End If
			End Select

		Catch ex As Exception
			'ログ出力
			Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
			'呼出し元にエラーを通知
			Throw (ex)
		Finally
		End Try

	End Sub

	''' <summary>
	''' Marks every box that feeds the final value on the current tab, including the count box, once
	''' the result exceeds 999999999.999. Unlike ErrMassColor, it also covers the disc tab.
	''' </summary>
	Private Sub ErrInertiaColor()
		'機能：入力テキストボックスの色をエラーにする
		'引数：
		'返値：
		'備考：
		'--------------------------------------------------------------------------------------
		Try
			Select Case m_intTabKbn
				Case 1 'アーム
					TextD1(0).BackColor = CST_COLOR_ERRORFOCUS
					If optXY0(0).Checked Then
						If opMode0(0).Checked Then
						Else
							If TextP(0).Enabled AndAlso Not TextP(0).ReadOnly Then
								TextP(0).BackColor = CST_COLOR_ERRORFOCUS
							End If
							TextL(0).BackColor = CST_COLOR_ERRORFOCUS
						End If
					Else
						TextL(0).BackColor = CST_COLOR_ERRORFOCUS
						If opMode0(0).Checked Then
						Else
							TextL(0).BackColor = CST_COLOR_ERRORFOCUS
							If TextP(0).Enabled AndAlso Not TextP(0).ReadOnly Then
								TextP(0).BackColor = CST_COLOR_ERRORFOCUS
							End If
						End If
					End If
					TextKosuu0.BackColor = CST_COLOR_ERRORFOCUS
				Case 2 'リング
					TextD1(1).BackColor = CST_COLOR_ERRORFOCUS
					TextD2.BackColor = CST_COLOR_ERRORFOCUS
					If optXY1(0).Checked Then
						If opMode1(0).Checked Then
						Else
							If TextP(1).Enabled AndAlso Not TextP(1).ReadOnly Then
								TextP(1).BackColor = CST_COLOR_ERRORFOCUS
							End If
							TextL(1).BackColor = CST_COLOR_ERRORFOCUS
						End If
					Else
						TextL(1).BackColor = CST_COLOR_ERRORFOCUS
						If opMode1(0).Checked Then
						Else
							If TextP(1).Enabled AndAlso Not TextP(1).ReadOnly Then
								TextP(1).BackColor = CST_COLOR_ERRORFOCUS
							End If
						End If
					End If
					TextKosuu1.BackColor = CST_COLOR_ERRORFOCUS
				Case 3 '半円
					TextB.BackColor = CST_COLOR_ERRORFOCUS
					If optXY2(0).Checked Then
						TextA(0).BackColor = CST_COLOR_ERRORFOCUS
						If opMode2(0).Checked Then
						Else
							If TextP(2).Enabled AndAlso Not TextP(2).ReadOnly Then
								TextP(2).BackColor = CST_COLOR_ERRORFOCUS
							End If
							TextC.BackColor = CST_COLOR_ERRORFOCUS
						End If
					Else
						TextC.BackColor = CST_COLOR_ERRORFOCUS
						If opMode2(0).Checked Then
						Else
							If TextP(2).Enabled AndAlso Not TextP(2).ReadOnly Then
								TextP(2).BackColor = CST_COLOR_ERRORFOCUS
							End If
							TextA(0).BackColor = CST_COLOR_ERRORFOCUS
						End If
					End If
					TextKosuu2.BackColor = CST_COLOR_ERRORFOCUS
				Case 4 '円板
					TextA(1).BackColor = CST_COLOR_ERRORFOCUS
					TextM(3).BackColor = CST_COLOR_ERRORFOCUS
					TextKosuu3.BackColor = CST_COLOR_ERRORFOCUS
			End Select

		Catch ex As Exception
			'ログ出力
			Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
			'呼出し元にエラーを通知
			Throw (ex)
		Finally
		End Try

	End Sub

	''' <summary>
	''' Runs on every close path. If no button set m_bMessage and a result is showing, it asks
	''' first, and No sets e.Cancel to keep the form open. It then detaches textNum_TextChanged and
	''' textNum_Validating from each control whose type is exactly ctlNumberBox.
	''' </summary>
	Private Sub frmJALNOTIA1S03_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

		Dim clsComLib As CComLib = Nothing
		Dim actCtrls As ArrayList = Nothing
		Dim ii As Integer

		Try
			If Not m_bMessage AndAlso Not btnCalc.Enabled Then
				'終了メッセージ
				If MsgBox("ERR_R0082", m_clsDispInfo.EndMsgTtl) = DialogResult.No Then
					e.Cancel = True
					Exit Sub
				Else
					' A close from outside the buttons, once confirmed, is treated as a cancel.
					m_bCancel = True
				End If
			End If


			clsComLib = New CComLib()
			actCtrls = clsComLib.GetAllCtrl(Me)

			For ii = 0 To actCtrls.Count - 1

				' GetType Is GetType matches the exact type only, so controls of classes derived
				' from ctlNumberBox keep their handlers.
				If CType(actCtrls(ii), Control).GetType Is GetType(ctlNumberBox) Then

					RemoveHandler CType(actCtrls(ii), ctlNumberBox).TextChanged, AddressOf textNum_TextChanged
					RemoveHandler CType(actCtrls(ii), ctlNumberBox).Validating, AddressOf textNum_Validating

				End If

			Next

		Catch oExcept As Exception
			'エラーメッセージ
			MessageBox.Show(oExcept.Message, "JALNOTIA", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod().Name, oExcept)
		End Try

	End Sub

End Class
