' Serves as a base for report forms. A caller must supply the drawing engine and the form through
' SetCnDraw and SetCnForm before calling Output. Output sizes the form for the first active job's
' printer, runs the overridable SetData so a subclass can fill the form, then prints it. The
' protected Conv helpers give subclasses access to the form's elements by name.
Imports System.Data.OleDb
Imports Alvovia.CnDraw.Object
Imports Alvovia.CnDraw.Report
Imports Alvovia.CnDraw.Events
Imports Alvovia.CnDraw
Imports System.Drawing.Printing
Public Class ReportFormBase
    Implements IReportForm

    Private _CnDraw As Alvovia.CnDraw.CnDraw = Nothing
    Private _CnForm As Alvovia.CnDraw.CnForm = Nothing
    Private _OutJob As OutJobConstants
    Private _Table As DataTable
    Protected m_clsDispInfo As CDisplayInfo = Nothing

    ''' <summary> 报表显示工作输出模式 </summary>
    Public Enum OutJobConstants
        CnFileOutJob = 1
        CnPrintOutJob = 2
    End Enum

    Public Sub New()
        m_clsDispInfo = CDisplayInfo.GetInstance()
    End Sub

    Public Sub SetCnForm(ByVal cnForm As Alvovia.CnDraw.CnForm)
        _CnForm = cnForm
    End Sub

    Public Sub SetCnDraw(ByVal cnDraw As Alvovia.CnDraw.CnDraw)
        _CnDraw = cnDraw
    End Sub

    Public Property OutJob() As OutJobConstants
        Get
            Return _OutJob
        End Get
        Set(ByVal Value As OutJobConstants)
            _OutJob = Value
        End Set
    End Property

    Public Property T_Motor() As DataTable
        Get
            Return _Table
        End Get
        Set(ByVal Value As DataTable)
            _Table = Value
        End Set
    End Property

    ''' <summary>
    ''' CType throws InvalidCastException if the named entry in CnFields is not a CnTextField.
    ''' </summary>
    Protected Function ConvTextField(ByVal fieldName As String) As Alvovia.CnDraw.Object.CnTextField
        Return CType(_CnForm.CnFields.Items(fieldName), Alvovia.CnDraw.Object.CnTextField)
    End Function

    ''' <summary>
    ''' Labels are looked up in CnObjects rather than CnFields, and are also cast with CType.
    ''' </summary>
    Protected Function ConvLabelField(ByVal fieldName As String) As Alvovia.CnDraw.Object.CnText
        Return CType(_CnForm.CnObjects.Items(fieldName), Alvovia.CnDraw.Object.CnText)
    End Function

    Protected Function ConvPictureField(ByVal fieldName As String) As Alvovia.CnDraw.CnObject
        Return _CnForm.CnObjects.Items(fieldName)
    End Function

    Protected Function ConvLayer(ByVal fieldName As String) As Alvovia.CnDraw.CnLayer
        Return _CnForm.CnLayers.Items(fieldName)
    End Function

    Public Sub Initialize() Implements IReportForm.Initialize
    End Sub

    ''' <summary>
    ''' Both SetCnDraw and SetCnForm must have been called, or the first line throws
    ''' NullReferenceException. Sizing comes before SetData so the form has its final size when it
    ''' is filled.
    ''' </summary>
    Public Sub Output(ByVal recordSet As Alvovia.CnDraw.Report.IRecordSet) Implements IReportForm.Output
        _CnDraw.ActiveJobs(0).CnPrinter.SetFormSize(_CnForm)
        SetData()
        _CnForm.PrintOut()
    End Sub

    Public Sub AddEventHandler(ByVal handler As Alvovia.CnDraw.Events.IEventHandler) Implements IReportForm.AddEventHandler
    End Sub

    ''' <summary>
    ''' Subclasses override this to fill the form through the Conv helpers. The base version leaves
    ''' the form unchanged.
    ''' </summary>
    Public Overridable Sub SetData()

    End Sub
End Class
