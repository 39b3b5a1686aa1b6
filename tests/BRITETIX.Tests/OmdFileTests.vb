Imports System.IO
Imports System.Text
Imports Xunit

''' <summary>
''' The .OMD2 file: a selection written by frmOMS1S05.DataWrite is read back by frmOMS1M01's
''' CsvDataGet and DataRead into the places it came from, and a record short of a field is refused
''' with ERR3078.
''' </summary>
Public Class OmdFileTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own temp file; each test
    ''' that uses it deletes it in its Finally.
    ''' </summary>
    Private ReadOnly m_strFile As String = Path.GetTempFileName()

    Public Sub New()
        Connect()
    End Sub

    ''' <summary>Resets every value DataWrite writes, as the menu's mechanism buttons do.</summary>
    Private Shared Sub ClearSelection()
        ' Every list the selection keeps in the CCalcData instance is emptied first, so nothing
        ' one test leaves there can reach the next test's file.
        Dim ccd = CCalcData.GetInstance()
        ccd.InitTransMechInfo() : ccd.InitOtherInertiaInfo() : ccd.InitCylinderInfo() : ccd.InitHollowCylinderInfo()
        ccd.InitRectanglInfo() : ccd.InitLinearInfo() : ccd.WorkInitCylinderInfo() : ccd.WorkInitHollowCylinderInfo()
        ccd.WorkInitRectanglInfo() : ccd.WorkInitDirectInputInfo() : ccd.InitLoadTorqueInfo()
        ccd.WorkInertiaTab = -1
        G_CustomerName = "" : G_Note = "" : G_Structure = 99 : G_Option_MotorRack = 0
        Array.Clear(G_Option, 0, G_Option.Length)
        Array.Clear(G_Num, 0, G_Num.Length)
        ' ReDim gives nine slots, 0 to 8, the range the write loop fills.
        ReDim G_OMS1S01_Param.dblNum(8)
        ' A new interface value drops every motor field a previous selection set; intCombo is then
        ' sized to the six slots, 0 to 5, that the test fills.
        G_OMS1S02_Param = New G_JALNOTIA1S02_INTERFACE
        ReDim G_OMS1S02_Param.intCombo(5)
        G_dblKaju = 0 : G_sngKaju = 0 : G_dblLoadValue = 0 : G_LoadValue = 0 : G_dblInertiaValue = 0 : G_InertiaValue = 0
        G_dblUnit = 0 : G_Unit = 0 : G_dblRpm = 0 : G_Rpm = 0 : G_decAccelTorque = 0 : G_decSyoyouTorque = 0 : G_decRotor = 0
        G_AccelRate = 0 : G_KikouInertia = 0 : G_PulsNum = 0 : G_PulsVelocity = 0 : G_MaxTeikakuTorque = 0 : G_MaxSyunjiTorque = 0
        G_AmtMov = 0 : G_decPieceWorkInertia = 0 : G_decPieceWorkInertiaDisp = 0 : G_decWorkMass = 0 : G_decWorkMassDisp = 0
        G_WorkInertia = 0 : G_WorkInertia_Print = 0
    End Sub

    ''' <summary>
    ''' The file is read as code page 932, the encoding the refused-record test writes. The text is
    ''' split on line breaks, keeping empty lines, and the second line is taken: the record after
    ''' the header line, split into its comma fields. A file of one line throws here.
    ''' </summary>
    Private Function Fields(ByVal strFile As String) As String()
        Return File.ReadAllText(strFile, Encoding.GetEncoding(932)).Split(New String() {Environment.NewLine}, StringSplitOptions.None)(1).Split(","c)
    End Function

    <Fact>
    Public Sub SelectionWrittenIsReadBackFieldForField()
        ' A ball-screw selection with every block filled, each field with a value of its own.
        ClearSelection()
        ' Each call of v returns the next "n.5": "1.5", "2.5" and so on. Every string field gets a
        ' value no other field has, so a field read back into the wrong place shows.
        Dim n As Integer = 0
        Dim v = Function() As String
                    n += 1
                    Return n.ToString() & ".5"
                End Function
        G_CustomerName = "顧客名" : G_Note = "備考" : G_Structure = 0 : G_Option_MotorRack = 1
        ' G_Option runs 0, 1, 2, 0, … and dblNum runs 100, 100.25, … 102, so no two neighbours
        ' share a value.
        For i = 0 To 8 : G_Option(i) = i Mod 3 : G_OMS1S01_Param.dblNum(i) = 100 + i * 0.25 : Next
        For i = 0 To 20 : G_Num(i) = i + 0.125 : Next
        Dim ccd = CCalcData.GetInstance()
        ' The initializer calls v from left to right, so the transmission takes "1.5" to "14.5".
        ' strReducationRatio is the fourteenth call, which is why the read-back check expects
        ' "14.5".
        ccd.AddTransMechInfo(New CDefCom.REC_TRANSMISSION_MECHANISM With {.intMethod1 = 2, .intMethod2 = 1, .strPulleyDiameter1 = v(), .strPulleyDiameter2 = v(),
            .strPulleyThickness1 = v(), .strPulleyThickness2 = v(), .intMaterialDensityIdx1 = 3, .strMaterialDensity1 = v(), .intMaterialDensityIdx2 = 4,
            .strMaterialDensity2 = v(), .strPulleyMass1 = v(), .strPulleyMass2 = v(), .strBeltMass = v(), .strEfficiency = v(), .strTeethNum1 = v(),
            .strTeethNum2 = v(), .strInertia = v(), .strReducationRatio = v()})
        Dim ot As New CDefCom.REC_OTHER_INERTIA(CDefCom.OTHER_INERTIA_NUM)
        ' The loop runs 0 To OTHER_INERTIA_NUM inclusive. intDentatuKbn alternates 0 and 1, and
        ' intInertiaType counts from 1.
        For i = 0 To CDefCom.OTHER_INERTIA_NUM : ot.recOtherInertia(i).intDentatuKbn = i Mod 2 : ot.recOtherInertia(i).intInertiaType = i + 1 : ot.recOtherInertia(i).strInertiaRslt = v() : Next
        ot.strInertiaTotalRslt = v()
        ccd.AddOtherInertiaInfo(ot)
        ' Shapes as frmOMS1S03 keeps them: five slots, some set.
        Dim cy(CDefCom.INERTIA_NUM) As CDefCom.REC_CYLINDER
        ' Only slot 1 of the cylinder array is set; the others keep their default records.
        cy(1) = New CDefCom.REC_CYLINDER(True) With {.intAxis = 2, .intMethod = 1, .intEccentricity = 2, .strD = v(), .strL = v(), .intMaterial = 1,
            .strDensity = v(), .strMass = v(), .strEccentricity = v(), .strNum = v(), .strInertia = v()}
        ccd.AddCylinderInfo(1, cy)
        Dim re(CDefCom.INERTIA_NUM) As CDefCom.REC_RECTANGL
        re(4) = New CDefCom.REC_RECTANGL(True) With {.intAxis = 1, .intMethod = 2, .intEccentricity = 1, .strA = v(), .strB = v(), .strC = v(), .intMaterial = 2,
            .strDensity = v(), .strMass = v(), .strEccentricity = v(), .strNum = v(), .strInertia = v()}
        ccd.AddRectanglInfo(4, re)
        Dim li(CDefCom.INERTIA_NUM) As CDefCom.REC_LINEAR
        li(0) = New CDefCom.REC_LINEAR(True) With {.strUnitMove = v(), .strMass = v(), .strNum = v(), .strInertia = v()}
        ccd.AddLinearInfo(0, li)
        ' Work shapes as frmOMS1S13 keeps them, and the load torque of frmOMS1S12.
        ccd.WorkInertiaTab = 2
        ccd.WorkAddCylinderInfo(0, {New CDefCom.REC_CYLINDER(True) With {.intAxis = 1, .intMethod = 2, .strD = v(), .strL = v(), .intMaterial = 0, .strDensity = v(), .strMass = v(), .strNum = v(), .strInertia = v()}})
        ' The hollow cylinder goes only into the work lists. The mechanism's hollow-cylinder list
        ' stays empty, which the check after reading relies on.
        ccd.WorkAddHollowCylinderInfo(0, {New CDefCom.REC_HOLLOW_CYLINDER(True) With {.intAxis = 2, .intMethod = 1, .strD1 = v(), .strD2 = v(), .strL = v(), .intMaterial = 5, .strDensity = v(), .strMass = v(), .strNum = v(), .strInertia = v()}})
        ccd.WorkAddRectanglInfo(0, {New CDefCom.REC_RECTANGL(True) With {.intAxis = 1, .intMethod = 1, .strA = v(), .strB = v(), .strC = v(), .intMaterial = 3, .strDensity = v(), .strMass = v(), .strNum = v(), .strInertia = v()}})
        ccd.WorkAddDirectInputInfo(0, {New CDefCom.REC_DIRECT_INPUT(True) With {.strInpInertia = v(), .strMass = v(), .strInertia = v()}})
        ccd.AddLoadTorqueInfo(New CDefCom.REC_LOADTORQUE With {.intCalcMethod = 1, .strMass = v(), .strTurningRadius = v(), .strCoefficientOfFriction = v(), .strDispLoadTorque = v(), .strLoadTorque = v()})
        With G_OMS1S02_Param
            .strMotorName = "BLA230N-C3" : .strOrgName = "BLA230N" : .strSelRstl = "ＯＫ" : .strSeriseName = "S" : .strVoltName = "V" : .strDrvTypeName = "D"
            .strGiyaName = "G" : .strElectBrakeName = "E" : .decLoadSafety = 1.5D : .decSafety = 2.5D : .decMaxSafety = 3.5D : .decEffectSafety = 4.5D
            .decAllowMoment = 5.5D : .decRotorInertia = 6.5D : .decAccelRate = 7.5D : .strMountAngle = "90" : .decMaxSpeed = 3000D : .intCable = 1
            .decCableLen = 2D : .blnStSafety = True : .blnSvInertia = True : .blnMaxSpeed = True : .strSafe = "2"
            For i = 0 To 5 : .intCombo(i) = "c" & i : Next
        End With
        ' The globals take values 0.25 apart, so any two swapped on the way through the file would
        ' differ.
        G_dblKaju = 1.25 : G_sngKaju = 2.25D : G_dblLoadValue = 3.25 : G_LoadValue = 4.25D : G_dblInertiaValue = 5.25 : G_InertiaValue = 6.25D
        G_dblUnit = 0.01 : G_Unit = 0.02! : G_dblRpm = 1500.5 : G_Rpm = 1500! : G_decAccelTorque = 7.25D : G_decSyoyouTorque = 8.25D : G_decRotor = 9.25D
        G_AccelRate = 10.25D : G_KikouInertia = 11.25D : G_PulsNum = 12.25D : G_PulsVelocity = 13.25D : G_MaxTeikakuTorque = 14.25D
        G_MaxSyunjiTorque = 15.25D : G_AmtMov = 16.25D : G_decPieceWorkInertia = 17.25D : G_decPieceWorkInertiaDisp = 18.25D
        G_decWorkMass = 19.25D : G_decWorkMassDisp = 20.25D : G_WorkInertia = 21.25D : G_WorkInertia_Print = 22.25D

        ' A second file is kept for writing again from what was read.
        Dim strCopy = Path.GetTempFileName()
        Try
            Using s05 As New frmOMS1S05(), m01 As New frmOMS1M01()
                Assert.True(CBool(CallPrivate(s05, "DataWrite", m_strFile)))
                Dim written = Fields(m_strFile)
                ' 374 is the field count CsvDataGet accepts; the refused-record test writes one
                ' fewer.
                Assert.Equal(374, written.Length)

                ' Clearing before the read means every value checked afterwards can only have come
                ' from the file.
                ClearSelection()
                ' args(1) starts as Nothing and is expected to hold what CsvDataGet read, which is
                ' then handed to DataRead.
                Dim args As Object() = {m_strFile, Nothing}
                Assert.True(CBool(CallPrivate(m01, "CsvDataGet", args)))
                Assert.True(CBool(CallPrivate(m01, "DataRead", args(1))))
                Assert.Equal("顧客名", G_CustomerName)
                Assert.Equal(20.125, G_Num(20))
                Assert.Equal("14.5", CType(ccd.TransMechInfo(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio)
                ' The mechanism's hollow-cylinder list was never filled, so after reading it stays
                ' Nothing rather than an empty list.
                Assert.Null(ccd.HollowCylinderInfo)
                Assert.Equal(li(0).strUnitMove, CType(ccd.LinearInfo(0), CDefCom.REC_LINEAR).strUnitMove)
                Assert.True(G_OMS1S02_Param.blnSvInertia)

                ' Written again from what was read, every field lands where it was.
                Assert.True(CBool(CallPrivate(s05, "DataWrite", strCopy)))
                Assert.Equal(written, Fields(strCopy))
            End Using
        Finally
            ' Both files are removed even when an assertion has failed.
            File.Delete(strCopy)
            File.Delete(m_strFile)
        End Try
    End Sub

    <Fact>
    Public Sub OpenedSelectionGivesTheReportItWasSavedWith()
        ' A stepping-motor selection made with safety factor 1.5, as frmOMS1S02 leaves it after Next.
        ClearSelection()
        ReportTests.SelectBallScrewStepper()
        ' intCombo is resized after the selection is made, so all six slots exist when DataWrite
        ' writes them.
        ReDim G_OMS1S02_Param.intCombo(5)
        G_OMS1S02_Param.strSafe = "1.5" : G_OMS1S02_Param.strMountAngle = "" : G_SafeRate = 1.5!
        ' A directory named by a new GUID, 32 hex digits with no hyphens, keeps this test's report
        ' and log files apart from any other run's.
        Dim dir = Path.Combine(Path.GetTempPath(), "omd-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        SharedValues.PrintWorkPath = dir
        ' The error-log path is given with a trailing separator.
        SharedValues.ErrorLogPath = dir & Path.DirectorySeparatorChar
        SharedValues.SpoolDocName = "BRITETIX"
        ' The safety factor on page 1 (base value) and page 3 (Sf1) of the report in CnDoc.rsi.
        Dim safety = Function() As String()
                         Using doc As New Alvovia.CxCommon.CoReportsFile.DocumentIO(dir)
                             doc.Open(Path.Combine(dir, "CnDoc.rsi"))
                             Return {ReportTests.TextOf(doc, 0, "STB1-SafetyBase"), ReportTests.TextOf(doc, 2, "STI2-Sf1")}
                         End Using
                     End Function
        Try
            ' CnFileOutJob writes CnDoc.rsi into the work directory, where the safety function
            ' reads it.
            Call New Report().Create(Report.OutJob.CnFileOutJob)
            Dim saved = safety()
            Assert.Equal({"1.5", "1.5"}, saved)

            ' Saved, then opened as OMCS.exe file.OMD2 opens it: the report is built again.
            Using s05 As New frmOMS1S05(), m01 As New frmOMS1M01()
                Assert.True(CBool(CallPrivate(s05, "DataWrite", m_strFile)))
                ' The saved file is set as the file to open, the way a file passed to the program
                ' is.
                CDefCom.p_strKickFile = m_strFile
                ' strSaveFile is put inside the test directory, so it is removed together with it.
                strSaveFile = Path.Combine(dir, "SaveData.TXT")
                Dim opened As Object = Nothing
                ' Opening must show no message at all and must report success.
                Assert.Empty(ShownMessages(Sub() opened = CallPrivate(m01, "DirectKickFile")))
                Assert.True(CBool(opened))
            End Using
            ' The report rebuilt from the opened file must show the same safety factor on both
            ' pages as the one made before saving.
            Assert.Equal(saved, safety())
        Finally
            ' The file to open is cleared, so no later frmOMS1M01 picks it up.
            CDefCom.p_strKickFile = String.Empty
            File.Delete(m_strFile)
            ' Deleting recursively removes the report, the log and the save file written into the
            ' directory.
            Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub RecordShortOfAFieldIsRefusedWithERR3078()
        ' The header line is followed by a record of 373 zero fields, one short of the 374 a
        ' written selection has, in the same code page 932.
        File.WriteAllText(m_strFile, "MORTORDATA-1" & Environment.NewLine & String.Join(",", Enumerable.Repeat("0", 373)), Encoding.GetEncoding(932))
        Try
            Using m01 As New frmOMS1M01()
                Dim args As Object() = {m_strFile, Nothing}
                Dim result As Object = Nothing
                Dim shown = ShownMessages(Sub() result = CallPrivate(m01, "CsvDataGet", args))
                Assert.False(CBool(result))
                ' Exactly one message must be shown: the status text for ERR3078. CsvDataGet must
                ' also return False.
                Assert.Equal({StatusMessage("ERR3078")}, shown.ToArray())
            End Using
        Finally
            File.Delete(m_strFile)
        End Try
    End Sub

End Class
