Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

' The program keeps its state in shared fields (G_*, CCalcData, SharedValues), so its tests run
' one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the screen tests need of the program's start: the shipped database on the shared
''' connection with the message and system caches, as frmOMS1M00 sets them up; private members
''' called as the program's own buttons call them; and the message boxes a call shows, read and
''' closed so that no dialog stays open.
''' </summary>
Friend Module ScreenTestEnv

    Friend Sub Connect()
        If SharedValues.Connection IsNot Nothing AndAlso SharedValues.Connection.State = ConnectionState.Open Then Exit Sub
        SharedValues.DataFilePath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data") & Path.DirectorySeparatorChar
        SharedValues.ImageFilePath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "image") & Path.DirectorySeparatorChar
        SharedValues.MDBFileName = "BRITETIX.db"
        SharedValues.MDBPassword = "britetix"
        ConnectDataBase()
        GetM_MESSAGE_Cash()
        GetM_SYSTEM_Cash()
        G_G = 9.8!
        G_PI = CSng(Math.PI)
    End Sub

    ''' <summary>A combo list as the start (frmOMS1M00) keeps it.</summary>
    Friend Function Combo(ByVal name As String) As G_Mast_Table3()
        Dim dt = GetM_COMBO(name)
        Dim rows(dt.Rows.Count) As G_Mast_Table3
        For i = 0 To dt.Rows.Count - 1
            rows(i).sngDivision = CSng(dt.Rows(i)("内容"))
            rows(i).strContents = CStr(dt.Rows(i)("項目値"))
        Next
        Return rows
    End Function

    ''' <summary>The brand list, list headings, safety factors and motor screens' values as the start and the menu set them.</summary>
    Friend Sub StartAndMenu()
        Dim brands = GetM_BRAND()
        ReDim G_Brand(brands.Rows.Count)
        For i = 0 To brands.Rows.Count - 1
            G_Brand(i).strKBN = CStr(brands.Rows(i)("ブランド"))
            G_Brand(i).strNaiyou = CStr(brands.Rows(i)("ブランド名"))
        Next
        G_MotorListTitle = CDisplayInfo.GetInstance.GetLstHead("frmOMS1S02", "リストヘッダ").Cast(Of CDefCom.REC_LBL).Select(Function(l) l.strDispName).ToArray()
        G_DefaultSafe = CInt(GetM_CONST("Sd")("定数"))
        G_SafeRate = 2
        ReDim G_OMS1S01_Param.dblNum(8) : ReDim G_OMS1S01_Param.NumErr(8)
        G_OMS1S02_Param = New G_JALNOTIA1S02_INTERFACE
        ReDim G_OMS1S02_Param.intCombo(5)
    End Sub

    Friend Function CallPrivate(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, args)
    End Function

    ''' <summary>Runs the action and returns the texts of the message boxes it showed.</summary>
    Friend Function ShownMessages(ByVal action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Using t As New Windows.Forms.Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                       ' Mono's MessageBox form keeps its text in this field.
                                       Dim fi = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                                       If fi IsNot Nothing Then
                                           texts.Add(CStr(fi.GetValue(f)))
                                           f.Close()
                                       End If
                                   Next
                               End Sub
            t.Start()
            action()
        End Using
        Return texts
    End Function

    ''' <summary>
    ''' Runs a test's screens on a thread of their own, so that a screen or message box left
    ''' waiting fails the test after a minute instead of hanging the run; a failure inside is
    ''' rethrown as it was.
    ''' </summary>
    Friend Sub OnOwnThread(ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim worker As New Threading.Thread(Sub()
                                               Try
                                                   body()
                                               Catch ex As Exception
                                                   failure = ex
                                               End Try
                                           End Sub)
        worker.SetApartmentState(Threading.ApartmentState.STA)
        worker.IsBackground = True
        worker.Start()
        Assert.True(worker.Join(60000), "a screen is still waiting after a minute")
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>Shows the screen, lets the test fill it in, then presses Calculation and OK.</summary>
    Friend Sub Confirm(ByVal frm As BaseForm, ByVal fill As Action, ByVal btnCalc As Button, ByVal btnOK As Button)
        Dim shown = ShownMessages(Sub()
                                      frm.Show()
                                      Application.DoEvents()
                                      fill()
                                      btnCalc.PerformClick()
                                      btnOK.PerformClick()
                                      Application.DoEvents()
                                  End Sub)
        Assert.Empty(shown)
        Assert.False(frm.Visible)
    End Sub

End Module
