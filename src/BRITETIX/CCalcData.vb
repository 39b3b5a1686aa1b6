' Holds one shared set of record lists, one per record kind, which callers fill and read through
' the single instance that GetInstance returns. Each list stays Nothing until its Add method runs.
' Its Init method sets it back to Nothing, so readers of the Info properties must expect Nothing.
' The transmission-mechanism, other-inertia and load-torque lists are rebuilt with a single entry
' on every Add. The array-based kinds are loaded from a whole array on the first Add and
' afterwards have one slot replaced per call. The Work lists are a second, independent set with
' the same fill rules, and only they include a direct-input list.
Option Strict Off
Option Explicit On


Imports Microsoft.VisualBasic

Public Class CCalcData

    ''' <summary>
    ''' Created once when the type initializes. Because the constructor is private, GetInstance
    ''' hands out only this object, so every caller reads and writes the same lists.
    ''' </summary>
    Private Shared m_Instance As CCalcData = New CCalcData

    Private marTransMech As ArrayList = Nothing
    ''' <summary>
    ''' Each Info property returns the live ArrayList reference rather than a copy, so a caller that
    ''' edits the returned list changes what every other caller sees.
    ''' </summary>
    Public ReadOnly Property TransMechInfo() As ArrayList
        Get
            If marTransMech Is Nothing Then Return Nothing

            Return marTransMech
        End Get
    End Property

    Private marOtherInertia As ArrayList = Nothing
    Public ReadOnly Property OtherInertiaInfo() As ArrayList
        Get
            If marOtherInertia Is Nothing Then Return Nothing

            Return marOtherInertia
        End Get
    End Property

    Private marCylinder As ArrayList = Nothing
    Public ReadOnly Property CylinderInfo() As ArrayList
        Get
            If marCylinder Is Nothing Then Return Nothing

            Return marCylinder
        End Get
    End Property

    Private marHollowCylinder As ArrayList = Nothing
    Public ReadOnly Property HollowCylinderInfo() As ArrayList
        Get
            If marHollowCylinder Is Nothing Then Return Nothing

            Return marHollowCylinder
        End Get
    End Property

    Private marRectangl As ArrayList = Nothing
    Public ReadOnly Property RectanglInfo() As ArrayList
        Get
            If marRectangl Is Nothing Then Return Nothing

            Return marRectangl
        End Get
    End Property

    Private marLinear As ArrayList = Nothing
    Public ReadOnly Property LinearInfo() As ArrayList
        Get
            If marLinear Is Nothing Then Return Nothing

            Return marLinear
        End Get
    End Property

    Private marLoadTorque As ArrayList = Nothing
    Public ReadOnly Property LoadTorqueInfo() As ArrayList
        Get
            If marLoadTorque Is Nothing Then Return Nothing

            Return marLoadTorque
        End Get
    End Property

    ''' <summary>
    ''' Starts at -1 and is only stored and returned by the property below; nothing else in this
    ''' class reads it.
    ''' </summary>
    Private mintWorkInertiaTab As Integer = -1
    Public Property WorkInertiaTab() As Integer
        Get
            Return mintWorkInertiaTab
        End Get
        Set(ByVal value As Integer)
            mintWorkInertiaTab = value
        End Set
    End Property

    Private marWorkCylinder As ArrayList = Nothing
    Public ReadOnly Property WorkCylinderInfo() As ArrayList
        Get
            If marWorkCylinder Is Nothing Then Return Nothing

            Return marWorkCylinder
        End Get
    End Property

    Private marWorkHollowCylinder As ArrayList = Nothing
    Public ReadOnly Property WorkHollowCylinderInfo() As ArrayList
        Get
            If marWorkHollowCylinder Is Nothing Then Return Nothing

            Return marWorkHollowCylinder
        End Get
    End Property

    Private marWorkRectangl As ArrayList = Nothing
    Public ReadOnly Property WorkRectanglInfo() As ArrayList
        Get
            If marWorkRectangl Is Nothing Then Return Nothing

            Return marWorkRectangl
        End Get
    End Property

    Private marWorkDirectInput As ArrayList = Nothing
    Public ReadOnly Property WorkDirectInputInfo() As ArrayList
        Get
            If marWorkDirectInput Is Nothing Then Return Nothing

            Return marWorkDirectInput
        End Get
    End Property

    ''' <summary>
    ''' Private, so the shared field is the only instance there is.
    ''' </summary>
    Private Sub New()

        Try

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Sub InitTransMechInfo()

        Try

            marTransMech = Nothing

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Each call discards the previous list and builds a new one holding only recInfo, so at most
    ''' one record is ever kept. Calling InitTransMechInfo first is not required.
    ''' </summary>
    Public Sub AddTransMechInfo(ByVal recInfo As CDefCom.REC_TRANSMISSION_MECHANISM)

        Try

            marTransMech = New ArrayList

            marTransMech.Insert(0, recInfo)

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    Public Sub InitOtherInertiaInfo()

        Try

            marOtherInertia = Nothing

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Same one-record replacement as AddTransMechInfo: the earlier record is dropped on every
    ''' call.
    ''' </summary>
    Public Sub AddOtherInertiaInfo(ByVal recInfo As CDefCom.REC_OTHER_INERTIA)

        Try

            marOtherInertia = New ArrayList

            marOtherInertia.Insert(0, recInfo)

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    Public Sub InitCylinderInfo()

        Try

            marCylinder = Nothing

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' How the list changes depends on whether it exists yet. For example, a first call with a
    ''' three-element array gives [a0, a1, a2]. A later call with intIdx 1 and the array [b0, b1,
    ''' b2] gives [a0, b1, a2], and b0 and b2 are ignored.
    ''' </summary>
    Public Sub AddCylinderInfo(ByVal intIdx As Integer, ByVal recInfo() As CDefCom.REC_CYLINDER)

        Try

            ' While the list is Nothing (at first, or after InitCylinderInfo), the whole array is
            ' loaded in order and intIdx is ignored. An empty array leaves an empty list, so every
            ' later call's RemoveAt throws.
            If marCylinder Is Nothing Then

                marCylinder = New ArrayList

                For idx As Integer = 0 To recInfo.Length - 1
                    marCylinder.Add(recInfo(idx))
                Next

            Else

                ' Later calls update one slot. intIdx must be valid both in the list and in
                ' recInfo. If RemoveAt succeeds but recInfo(intIdx) is out of range, the exception
                ' is rethrown with the list already one element shorter.
                marCylinder.RemoveAt(intIdx)
                marCylinder.Insert(intIdx, recInfo(intIdx))

            End If

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    Public Sub InitHollowCylinderInfo()

        Try

            marHollowCylinder = Nothing

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Same load-then-replace rule as AddCylinderInfo, applied to the hollow cylinder list.
    ''' </summary>
    Public Sub AddHollowCylinderInfo(ByVal intIdx As Integer, ByVal recInfo() As CDefCom.REC_HOLLOW_CYLINDER)

        Try

            If marHollowCylinder Is Nothing Then

                marHollowCylinder = New ArrayList

                For idx As Integer = 0 To recInfo.Length - 1
                    marHollowCylinder.Add(recInfo(idx))
                Next

            Else

                marHollowCylinder.RemoveAt(intIdx)
                marHollowCylinder.Insert(intIdx, recInfo(intIdx))

            End If

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    Public Sub InitRectanglInfo()

        Try

            marRectangl = Nothing

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Same load-then-replace rule as AddCylinderInfo, applied to the rectangle list.
    ''' </summary>
    Public Sub AddRectanglInfo(ByVal intIdx As Integer, ByVal recInfo() As CDefCom.REC_RECTANGL)

        Try

            If marRectangl Is Nothing Then

                marRectangl = New ArrayList

                For idx As Integer = 0 To recInfo.Length - 1
                    marRectangl.Add(recInfo(idx))
                Next

            Else

                marRectangl.RemoveAt(intIdx)
                marRectangl.Insert(intIdx, recInfo(intIdx))

            End If

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    Public Sub InitLinearInfo()

        Try

            marLinear = Nothing

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Same load-then-replace rule as AddCylinderInfo, applied to the linear list.
    ''' </summary>
    Public Sub AddLinearInfo(ByVal intIdx As Integer, ByVal recInfo() As CDefCom.REC_LINEAR)

        Try

            If marLinear Is Nothing Then

                marLinear = New ArrayList

                For idx As Integer = 0 To recInfo.Length - 1
                    marLinear.Add(recInfo(idx))
                Next

            Else

                marLinear.RemoveAt(intIdx)
                marLinear.Insert(intIdx, recInfo(intIdx))

            End If

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    Public Sub InitLoadTorqueInfo()

        Try

            marLoadTorque = Nothing

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Same one-record replacement as AddTransMechInfo.
    ''' </summary>
    Public Sub AddLoadTorqueInfo(ByVal recInfo As CDefCom.REC_LOADTORQUE)

        Try

            marLoadTorque = New ArrayList

            marLoadTorque.Insert(0, recInfo)

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' The Work lists are separate fields from the lists above, so clearing or filling one set
    ''' leaves the other untouched.
    ''' </summary>
    Public Sub WorkInitCylinderInfo()

        Try

            marWorkCylinder = Nothing

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Same load-then-replace rule as AddCylinderInfo, but on the Work cylinder list.
    ''' </summary>
    Public Sub WorkAddCylinderInfo(ByVal intIdx As Integer, ByVal recInfo() As CDefCom.REC_CYLINDER)

        Try

            If marWorkCylinder Is Nothing Then

                marWorkCylinder = New ArrayList

                For idx As Integer = 0 To recInfo.Length - 1
                    marWorkCylinder.Add(recInfo(idx))
                Next

            Else

                marWorkCylinder.RemoveAt(intIdx)
                marWorkCylinder.Insert(intIdx, recInfo(intIdx))

            End If

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    Public Sub WorkInitHollowCylinderInfo()

        Try

            marWorkHollowCylinder = Nothing

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Same load-then-replace rule as AddCylinderInfo, but on the Work hollow cylinder list.
    ''' </summary>
    Public Sub WorkAddHollowCylinderInfo(ByVal intIdx As Integer, ByVal recInfo() As CDefCom.REC_HOLLOW_CYLINDER)

        Try

            If marWorkHollowCylinder Is Nothing Then

                marWorkHollowCylinder = New ArrayList

                For idx As Integer = 0 To recInfo.Length - 1
                    marWorkHollowCylinder.Add(recInfo(idx))
                Next

            Else

                marWorkHollowCylinder.RemoveAt(intIdx)
                marWorkHollowCylinder.Insert(intIdx, recInfo(intIdx))

            End If

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    Public Sub WorkInitRectanglInfo()

        Try

            marWorkRectangl = Nothing

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Same load-then-replace rule as AddCylinderInfo, but on the Work rectangle list.
    ''' </summary>
    Public Sub WorkAddRectanglInfo(ByVal intIdx As Integer, ByVal recInfo() As CDefCom.REC_RECTANGL)

        Try

            If marWorkRectangl Is Nothing Then

                marWorkRectangl = New ArrayList

                For idx As Integer = 0 To recInfo.Length - 1
                    marWorkRectangl.Add(recInfo(idx))
                Next

            Else

                marWorkRectangl.RemoveAt(intIdx)
                marWorkRectangl.Insert(intIdx, recInfo(intIdx))

            End If

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    Public Sub WorkInitDirectInputInfo()

        Try

            marWorkDirectInput = Nothing

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Same load-then-replace rule as AddCylinderInfo; this direct-input list exists only in the
    ''' Work set.
    ''' </summary>
    Public Sub WorkAddDirectInputInfo(ByVal intIdx As Integer, ByVal recInfo() As CDefCom.REC_DIRECT_INPUT)

        Try

            If marWorkDirectInput Is Nothing Then

                marWorkDirectInput = New ArrayList

                For idx As Integer = 0 To recInfo.Length - 1
                    marWorkDirectInput.Add(recInfo(idx))
                Next

            Else

                marWorkDirectInput.RemoveAt(intIdx)
                marWorkDirectInput.Insert(intIdx, recInfo(intIdx))

            End If

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Returns the instance created at type initialization, so it is never Nothing and is the same
    ''' object on every call.
    ''' </summary>
    Public Shared Function GetInstance() As CCalcData

        Try

            Return m_Instance

        Catch ex As Exception

            Throw ex

        End Try

    End Function

End Class
