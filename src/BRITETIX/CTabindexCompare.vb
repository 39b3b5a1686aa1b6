' Orders controls by TabIndex for use in sorting: ascending when constructed with 0, and
' descending for any other value. It reads TabIndex from buttons and from the text box and number
' box types.
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections


Imports Alvovia.CnView

Public Class CTabindexCompare : Implements IComparer

    Private m_intSort As Integer

    Public Sub New(ByVal intSrt As Integer)

        Try
            m_intSort = intSrt

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Function Compare(ByVal objNow As Object, ByVal objNext As Object) As Integer Implements System.Collections.IComparer.Compare
        Try
            Dim intCompare As Integer

            Dim intNowTabIndex As Integer, intNextTabIndex As Integer

            intCompare = 0

            ' Only objNow's type is tested, and objNext is cast to that same type, so both must
            ' share it. If objNow is none of the three types, both indexes stay 0 and the pair
            ' compares as equal.
            If TypeOf CType(objNow, Windows.Forms.Control) Is Windows.Forms.Button Then
                intNowTabIndex = CType(objNow, Windows.Forms.Button).TabIndex
                intNextTabIndex = CType(objNext, Windows.Forms.Button).TabIndex
            ElseIf TypeOf CType(objNow, Windows.Forms.Control) Is ctlTextBox Then
                intNowTabIndex = CType(objNow, ctlTextBox).TabIndex
                intNextTabIndex = CType(objNext, ctlTextBox).TabIndex
            ElseIf TypeOf CType(objNow, Windows.Forms.Control) Is ctlNumberBox Then
                intNowTabIndex = CType(objNow, ctlNumberBox).TabIndex
                intNextTabIndex = CType(objNext, ctlNumberBox).TabIndex
            End If

            ' For example, tab indexes 3 and 5 give -2 with sort 0, putting 3 first. Any other
            ' sort value gives 2, putting 5 first.
            If m_intSort = 0 Then
                intCompare = intNowTabIndex - intNextTabIndex
            Else
                intCompare = intNextTabIndex - intNowTabIndex
            End If


            Return intCompare
        Catch ex As Exception
            Throw ex
        Finally
        End Try

    End Function

End Class
