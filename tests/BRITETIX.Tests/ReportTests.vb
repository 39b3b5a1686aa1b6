Imports System.IO
Imports Alvovia.CxCommon.CoReportsFile
Imports Alvovia.CxCommon.Fed.Object
Imports Xunit

''' <summary>
''' The report job: Report.Create fills the shipped Form1, Form2 and Form3_02 for a ball-screw
''' selection with a stepping motor and writes them into CnDoc.rsi, as frmOMS1S02's Next does
''' before frmOMS1S05 shows it; the document read back holds the chosen motor and the values.
''' </summary>
Public Class ReportTests

    Friend Shared Function TextOf(ByVal doc As DocumentIO, ByVal page As Integer, ByVal name As String) As String
        Return CType(doc(doc.GetPageInfo(page).endIndex).FindObjectByName(name), CxText).Text
    End Function

    ''' <summary>The selection a ball screw with the stepping motor STB60 leaves in the program's globals.</summary>
    Friend Shared Sub SelectBallScrewStepper()
        G_SaveFileName = "/home/user/ねじ.OMD2" : G_CustomerName = "" : G_Note = "" : G_strDataVersion2 = ""
        G_Structure = 0
        Array.Clear(G_Option, 0, G_Option.Length)
        G_Option(2) = 1                     ' stepping motor, acceleration and deceleration
        Array.Clear(G_Num, 0, G_Num.Length)
        G_Num(6) = 20                       ' table and load mass (kg)
        ReDim G_OMS1S01_Param.dblNum(8)
        G_OMS1S01_Param.dblNum(0) = 100     ' moving distance, moving time, acceleration time
        G_OMS1S01_Param.dblNum(1) = 1
        G_OMS1S01_Param.dblNum(2) = 0.2
        G_OMS1S02_Param = New G_JALNOTIA1S02_INTERFACE With {.strMotorName = "STB60", .strOrgName = "STB60", .strSelRstl = "ＯＫ",
            .strSeriseName = "STBシリーズ", .strVoltName = "DC24V", .strDrvTypeName = "パルス列入力タイプ", .strGiyaName = "ギヤなし",
            .strElectBrakeName = "なし"}
        CCalcData.GetInstance().InitTransMechInfo()
    End Sub

    <Fact>
    Public Sub BallScrewReportHoldsTheChosenMotorAndItsValuesOnA4Sheets()
        Connect()
        Dim dir = Path.Combine(Path.GetTempPath(), "report-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        SharedValues.PrintWorkPath = dir
        SharedValues.ErrorLogPath = dir & Path.DirectorySeparatorChar
        SharedValues.SpoolDocName = "BRITETIX"
        SelectBallScrewStepper()
        Try
            Dim rpt As New Report()
            rpt.Create(Report.OutJob.CnFileOutJob)
            Assert.Equal("", rpt.ErrorDescription)

            Using doc As New DocumentIO(dir)
                doc.Open(Path.Combine(dir, "CnDoc.rsi"))
                Assert.Equal(3, doc.AllPages)
                Assert.Equal("STB60", TextOf(doc, 0, "STB1-Motor"))
                Assert.Equal("3000.00", TextOf(doc, 0, "STB1-RotationSpeedBase"))   ' the motor's top speed
                Assert.Equal("ねじ.OMD2", TextOf(doc, 0, "BAS1-File"))
                Assert.Equal("0.600", TextOf(doc, 1, "STB1-t2"))                    ' 1 - 2 × 0.2 s at constant speed
                Assert.Equal("20.000", TextOf(doc, 1, "SCW1-m"))
                ' Each sheet is A4 (in 0.1 mm), as the form files give it and the viewer sizes it.
                Dim printer = doc(doc.GetPageInfo(2).endIndex).PrinterList(0)
                Assert.Equal({2100L, 2970L}, {printer.PaperWidth, printer.PaperLength})
            End Using
        Finally
            Directory.Delete(dir, True)
        End Try
    End Sub

End Class
