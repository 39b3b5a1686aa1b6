' Builds the motor calculation report with the CnDraw library, either as a binary document file or
' as a print job. Create first loads the motor row into _Table through GetT_Motor, then opens a
' CnDraw, creates a CnJob for the chosen output, builds the report forms over the shared table,
' starts the job and calls Output, which has each form initialize and draw itself. Templates are
' opened once and cached in _FormHash until CloseForms runs. After every job, Finally blocks close
' the forms, abort the job and dispose the CnDraw. A CnException raised while a job runs becomes
' an error code in ErrorDescription instead of being thrown.
Imports Alvovia.CnView
Imports Alvovia.CnDraw
Imports Alvovia.CnDraw.Report
Imports Alvovia.CnDraw.Events

Public Class Report
    Implements IReport

    '////////////////////////////////////////////////////////////////////////
    '//       クラス変数定義
    '////////////////////////////////////////////////////////////////////////
    Private _CnDraw As CnDraw = Nothing
    ''' <summary>
    ''' Holds the most recent job and is not cleared after Create, so GetDocumentFileName can still
    ''' read the document name afterwards.
    ''' </summary>
    Private _CnJob As CnJob = Nothing
    ''' <summary>
    ''' Forms for the current job in output order; CreateForms rebuilds the list for each job and
    ''' CloseForms empties it.
    ''' </summary>
    Private _ReportFormList As List(Of IReportForm) = Nothing
    ''' <summary>
    ''' Cache of opened CnForm templates keyed by template file name; GetCnForm fills it and
    ''' CloseForms empties it after each job.
    ''' </summary>
    Private _FormHash As New Hashtable()
    Private _OutJob As OutJob
    ''' <summary>
    ''' Selects which forms CreateForms builds for the next job; All puts all three into one job.
    ''' </summary>
    Private _FormNo As FormNo

    '// 作表・グラフのデータを取得するテーブル
    Private _Table As New DataTable

    ''' <summary>
    ''' Reset to empty at the start of each Create; a CnException during a job sets it to ERR4003,
    ''' ERR4004 or ERR4005, and it stays empty when no motor row is found.
    ''' </summary>
    Dim _ErrorDescription As String = ""

    Public ReadOnly Property ErrorDescription() As String
        Get
            Return _ErrorDescription
        End Get
    End Property


    '////////////////////////////////////////////////////////////////////////
    '//       たぶんメソッド
    '//       用紙イメージPath+Model+No.Documentの中にファイルを作成する。
    '////////////////////////////////////////////////////////////////////////
    Public Function GetDocumentFileName() As String
        ' Before any job has been created there is no document name to return.
        If _CnJob Is Nothing Then
            Return [String].Empty
        End If

        ' The cast expects the last job to be a file-output job; after a print job CType raises
        ' InvalidCastException.
        Return (CType(_CnJob, CnFileOutJob)).DocumentFileName
    End Function

    '////////////////////////////////////////////////////////////////////////
    '//      壺  作成（レポート作成）
    '////////////////////////////////////////////////////////////////////////
    Public Sub Create(ByVal iOut As OutJob)
        Dim cntNo As Integer = 1 '帳票開始番号
        Dim cntEnd As Integer = 1 '帳票終了番号

        'イニシャライズ
        _OutJob = iOut
        ' One job carries all three forms here; the FormNo overload instead runs one job per form.
        _FormNo = FormNo.All
        _ErrorDescription = ""


        'レポートデータの取得
        If GetT_Motor() = False Then
            ' No matching motor row: the method returns before any CnDraw is opened, and
            ' ErrorDescription stays empty.
            Return
        End If

        'レポート作成
        Try
            _CnDraw = Me.CreateCnDraw()
            _FormNo = FormNo.All

            _CnJob = Me.CreateCnJob()
            Try
                _ReportFormList = Me.CreateForms()
            Catch
                ' If building the forms fails, any templates already opened are closed and the job
                ' is aborted before the exception propagates; the outer Finally still disposes the
                ' CnDraw.
                Me.CloseForms()
                _CnJob.Abort()
                Throw
            End Try

            Try
                ' The order Start, Output, End matters: forms draw only into a started job, and
                ' End completes the document or the print.
                _CnJob.Start(_CnDraw)

                Initialize()
                Output(Nothing)

                _CnJob.End()
            Catch ex As Alvovia.CnDraw.ExceptionInfo.CnException
                ' Print output gives ERR4003 when the job has no printer and ERR4004 otherwise;
                ' file output gives ERR4005.
                If _OutJob = Report.OutJob.CnPrintOutJob Then
                    If _CnJob.CnPrinter Is Nothing Then
                        _ErrorDescription = "ERR4003"
                        Return
                    Else
                        _ErrorDescription = "ERR4004"
                        Return
                    End If

                Else
                    _ErrorDescription = "ERR4005"
                    Return
                End If
            Finally
                ' This also runs after success, so Abort is called even after End, and the
                ' templates are closed.
                Me.CloseForms()
                _CnJob.Abort()
            End Try
        Finally
            ' The draw object is released whether the job succeeded, returned an error code or
            ' threw.
            If _CnDraw IsNot Nothing Then
                _CnDraw.Dispose()
                _CnDraw = Nothing
            End If
        End Try
    End Sub

    '////////////////////////////////////////////////////////////////////////
    '//      壺  作成（レポート作成）
    '//       用紙 ==&gt; 作成する
    '////////////////////////////////////////////////////////////////////////
    Public Sub Create(ByVal iOut As OutJob, ByVal iFormNo As FormNo)
        Dim cntNo As Integer = 1 '帳票開始番号
        Dim cntEnd As Integer = 3 '帳票終了番号

        'イニシャライズ
        _OutJob = iOut

        ' Example: FormNo.Form2 (value 2) sets both bounds to 2, giving one job with only
        ' ReportForm2; FormNo.All keeps 1 to 3, giving three separate jobs, one per form.
        If iFormNo <> FormNo.All Then
            cntNo = CInt(iFormNo)
            cntEnd = CInt(iFormNo)
        End If
        _ErrorDescription = ""


        'レポートデータの取得
        If GetT_Motor() = False Then
            Return
        End If

        'レポート作成
        Try
            _CnDraw = Me.CreateCnDraw()

            For i As Integer = cntNo To cntEnd

                _FormNo = CType(i, FormNo)

                ' Each pass gets a new job; for print output CreateCnJob adds one to
                ' DEFINE.G_PrintCount per pass, so All adds 3.
                _CnJob = Me.CreateCnJob()
                _ReportFormList = Me.CreateForms()

                Try
                    _CnJob.Start(_CnDraw)

                    Initialize()
                    Output(Nothing)

                    _CnJob.End()
                Catch ex As Alvovia.CnDraw.ExceptionInfo.CnException
                    If _OutJob = Report.OutJob.CnPrintOutJob Then
                        If _CnJob.CnPrinter Is Nothing Then
                            _ErrorDescription = "ERR4003"
                            ' Return leaves the loop, so later forms are not produced; the inner
                            ' and outer Finally blocks still close, abort and dispose.
                            Return
                        Else
                            _ErrorDescription = "ERR4004"
                            Return
                        End If
                    Else
                        _ErrorDescription = "ERR4005"
                        Return
                    End If
                Finally
                    ' Clearing the template cache after every pass makes the next pass open its
                    ' own template again.
                    Me.CloseForms()
                    _CnJob.Abort()
                End Try
            Next
        Finally
            If _CnDraw IsNot Nothing Then
                _CnDraw.Dispose()
                _CnDraw = Nothing
            End If
        End Try
    End Sub

    '//↓//データ取得 + データセット＋レポート作成
    Public Sub CreateOnLoad()
        Dim cntNo As Integer = 1 '帳票開始番号
        Dim cntEnd As Integer = 1 '帳票終了番号

        ' Always file output and all forms, but without GetT_Motor and without starting the job:
        ' the draw, job and forms are built and then torn down in Finally.
        _OutJob = OutJob.CnFileOutJob
        _FormNo = FormNo.All
        Try
            _CnDraw = Me.CreateCnDraw()
            _FormNo = FormNo.All
            _CnJob = Me.CreateCnJob()
            _ReportFormList = Me.CreateForms()

        Finally
            Me.CloseForms()
            _CnJob.Abort()
            If _CnDraw IsNot Nothing Then
                _CnDraw.Dispose()
                _CnDraw = Nothing
            End If
        End Try
    End Sub


    '////////////////////////////////////////////////////////////////////////
    '//      壺  作成（レポートの設定及び作成）
    '////////////////////////////////////////////////////////////////////////
    'レポートの設定
    Private Function CreateCnDraw() As CnDraw
        ' The field is assigned as well as returned, so GetCnForm and the forms can use it right
        ' away.
        _CnDraw = New CnDraw
        _CnDraw.FormPath = SharedValues.DataFilePath '用紙を検索するパスの指定
        _CnDraw.DocumentPath = SharedValues.PrintWorkPath   '出力するドキュメントのイメージパスを指定
        _CnDraw.DataPath = SharedValues.ImageFilePath    '図形の検索パスを指定
        _CnDraw.WorkPath = "\Work"  'cf.wkdファイルのパスの指定

        Return _CnDraw
    End Function

    'レポートの作成
    Private Function CreateCnJob() As CnJob
        ' Any other OutJob value creates no job and leaves the previous _CnJob, or Nothing, in
        ' place.
        If _OutJob = OutJob.CnFileOutJob Then
            _CnJob = New CnFileOutJob(Alvovia.CnDraw.Constants.ConFileType.Binary, "CnDoc.rsi")
        ElseIf _OutJob = OutJob.CnPrintOutJob Then
            _CnJob = New CnPrintOutJob
            DEFINE.G_PrintCount += 1
        End If

        _CnJob.OutputName = SharedValues.SpoolDocName  '「CnDoc」は書き込まれるドキュメント名を表します。

        _CnJob.NullBlank = False  'Nullの場合の値   False:しない、True:する

        Return _CnJob
    End Function

    Private Function CreateForms() As List(Of IReportForm)
        Dim ret As New List(Of IReportForm)

        ' With All, forms 1, 2 and 3 are added in that order to one list; with Form1 to Form3,
        ' only that one form is added.
        If _FormNo = FormNo.All Then

            '2.1 計算書ブイフォーム form1 の作成
            Dim rf1 As New ReportForm1
            rf1.SetCnForm(GetCnForm("Form1.cfx"))
            rf1.SetCnDraw(_CnDraw)
            ' CType between enums keeps the numeric value, so OutJob values 1 and 2 must stand for
            ' the same outputs in ReportFormBase.OutJobConstants.
            rf1.OutJob = CType(_OutJob, ReportFormBase.OutJobConstants)
            rf1.T_Motor = _Table
            ret.Add(rf1)

            '2.2 計算書ブイフォーム form2 の作成
            Dim rf2 As New ReportForm2
            rf2.SetCnForm(GetCnForm("Form2.cfx"))
            rf2.SetCnDraw(_CnDraw)
            rf2.OutJob = CType(_OutJob, ReportFormBase.OutJobConstants)
            rf2.T_Motor = _Table
            ret.Add(rf2)

            '2.3 計算書ブイフォーム form3 の作成
            Dim rf3 As New ReportForm3
            ' The form-3 template follows G_Structure; when G_Structure matches none of the listed
            ' cases, rf3 is still added but no CnForm is set on it.
            Select Case G_Structure
                Case GC_Screw
                    rf3.SetCnForm(GetCnForm("Form3_02.cfx"))
                Case GC_Belt
                    rf3.SetCnForm(GetCnForm("Form3_03.cfx"))
                Case GC_Rack
                    rf3.SetCnForm(GetCnForm("Form3_04.cfx"))
                Case GC_Roll
                    rf3.SetCnForm(GetCnForm("Form3_05.cfx"))
                Case GC_Index
                    rf3.SetCnForm(GetCnForm("Form3_06.cfx"))
                Case GC_Manual
                    rf3.SetCnForm(GetCnForm("Form3_07.cfx"))
                Case GC_Arm
                    rf3.SetCnForm(GetCnForm("Form3_08.cfx"))
                Case GC_Car
                    rf3.SetCnForm(GetCnForm("Form3_09.cfx"))
            End Select
            rf3.SetCnDraw(_CnDraw)
            rf3.OutJob = CType(_OutJob, ReportFormBase.OutJobConstants)
            rf3.T_Motor = _Table
            ret.Add(rf3)

        ElseIf _FormNo = FormNo.Form1 Then
            '2.1 計算書ブイフォーム form1 の作成
            Dim rf1 As New ReportForm1
            rf1.SetCnForm(GetCnForm("Form1.cfx"))
            rf1.SetCnDraw(_CnDraw)
            rf1.OutJob = CType(_OutJob, ReportFormBase.OutJobConstants)
            rf1.T_Motor = _Table
            ret.Add(rf1)

        ElseIf _FormNo = FormNo.Form2 Then
            '2.2 計算書ブイフォーム form2 の作成
            Dim rf2 As New ReportForm2
            rf2.SetCnForm(GetCnForm("Form2.cfx"))
            rf2.SetCnDraw(_CnDraw)
            rf2.OutJob = CType(_OutJob, ReportFormBase.OutJobConstants)
            rf2.T_Motor = _Table
            ret.Add(rf2)

        ElseIf _FormNo = FormNo.Form3 Then
            '2.3 計算書ブイフォーム form3 の作成
            Dim rf3 As New ReportForm3
            Select Case G_Structure
                Case GC_Screw
                    rf3.SetCnForm(GetCnForm("Form3_02.cfx"))
                Case GC_Belt
                    rf3.SetCnForm(GetCnForm("Form3_03.cfx"))
                Case GC_Rack
                    rf3.SetCnForm(GetCnForm("Form3_04.cfx"))
                Case GC_Roll
                    rf3.SetCnForm(GetCnForm("Form3_05.cfx"))
                Case GC_Index
                    rf3.SetCnForm(GetCnForm("Form3_06.cfx"))
                Case GC_Manual
                    rf3.SetCnForm(GetCnForm("Form3_07.cfx"))
                Case GC_Arm
                    rf3.SetCnForm(GetCnForm("Form3_08.cfx"))
                Case GC_Car
                    rf3.SetCnForm(GetCnForm("Form3_09.cfx"))
            End Select
            rf3.SetCnDraw(_CnDraw)
            rf3.OutJob = CType(_OutJob, ReportFormBase.OutJobConstants)
            rf3.T_Motor = _Table
            ret.Add(rf3)
        End If

        Return ret
    End Function

    Private Function GetCnForm(ByVal formFileName As String) As CnForm
        ' Hashtable returns Nothing for a missing key, which sends the call down the
        ' open-and-cache path.
        Dim form As CnForm = CType(_FormHash(formFileName), CnForm)

        If form Is Nothing Then
            form = CnForm.Open(_CnDraw, formFileName)
            _FormHash.Add(formFileName, form)
        End If

        Return form
    End Function

    Private Sub CloseForms()
        ' Every cached template is closed, and errors from Close are swallowed so that the rest
        ' still close; the cache and the form list are then emptied.
        For i As Integer = 0 To _FormHash.Values.Count - 1
            Dim e As IEnumerator = _FormHash.Values.GetEnumerator()

            Do While e.MoveNext()
                Try
                    Dim f As CnForm = CType(e.Current, CnForm)
                    f.Close()
                Catch ex As Exception
                End Try
            Loop
            _FormHash.Clear()
            If _ReportFormList IsNot Nothing Then
                _ReportFormList.Clear()
            End If
        Next
    End Sub

    '////////////////////////////////////////////////////////////////////////
    '//      壺  印字（レポートの印字）
    '////////////////////////////////////////////////////////////////////////
    Public Sub Initialize() Implements Alvovia.CnDraw.Report.IReport.Initialize

    End Sub

    ''' <summary>
    ''' The recordSet argument is not used; each form is initialized and then output with Nothing,
    ''' in list order.
    ''' </summary>
    Public Sub Output(ByVal recordSet As IRecordSet) Implements Alvovia.CnDraw.Report.IReport.Output
        Dim e As IEnumerator = Me.FormEnumerator()
        Do While e.MoveNext()
            Dim form As IReportForm = CType(e.Current, IReportForm)
            form.Initialize()
            form.Output(Nothing)
        Loop
    End Sub

    '殿___Event_____________________________________________________________________________________殿
    Public Sub AddEventHandler(ByVal arg0 As IEventHandler) Implements Alvovia.CnDraw.Report.IReport.AddEventHandler
        ' no use
    End Sub
    '襖----------------------------------------------------------------------------------------------襖

    Public Function FormEnumerator() As IEnumerator(Of IReportForm) Implements Alvovia.CnDraw.Report.IReport.FormEnumerator
        ' _ReportFormList is Nothing until CreateForms runs, so this must be called after
        ' CreateForms.
        Return _ReportFormList.GetEnumerator()
    End Function

    ''' <summary>
    ''' Form1 to Form3 equal 1 to 3, which lets the Create loop cast its counter straight to FormNo;
    ''' All is 0.
    ''' </summary>
    Public Enum FormNo
        All
        Form1
        Form2
        Form3
    End Enum

    ''' <summary>
    ''' These numeric values are carried into ReportFormBase.OutJobConstants by CreateForms.
    ''' </summary>
    Public Enum OutJob
        CnFileOutJob = 1
        CnPrintOutJob = 2
    End Enum

    ''' <summary>
    ''' Loads the motor row for G_OMS1S02_Param.strOrgName, joined with its series flag, into
    ''' _Table, and returns False when no row matches.
    ''' </summary>
    Private Function GetT_Motor() As Boolean
        '変数宣言
        Dim Adp1 As New System.Data.OleDb.OleDbDataAdapter
        Dim strSQL As String 'SQL文
        Dim I As Integer '汎用カウンタ
        Dim TmpDate As String '一時保管（年月日）

        'SQL文作成
        strSQL = "SELECT Ｔ_モーター.*,M_シリーズ.アルファフラグ FROM Ｔ_モーター "
        strSQL += "INNER JOIN M_シリーズ ON Ｔ_モーター.シリーズ = M_シリーズ.シリーズ "
        strSQL += "WHERE Ｔ_モーター.品番 = ?;"

        'データアダプターに接続情報とSQL文をセット
        Adp1.SelectCommand = New System.Data.OleDb.OleDbCommand
        Adp1.SelectCommand.Connection = SharedValues.Connection
        Adp1.SelectCommand.CommandText = strSQL
        ' OleDb binds ? placeholders by position, so the parameter name plays no part in the
        ' match; a Nothing name is sent as an empty string.
        Adp1.SelectCommand.Parameters.AddWithValue("@品番", If(G_OMS1S02_Param.strOrgName, ""))

        'データアダプター設定
        Adp1.MissingSchemaAction = System.Data.MissingSchemaAction.Add
        ' With MissingSchemaAction.Add, the first Fill creates the columns, and later calls reuse
        ' them because Clear removes only rows.
        Adp1.MissingMappingAction = System.Data.MissingMappingAction.Passthrough

        'データセット作成
        _Table.Clear()
        Adp1.Fill(_Table)

        ' Zero rows makes Create stop before it builds any report.
        If _Table.Rows.Count = 0 Then
            Adp1.Dispose()
            Return False
        End If

        Adp1.Dispose()
        Return True
    End Function

End Class
