' Provides a Label whose DefaultValue, set at design time, is copied into Text by Reset, letting
' forms restore the label's initial text.
Imports System.ComponentModel

<System.Drawing.ToolboxBitmap(GetType(Windows.Forms.Label))>
Public Class ctlLabelText
    Inherits Label

#Region "[プロパティ]"

    ''' <summary>
    ''' 初期化時の入力値
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("OMS")>
    <DefaultValue("")>
    <Description("起動時に表示する初期値を取得または設定します。")>
    <Browsable(True)>
    Public Property DefaultValue As String
        Set(ByVal value As String)
            _DefaultValue = value
        End Set
        Get
            Return _DefaultValue
        End Get
    End Property
    Private _DefaultValue As String = ""

#End Region

    ''' <summary>
    ''' リセット
    ''' </summary>
    Public Sub Reset()
        ' Overwrites any text set since; with the default empty string the label is cleared.
        Me.Text = _DefaultValue
    End Sub

End Class
