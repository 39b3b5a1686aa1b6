Imports System.IO
Imports System.Diagnostics
Imports Xunit

''' <summary>
''' The start-up against the shipped database (data/BRITETIX.db built from data/sql), and the Jet
''' SQL that the program's own queries hand to the OleDb stand-in (TOP n, CLng, ? parameters,
''' + joining text).
''' </summary>
Public Class DatabaseTests

    ''' <summary>
    ''' Child-process entry: the start-up looks for data/ and image/ beside the running executable
    ''' (Application.StartupPath), so it runs here, beside the shipped data, and prints what it cached.
    ''' </summary>
    <STAThread>
    Public Shared Sub Main()
        Using f As New frmOMS1M00()
        End Using
        Console.WriteLine(SharedValues.M_MESSAGE.Select("メッセージコード='ERR2001'")(0)("メッセージ内容"))
        Console.WriteLine(GetM_SYSTEM("OMS1M01caption"))
        Console.WriteLine(String.Join(",", G_Brand.Take(3).Select(Function(b) b.strKBN & "=" & b.strNaiyou)))
        Console.WriteLine(SharedValues.SystemTitle & "|" & CDefCom.p_strAll & "|" & G_MotorListTitle.Length & "|" & G_PI)
    End Sub

    <Fact>
    Public Sub StartUpFillsMessageSystemAndBrandCaches()
        ' A failing start-up shows a message box and never ends on its own.
        Dim exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Path.GetFileName(GetType(DatabaseTests).Assembly.Location))
        Dim psi As New ProcessStartInfo("mono", """" & exe & """") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8}
        Using p As Process = Process.Start(psi)
            Dim output = p.StandardOutput.ReadToEndAsync()
            Dim finished = p.WaitForExit(60000)
            If Not finished Then p.Kill()
            Assert.True(finished, "the start-up stopped at a message box (see Error.log)")
            Assert.Equal({"終了しますか？", "モーター選定 － メインメニュー",
                          "BL=ブラシレスモーター,ST=ステッピングモーター,SV=サーボモーター",
                          "BRITETIX モーター選定|全て|11|3.141593"},
                         output.Result.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.TrimEnd()).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub JetSqlRunsOnTheStandIn()
        Connect()

        ' CLng(位置順) orders text positions as numbers; ? binds the screen id by position.
        Dim buttons = CDisplayInfo.GetInstance.GetBtn("frmOMS1M01")
        Assert.Equal(18, buttons.Count)
        Assert.Equal({"001", "002", "018"}, {buttons(0).strNum, buttons(1).strNum, buttons(17).strNum})

        ' SELECT TOP 1 … ORDER BY on both sides of 1500 r/min: 0.16 at 1000, 0.08 at 2000 → 0.12.
        Assert.Equal(0.12, CDbl(ConvertTorqueData("STB42", 1500, 1)), 5)
        Assert.Equal(0.16, CDbl(ConvertTorqueData("STB42", 1000, 1)), 5)
        Assert.Equal(0.0, CDbl(ConvertTorqueData("NONE", 1500, 1)), 5)

        ' Ｔ_モーター.品番 + M_ケーブル.ケーブル品番 joins the text of the two columns.
        Dim motors = GetMotor_CableAri("AC100", "SPD", "BLA", "N", "0", "3")
        Assert.Equal({"BLA230N-C3", "BLA260N-C3", "BLA2120N-C3"}, motors.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("連結品番"))).ToArray())
        Assert.IsType(Of Boolean)(motors.Rows(0)("アルファフラグ"))
    End Sub

End Class
