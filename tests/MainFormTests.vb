Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Threading
Imports CyviVik
Imports CyviVik.Act.VisualBasic.Utilities.CsvIO
Imports Xunit

' The forms need a display (xvfb-run) and one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The main window as the program starts it. The calculations need the stand-in servers (stubs/)
''' listening on http://localhost/.
''' </summary>
Public Class MainFormTests
    ''' <summary>
    ''' Inputs are written and outputs read as Shift-JIS, so the Japanese text asserted below
    ''' matches only if the program uses the same encoding.
    ''' </summary>
    Private Shared ReadOnly ShiftJis As Encoding = Encoding.GetEncoding("shift_jis")
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test works in its own fresh random
    ''' folder.
    ''' </summary>
    Private ReadOnly folder_ As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(folder_)
    End Sub

    Private Shared Function Find(Of T As Control)(form As Form, name As String) As T
        ' Searches nested containers too. A wrong name throws at (0) instead of returning Nothing.
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Function ShowMainForm() As MainForm
        Dim form As New MainForm
        form.Show()
        ' Lets the form's Load and Shown handlers run before a test touches its controls.
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>
    ''' Handles the window's events until the condition holds, for at most the given seconds.
    ''' </summary>
    Private Shared Function Pump(condition As Func(Of Boolean), seconds As Integer) As Boolean
        Dim deadline = DateTime.Now.AddSeconds(seconds)
        ' Polls every 50 ms while pumping messages, so timers and worker completions on the UI
        ' thread can fire.
        Do Until condition() OrElse DateTime.Now > deadline
            Application.DoEvents()
            Thread.Sleep(50)
        Loop
        ' Checked once more, so a condition that turns true right at the deadline still passes.
        Return condition()
    End Function

    ''' <summary>
    ''' Fills the boxes as a user would, with an input CSV of the given rows, presses 計算 and
    ''' returns the output path.
    ''' </summary>
    Private Function Calc(form As MainForm, rows As String(), Optional adminUrl As String = CalcSettings.DefaultAdminUrl) As String
        ' Both files have fixed names in the per-test folder, so a later Calc in the same test
        ' overwrites them.
        Dim input = Path.Combine(folder_, "input.csv")
        Dim output = Path.Combine(folder_, "output.csv")
        File.WriteAllLines(input, rows, ShiftJis)
        Find(Of TextBox)(form, "textBoxUserId").Text = "user"
        Find(Of TextBox)(form, "textBoxPassword").Text = "password"
        Find(Of TextBox)(form, "textBoxAdminServerUrl").Text = adminUrl
        Find(Of TextBox)(form, "textBoxInputFilePath").Text = input
        Find(Of TextBox)(form, "textBoxOutputFilePath").Text = output
        ' The asserts after Calc read the results at once, so they rely on the click handler
        ' returning only when the run is over.
        Find(Of Button)(form, "buttonCalc").PerformClick()
        Return output
    End Function

    <Fact>
    Public Sub CalcWritesEachDestinationWithTimeAndDistanceInBatchesThenWaits()
        Using form = ShowMainForm()
            ' Points on one meridian, 0.1 degree (11.119 km) apart; 60 minutes at the stand-in's
            ' 30 km/h is 30 km, so the last one is out of range.
            Dim output = Calc(form, {"スタート,東京,139,35", "A,1,139,35.1", "B,2,139,35.2", "C,3,139,35.25", "D,4,139,36"})

            Dim results = Find(Of TextBox)(form, "textBoxResults").Text
            ' The stub offers three networks, and NWID 9001 fails NWIDPattern. Of the two that
            ' match, the test expects the note of the higher NWID.
            Assert.Contains("計算用道路データ: 全国道路ネットワーク 2025年版", results)
            ' The stub builds this from the request's host and port. A URI without a port gives
            ' http's default, 80.
            Assert.Contains("距離計算サーバー: http://localhost/DCWS/ACTDCWS.asmx(localhost:80)", results)
            ' Four destinations and the stub's limit of 3 per call give two batches, of 3 and 1.
            Assert.Contains("1 / 2 回目：成功", results)
            Assert.Contains("2 / 2 回目：成功", results)
            ' On one meridian the arc is 6371000 × π/180 ≈ 111194.9 m per degree. So A is 11119.5
            ' m, shown as 11.119 km, and it takes 11119.5 / (30000/3600) × 10 ≈ 13343 tenths of a
            ' second. D, at 1° (111.2 km), is out of range, so its time stays -1 and its -1 m
            ' shows as -0.001. The start row gets no output line.
            Assert.Equal({"A,1,139,35.1,13343,11.119", "B,2,139,35.2,26687,22.239", "C,3,139,35.25,33358,27.799", "D,4,139,36,-1,-0.001"},
                         File.ReadAllLines(output, ShiftJis))

            ' The account's CalcInterval of 10 seconds counts down before 計算 comes back.
            Dim button = Find(Of Button)(form, "buttonCalc")
            Dim countDown = Find(Of Label)(form, "labelCountDown")
            ' Disabled as soon as the run ends, before the countdown label shows.
            Assert.False(button.Enabled)
            Assert.True(Pump(Function() countDown.Text.StartsWith("再計算可能まで "), 3))
            Assert.False(button.Enabled)
            ' The stub's CalcInterval is 10 seconds, and 12 leaves some margin.
            Assert.True(Pump(Function() button.Enabled, 12))
            ' The label is emptied when the button comes back.
            Assert.Equal("", countDown.Text)
        End Using
    End Sub

    <Fact>
    Public Sub CalcReportsRangeOverMaximumUnreachableServerBadRowAndFailedBatch()
        Using form = ShowMainForm()
            Dim results = Find(Of TextBox)(form, "textBoxResults")
            Dim button = Find(Of Button)(form, "buttonCalc")
            ' S is the start. X's longitude 東経139度 is text the stub's Double.TryParse rejects, and
            ' only the last step here gets far enough to send it.
            Dim rows = {"S,,139,35", "X,,東経139度,35.1"}

            ' The account allows at most 100 km.
            Find(Of RadioButton)(form, "radioButtonDist").Checked = True
            ' 101 km is over the stub's CalcAreaMaxDist of 100000 m, so the run stops before any
            ' output is written.
            Find(Of NumericUpDown)(form, "numericUpDownAreaRange").Value = 101
            Dim output = Calc(form, rows)
            Assert.EndsWith("計算範囲が最大値を超えています。" & Environment.NewLine, results.Text)
            Assert.False(File.Exists(output))
            ' Re-enabled within 3 seconds, well under the 10-second interval, so a rejected run
            ' starts no countdown.
            Assert.True(Pump(Function() button.Enabled, 3))

            ' Nothing listens on this loopback address.
            Calc(form, rows, "http://127.0.0.2/DCAdmin/ACTDCADMIN.asmx")
            ' StartsWith shows that the results box is cleared for each run rather than appended
            ' to.
            Assert.StartsWith("通信エラーが発生しました。" & Environment.NewLine, results.Text)
            Assert.True(Pump(Function() button.Enabled, 3))

            ' A row without a latitude column stops the run with the error's message.
            Calc(form, {"S,,139,35", "X,,139"})
            Assert.Contains(Environment.NewLine & "エラーが発生しました。" & Environment.NewLine, results.Text)
            Assert.True(Pump(Function() button.Enabled, 3))

            ' A coordinate that the server cannot parse fails its batch, and the output is still written.
            Find(Of NumericUpDown)(form, "numericUpDownAreaRange").Value = 100
            Calc(form, rows)
            ' The stub returns code 2 for the unparsable longitude, and its text comes from
            ' GetDCWSMessage. One destination makes one batch.
            Assert.EndsWith("1 / 1 回目：失敗" & Environment.NewLine & "座標を解釈できません。" & Environment.NewLine, results.Text)
            ' The stub returns before filling locs, so Time and Dist come back as 0 and are
            ' written as 0 and 0 km.
            Assert.Equal({"X,,東経139度,35.1,0,0"}, File.ReadAllLines(output, ShiftJis))
        End Using
    End Sub

    <Fact>
    Public Sub CalcReportsEachMissingOrInvalidSetting()
        Using form = ShowMainForm()
            Dim results = Find(Of TextBox)(form, "textBoxResults")
            Find(Of TextBox)(form, "textBoxAdminServerUrl").Text = ""
            Find(Of Button)(form, "buttonCalc").PerformClick()
            ' Every missing setting is listed, one per line and in field order, so validation does
            ' not stop at the first problem.
            Assert.Equal(String.Join(Environment.NewLine, {"ユーザーIDが指定されていません。", "パスワードが指定されていません。",
                                                           "管理サーバーURLが指定されていません。", "入力ファイルが指定されていません。",
                                                           "出力ファイルが指定されていません。", ""}), results.Text)

            Dim missing = Path.Combine(folder_, "missing")
            Find(Of TextBox)(form, "textBoxInputFilePath").Text = missing
            ' A bare file name has no folder part, and it gets the folder message.
            Find(Of TextBox)(form, "textBoxOutputFilePath").Text = "output.csv"
            Find(Of Button)(form, "buttonCalc").PerformClick()
            Assert.Contains("指定された " & missing & " が存在しません。", results.Text)
            Assert.Contains("指定されたフォルダは存在しません。", results.Text)

            Find(Of TextBox)(form, "textBoxOutputFilePath").Text = Path.Combine(missing, "output.csv")
            Find(Of Button)(form, "buttonCalc").PerformClick()
            ' The missing folder is reported twice: once for the input file and once as the
            ' output's folder.
            Assert.Contains("指定された " & missing & " が存在しません。" & Environment.NewLine & "指定された " & missing & " が存在しません。", results.Text)
            ' Failed validation leaves 計算 enabled straight away, with no countdown.
            Assert.True(Find(Of Button)(form, "buttonCalc").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub SettingsAreSavedOnCloseAndLoadedAtStartWithoutThePassword()
        ' Every run shares the settings file, so it is removed first to get the defaults.
        File.Delete(UserSettings.SettingFilePath)
        Dim form = ShowMainForm()
        Assert.Equal(CalcSettings.DefaultAdminUrl, Find(Of TextBox)(form, "textBoxAdminServerUrl").Text)
        Find(Of TextBox)(form, "textBoxUserId").Text = "user"
        Find(Of TextBox)(form, "textBoxPassword").Text = "secret"
        Find(Of TextBox)(form, "textBoxAdminServerUrl").Text = "https://admin.example/x.asmx"
        Find(Of TextBox)(form, "textBoxInputFilePath").Text = "in.csv"
        Find(Of TextBox)(form, "textBoxOutputFilePath").Text = "out.csv"
        Find(Of RadioButton)(form, "radioButtonInflow").Checked = True
        Find(Of RadioButton)(form, "radioButtonDist").Checked = True
        Find(Of NumericUpDown)(form, "numericUpDownAreaRange").Value = 25
        ' Closing the form is what writes the settings file checked next.
        form.Close()
        ' The password text must not reach the file.
        Assert.DoesNotContain("secret", File.ReadAllText(UserSettings.SettingFilePath))

        Using form2 = ShowMainForm()
            Assert.Equal("user", Find(Of TextBox)(form2, "textBoxUserId").Text)
            ' Reloaded with an empty password.
            Assert.Equal("", Find(Of TextBox)(form2, "textBoxPassword").Text)
            Assert.Equal("https://admin.example/x.asmx", Find(Of TextBox)(form2, "textBoxAdminServerUrl").Text)
            Assert.Equal("in.csv", Find(Of TextBox)(form2, "textBoxInputFilePath").Text)
            Assert.Equal("out.csv", Find(Of TextBox)(form2, "textBoxOutputFilePath").Text)
            Assert.True(Find(Of RadioButton)(form2, "radioButtonInflow").Checked)
            Assert.True(Find(Of RadioButton)(form2, "radioButtonDist").Checked)
            ' NumericUpDown.Value is a Decimal, hence 25D.
            Assert.Equal(25D, Find(Of NumericUpDown)(form2, "numericUpDownAreaRange").Value)
        End Using
        ' Removed again so later tests start from the defaults.
        File.Delete(UserSettings.SettingFilePath)
    End Sub

    <Fact>
    Public Sub TheUsersGuideIsAPdfBesideTheProgram()
        ' CodeBase is a file URI, and LocalPath turns it into a path, giving the folder the
        ' assembly was loaded from.
        Dim folder = Path.GetDirectoryName(New Uri(GetType(MainForm).Assembly.CodeBase).LocalPath)
        ' Only the file name of UsersGuideFilePath is used, so the PDF must sit beside the built
        ' program.
        Dim guide = File.ReadAllBytes(Path.Combine(folder, Path.GetFileName(UserSettings.UsersGuideFilePath)))
        ' Every PDF file begins with the bytes %PDF-.
        Assert.Equal("%PDF-", Encoding.ASCII.GetString(guide, 0, 5))
    End Sub

    <Fact>
    Public Sub CsvFieldsKeepTheirDelimitersAndQuotationMarksFromInputToOutput()
        Dim input = Path.Combine(folder_, "input.csv")
        Dim output = Path.Combine(folder_, "output.csv")
        ' The input has one quoted field holding a comma, one holding doubled quotes, a blank
        ' line, and a field that is an empty pair of quotes.
        File.WriteAllText(input, "始点,""本社,東京"",139,35" & vbCrLf & """支店 """"A"""""",大阪,135,34" & vbCrLf & vbCrLf & "名古屋,"""",136,35" & vbCrLf, ShiftJis)
        Dim flags = BindingFlags.NonPublic Or BindingFlags.Static
        ' ReadCsvFile and WriteLocs are private Shared members reached by reflection, so renaming
        ' either breaks this test.
        Dim records = CType(GetType(MainForm).GetMethod("ReadCsvFile", flags).Invoke(Nothing, {input}), CsvRecord())
        Assert.Equal({"始点", "本社,東京", "139", "35"}, records(0))
        ' The blank line is skipped, which leaves three records.
        Assert.Equal(3, records.Length)

        Dim locs = {New DCService.Loc With {.Time = 100, .Dist = 1500}, New DCService.Loc With {.Time = -1, .Dist = -1}}
        ' The two locs pair with records 1 and 2. Record 0 is the start and gets no output line.
        Assert.True(CBool(GetType(MainForm).GetMethod("WriteLocs", flags).Invoke(Nothing, {output, locs, records})))
        ' Time 100 is written as is, and 1500 m as 1.5 km. 支店 "A" is quoted again because it
        ' contains quotes, while the empty quoted field comes out bare.
        Assert.Equal("""支店 """"A"""""",大阪,135,34,100,1.5" & Environment.NewLine & "名古屋,,136,35,-1,-0.001" & Environment.NewLine,
                     File.ReadAllText(output, ShiftJis))
    End Sub
End Class
