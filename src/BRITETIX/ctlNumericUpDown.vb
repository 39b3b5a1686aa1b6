' Adds whole-value selection to a NumericUpDown. Entering selects all text, and the first click
' after the mouse enters an unfocused control does the same; OnMouseEnter arms _firstMouseDown,
' and OnMouseDown and OnValidated clear it. OnLayout narrows the inner text box so that it stops
' where the spin buttons begin.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms

<System.Drawing.ToolboxBitmap(GetType(TextBox))> Public Class ctlNumericUpDown
    Inherits System.Windows.Forms.NumericUpDown

    Private _LengthAsByte As Boolean = True
    Private _AllowNull As Boolean = True
    Private _DefaultValue As String = ""

    Private _StatusMessageCode As String = ""
    Private _ErrorCode As String = ""
    Private _ErrorDescription As String = ""

    Private _firstMouseDown As Boolean = False

    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
        Me.Select(0, Me.Text.Length)
        MyBase.OnEnter(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        If _firstMouseDown = True Then
            ' Selecting here, before the base handler, makes the first click select the whole
            ' value.
            Me.Select(0, Me.Text.Length)
        End If
        _firstMouseDown = False
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        If Me.Focused = False Then
            _firstMouseDown = True
        Else
            _firstMouseDown = False
        End If
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnLayout(ByVal e As System.Windows.Forms.LayoutEventArgs)
        MyBase.OnLayout(e)
        ' Mono lays the text box under the spin buttons as well, where a right-aligned value is
        ' hidden behind them: the text box ends where the buttons begin.
        Dim box As Control = Me.Controls.OfType(Of TextBox)().FirstOrDefault()
        Dim buttons As Control = Me.Controls.Cast(Of Control)().FirstOrDefault(Function(c) Not TypeOf c Is TextBox)
        ' This only shrinks the box: a box that already ends at or before the buttons keeps its
        ' layout.
        If box IsNot Nothing AndAlso buttons IsNot Nothing AndAlso box.Right > buttons.Left Then
            box.Width = buttons.Left - box.Left
        End If
    End Sub

    Protected Overrides Sub OnValidated(ByVal e As System.EventArgs)
        ' With no OnMouseLeave override here, the flag stays armed after the mouse leaves, and
        ' validation is what clears it.
        _firstMouseDown = False
        MyBase.OnValidated(e)
    End Sub

End Class
