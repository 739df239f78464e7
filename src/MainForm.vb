' Runs a batch travel-range calculation from a start point to many destinations read from a
' Shift_JIS CSV, using a remote admin service and a calculation web service, and writes each
' destination's time and distance back to a CSV. On the calculation button, the form copies its
' controls into UserSettings, checks them, creates a User and passes control through DoWork to
' DoCalc. DoCalc fetches the user's limits, road data and server from the admin service. It then
' sends the destinations in batches and appends the results to the input rows. After a run,
' timerCalcWait and UpdateWaitingTime keep the button disabled until the user's calculation
' interval has passed. Settings are loaded when the form opens and saved when it closes.
Imports System.Net
Imports System.Text
Imports System.ComponentModel
Imports System.IO
Imports CyviVik.Act.VisualBasic.Utilities.CsvIO
Imports System.Text.RegularExpressions
Imports Dcws = CyviVik.Act.Dcws

Public Class MainForm

    ''' <summary>
    ''' Zero-based positions of longitude and latitude in each CSV record; the start point and every
    ''' destination are read from these same two columns.
    ''' </summary>
    Private Shared ReadOnly LonColumnIndex As Integer = 2
    Private Shared ReadOnly LatColumnIndex As Integer = 3

    ''' <summary>
    ''' Replaced from the controls on each calculation click and again on close, so it holds
    ''' whatever the form showed last.
    ''' </summary>
    Private userSettings_ As UserSettings
    ''' <summary>
    ''' Created anew for each calculation; DoCalc stores the user information and last calculation
    ''' time on it, and timerCalcWait_Tick reads both.
    ''' </summary>
    Private user_ As User

    ''' <summary>
    ''' Each failed step appends one message and returns at once, so the text shown to the user ends
    ''' at the first failure. User information must be fetched first because the range check, batch
    ''' size and wait interval below all read it.
    ''' </summary>
    Private Function DoCalc(settings As UserSettings) As String
        Dim results As New StringBuilder

        Try
            '  距離計算サーバーの情報を取得
            Dim adminClient As New DCAdmin.ACTDCADMIN
            adminClient.Url = user_.AdminUrl
            Dim adminEnviron = user_.GetAdminEnviron

            ' ユーザー情報を取得
            Dim userInfo As New DCAdmin.UserInformation2
            If Not adminClient.GetUserInformation2(adminEnviron, userInfo) Then
                results.AppendLine("ユーザー情報の取得に失敗しました。")
                Return results.ToString
            End If
            ' Stored on user_ so the timer can later read CalcInterval even when a later step
            ' fails.
            user_.UserInfo = userInfo

            ' 利用可能な道路データをリストして、指定のデータを取得
            Dim nwInfos As DCAdmin.NWInfo() = Nothing
            If Not adminClient.GetUsableNWInfos(adminEnviron, nwInfos) Then
                results.AppendLine("計算用道路データの取得に失敗しました。")
                Return results.ToString
            End If

            ' Picks the matching road data with the highest NWID; Nothing when none match.
            Dim selectedNw As DCAdmin.NWInfo = SelectNwInfo(nwInfos, CalcSettings.NWIDPattern)
            If selectedNw Is Nothing Then
                results.AppendLine("利用可能な計算用道路データに指定のデータが含まれていません。")
                Return results.ToString
            End If
            results.AppendLine("計算用道路データ: " & selectedNw.Note)

            ' 利用可能な距離計算サーバーを取得
            If Not adminClient.GetUsableDCServer(adminEnviron, selectedNw) Then
                results.AppendLine("距離計算サーバーの情報取得に失敗しました。")
                Return results.ToString
            End If
            ' DCWS作成（地図エリア情報に記載された距離計算サーバーのエンドポイントを使用）
            Dim dcwsClient As New DCService.ACTDCWS
            ' Placed after GetUsableDCServer succeeds, since the endpoint is taken from
            ' adminEnviron.
            dcwsClient.Url = Utilities.ChangeProtocol(adminEnviron.WSURL, CalcSettings.UseSsl)
            results.AppendLine("距離計算サーバー: " & dcwsClient.Url & "(" & adminEnviron.Host & ":" & adminEnviron.Port & ")")

            ' 地図エリア情報に設定された計算サーバーの接続情報から、DCWSに接続するための情報を作成
            Dim dcsEnviron As DCService.Environ = Utilities.GetDCServiceEnviron(adminEnviron)

            ' CSV読み込みと、Webサービス用の変数準備
            Dim locs = ReadCsvFile(settings.InputFilePath)
            ' ReadCsvFile turns any read error into Nothing, so a missing, locked or malformed
            ' file lands here.
            If locs Is Nothing Then
                results.AppendLine("入力ファイルの読み込みに失敗しました。")
                Return results.ToString
            End If
            ' Row 0 is the start point, so at least one more row is needed; a one-row file is
            ' rejected.
            If locs.Length <= 1 Then
                results.AppendLine("スタート地点を含む2点以上を指定してください。")
                Return results.ToString
            End If

            ' Only the first row supplies the start; its other columns are kept for nothing but
            ' the row count used by WriteLocs.
            Dim startPnt As New DCService.NodePnt With {.Lon = locs(0)(LonColumnIndex), .Lat = locs(0)(LatColumnIndex)}
            ' Destinations come from the rows after the start row, so destination i matches CSV
            ' row i + 1.
            Dim dcLocs = CreateLocations(locs.Copy(1, locs.Length - 1))

            ' 計算範囲をチェック
            Dim areaRange As Integer = 0
            Dim areaLimit As Integer = 0
            Select Case settings.AreaKind
                Case Dcws.AreaKind.Time
                    ' Example: 30 minutes becomes 30 * 60 * 10 = 18000.
                    areaRange = settings.AreaRange * 60 * 10 ' 秒での指定なので「分*60」に「秒の精度2桁分*10」して秒に変換
                    areaLimit = user_.UserInfo.CalcAreaMaxTime
                Case Dcws.AreaKind.Dist
                    ' Example: 5 km becomes 5000.
                    areaRange = settings.AreaRange * 1000 ' 単位が「m」なので、「km」に「*1000」してmに変換
                    areaLimit = user_.UserInfo.CalcAreaMaxDist
            End Select
            ' A limit of -1 disables the check. When neither kind matches, both values stay 0 and
            ' the check passes.
            If areaLimit <> -1 AndAlso areaRange > areaLimit Then
                results.AppendLine("計算範囲が最大値を超えています。")
                Return results.ToString
            End If

            ' 計算用パラメータ作成
            Dim param As New DCService.COW3Param With {.Datum = CalcSettings.Datum,
                                                       .CoordinateFormat = CalcSettings.CoordinateFormat,
                                                       .CalcKind = CalcSettings.CalcKind,
                                                       .StartPnt = startPnt,
                                                       .AreaKind = settings.AreaKind,
                                                       .Transport = CalcSettings.Transport,
                                                       .AreaRange = areaRange,
                                                       .AreaDirection = settings.AreaDirection,
                                                       .HighwayOutput = CalcSettings.HighwayOutput,
                                                       .TollOutput = CalcSettings.TollOutput}

            ' 計算用プロシージャの呼び出し
            Dim nwInfo As DCService.NWInfo = Nothing
            Dim calcLimit = user_.UserInfo.CalcAreaMaxLocs
            ' The division is floating-point, so a partial batch is rounded up: 250 destinations
            ' with a limit of 100 give 3 calls, of 100, 100 and 50.
            Dim count As Integer = CInt(Math.Ceiling(dcLocs.Length / calcLimit))
            For i As Integer = 0 To count - 1
                Dim start = calcLimit * i
                ' Only the last batch takes the remainder; for that example, start = 200 and
                ' length = 250 - 200 = 50.
                Dim length = If(((i + 1) = count), dcLocs.Length - start, calcLimit)
                Dim subDcLocs = dcLocs.Copy(start, length)
                Dim returnCode As Integer = dcwsClient.CalcOneWay3(dcsEnviron, param, subDcLocs, nwInfo)
                ' A failed batch is reported with the server's message but does not stop the loop;
                ' later batches are still sent.
                If returnCode = 0 Then
                    results.AppendLine($"{i + 1} / {count} 回目：成功")
                Else
                    results.AppendLine($"{i + 1} / {count} 回目：失敗{Environment.NewLine}{dcwsClient.GetDCWSMessage(dcsEnviron, returnCode)}")
                End If
                ' Writes the batch back at its own offset so dcLocs keeps input order for
                ' WriteLocs, whether or not the call succeeded.
                Array.Copy(subDcLocs, 0, dcLocs, start, length)
                ' Waits CalcInterval seconds between calls, but not after the last one, so the
                ' result shows without a final delay.
                If i + 1 <> count Then
                    ' 最後の繰り返し以外なら待機
                    Threading.Thread.Sleep(user_.UserInfo.CalcInterval * 1000)
                End If
            Next

            ' Reached once the loop ends, even if some batches failed, and starts the countdown
            ' read by timerCalcWait_Tick.
            user_.UpdateLastDCTime()

            ' The output is written even when some batches failed, so those rows carry whatever
            ' values their Loc objects hold.
            If Not WriteLocs(settings.OutputFilePath, dcLocs, locs) Then
                results.AppendLine("ファイルの書き込みに失敗しました。")
            End If

        Catch wx As WebException
            results.AppendLine("通信エラーが発生しました。")
            results.AppendLine(wx.Message)
        Catch ex As Exception
            results.AppendLine("エラーが発生しました。")
            results.AppendLine(ex.Message)
        End Try

        ' Any exception other than WebException ends the run, and the text holds the lines appended
        ' before it and the error's message.
        Return results.ToString
    End Function

    Private Function DoWork(settings As UserSettings) As String
        Dim results As String = String.Empty
        ' The lambda writes DoCalc's text into the captured local, which is returned once Run
        ' comes back; "計算中" is the caption passed with it.
        ProgressDialog.Run(Sub()
                               results = DoCalc(settings)
                           End Sub, "計算中")
        Return results
    End Function

    Private Shared Function SelectNwInfo(nwInfos As DCAdmin.NWInfo(), pattern As String) As DCAdmin.NWInfo
        ' Matches the pattern against the NWID's string form, sorts descending and takes the
        ' first; an empty array or no match yields Nothing.
        Return (From nwInfo In nwInfos
                Where Regex.IsMatch(nwInfo.NWID.ToString, pattern)
                Order By nwInfo.NWID Descending
                Select nwInfo).FirstOrDefault
    End Function

    Private Shared Function ReadCsvFile(filePath As String) As CsvRecord()
        Dim records As CsvRecord() = Nothing
        Try
            ' Reads with the Shift_JIS code page; any exception is swallowed, so records stays
            ' Nothing for the caller to report.
            Using sr As New StreamReader(filePath, Encoding.GetEncoding("shift_jis")),
                  csv As New CsvReader(sr, False, Delimiter.Comma, QuotationMark.Double)
                records = csv.ReadAllRecords
            End Using
        Catch
        End Try
        Return records
    End Function

    Private Shared Function CreateLocations(records As CsvRecord()) As DCService.Loc()
        ' One Loc per record, in the same order, with coordinates taken from the fixed columns.
        Dim locs(records.Length - 1) As DCService.Loc
        For i As Integer = 0 To locs.Length - 1
            locs(i) = New DCService.Loc With {.Lon = records(i)(LonColumnIndex), .Lat = records(i)(LatColumnIndex)}
        Next
        Return locs
    End Function

    ''' <summary>
    ''' Appends time and distance to the caller's records, so the rows passed in are changed. It
    ''' returns False on any error, with no detail.
    ''' </summary>
    Private Shared Function WriteLocs(filePath As String, locs As DCService.Loc(), records As CsvRecord()) As Boolean
        Try
            Using sw As New StreamWriter(filePath, False, Encoding.GetEncoding("shift_jis")),
                  csv As New CsvWriter(sw)
                ' Loc i belongs to row i + 1 because row 0 was the start point, which is never
                ' written to the output.
                For i As Integer = 0 To locs.Length - 1
                    records(i + 1).Add(locs(i).Time)
                    ' Distance is divided by 1000 to give km, for example 12345 becomes 12.345;
                    ' time is written as received.
                    records(i + 1).Add(locs(i).Dist / 1000.0)
                    csv.WriteRecord(records(i + 1))
                Next
            End Using
        Catch
            Return False
        End Try
        Return True
    End Function

    Private Function GetUserSettingsFromControls() As UserSettings
        ' Each pair of radio buttons maps to one enum value: Outflow else Inflow, Time else Dist.
        Return New UserSettings With {.UserID = textBoxUserId.Text,
                                      .Password = textBoxPassword.Text,
                                      .AdminUrl = textBoxAdminServerUrl.Text,
                                      .InputFilePath = textBoxInputFilePath.Text,
                                      .OutputFilePath = textBoxOutputFilePath.Text,
                                      .AreaDirection = If(radioButtonOutflow.Checked, Dcws.AreaDirection.Outflow, Dcws.AreaDirection.Inflow),
                                      .AreaKind = If(radioButtonTime.Checked, Dcws.AreaKind.Time, Dcws.AreaKind.Dist),
                                      .AreaRange = Convert.ToInt32(numericUpDownAreaRange.Value)}
    End Function

    Private Sub ApplyUserSettingsToControls(settings As UserSettings)
        textBoxUserId.Text = settings.UserID
        textBoxAdminServerUrl.Text = settings.AdminUrl
        textBoxInputFilePath.Text = settings.InputFilePath
        textBoxOutputFilePath.Text = settings.OutputFilePath
        radioButtonInflow.Checked = (settings.AreaDirection = Dcws.AreaDirection.Inflow)
        radioButtonDist.Checked = (settings.AreaKind = Dcws.AreaKind.Dist)
        ' NumericUpDown throws when the saved value lies outside its Minimum and Maximum.
        numericUpDownAreaRange.Value = settings.AreaRange
    End Sub

    ''' <summary>
    ''' The dialog opens in the old file's folder only when that file exists; cancelling returns the
    ''' old path unchanged.
    ''' </summary>
    Private Shared Function SelectInputFile(oldPath As String) As String
        Dim newPath As String = oldPath

        Using dialog As New OpenFileDialog
            If File.Exists(oldPath) Then
                dialog.InitialDirectory = Path.GetDirectoryName(oldPath)
                dialog.FileName = Path.GetFileName(oldPath)
            End If
            dialog.Title = "入力ファイルの選択"
            dialog.Filter = "CSVファイル (*.csv)|*.csv|全てのファイル (*.*)|*.*"

            If dialog.ShowDialog = DialogResult.OK Then
                newPath = dialog.FileName
            End If
        End Using

        Return newPath
    End Function

    Private Shared Function SelectOutputFile(oldPath As String) As String
        Dim newPath As String = oldPath

        Using dialog As New SaveFileDialog
            If File.Exists(oldPath) Then
                dialog.InitialDirectory = Path.GetDirectoryName(oldPath)
                dialog.FileName = Path.GetFileName(oldPath)
            End If
            dialog.Title = "出力ファイルの選択"
            dialog.Filter = "CSVファイル (*.csv)|*.csv|全てのファイル (*.*)|*.*"

            If dialog.ShowDialog = DialogResult.OK Then
                newPath = dialog.FileName
            End If
        End Using

        Return newPath
    End Function

    ''' <summary>
    ''' Returns Nothing only when every check passes and overwrite is accepted; otherwise it returns
    ''' all messages found.
    ''' </summary>
    Private Shared Function ValidateSettings(userID As String, password As String, adminUrl As String, inputFilePath As String, outputFilePath As String) As String
        Dim errors As New StringBuilder

        If String.IsNullOrEmpty(userID) Then
            errors.AppendLine("ユーザーIDが指定されていません。")
        End If

        If String.IsNullOrEmpty(password) Then
            errors.AppendLine("パスワードが指定されていません。")
        End If

        If String.IsNullOrEmpty(adminUrl) Then
            errors.AppendLine("管理サーバーURLが指定されていません。")
        End If

        Dim inputFilePathError = ValidateInputFilePath(inputFilePath)
        If inputFilePathError IsNot Nothing Then
            errors.AppendLine(inputFilePathError)
        End If

        Dim outputFilePathError = ValidateOutputFilePath(outputFilePath)
        If outputFilePathError IsNot Nothing Then
            errors.AppendLine(outputFilePathError)
        End If

        If errors.Length = 0 Then
            ' The overwrite prompt appears only when every other check passed, so a bad entry
            ' never triggers it.
            If ConfirmOverwrite(outputFilePath) Then
                Return Nothing
            Else
                errors.AppendLine("指定された " & outputFilePath & " は既に存在します。")
            End If
        End If

        Return errors.ToString
    End Function

    Private Shared Function ValidateInputFilePath(value As String) As String
        If String.IsNullOrEmpty(value) Then
            Return "入力ファイルが指定されていません。"
        End If

        Try
            If Not File.Exists(value) Then
                Return "指定された " & value & " が存在しません。"
            End If
        Catch
            Return "入力ファイルのパスが不正です。"
        End Try

        Return Nothing
    End Function

    Private Shared Function ValidateOutputFilePath(value As String) As String
        If String.IsNullOrEmpty(value) Then
            Return "出力ファイルが指定されていません。"
        End If

        Try
            Dim dir As String = Path.GetDirectoryName(value)
            ' A bare name such as "out.csv" has no folder part, so GetDirectoryName gives an empty
            ' string and the path is rejected.
            If String.IsNullOrEmpty(dir) Then
                Return "指定されたフォルダは存在しません。"
            End If

            If Not Directory.Exists(dir) Then
                Return "指定された " & dir & " が存在しません。"
            End If
        Catch
            Return "出力ファイルのパスが不正です。"
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' True when the file does not exist. The prompt defaults to No (Button2), so pressing Enter
    ''' keeps the existing file.
    ''' </summary>
    Private Shared Function ConfirmOverwrite(value As String) As Boolean
        If Not File.Exists(value) Then
            Return True
        End If

        If (MessageBox.Show(value & " は既に存在しています。" & Environment.NewLine & "上書きしてよろしいですか？", "上書き確認", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = DialogResult.No) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' A positive value shows the countdown, disables the button and keeps the timer running. Zero
    ''' or less clears the label, enables the button and stops the timer. For example, 45 shows
    ''' "再計算可能まで 45 秒".
    ''' </summary>
    Private Sub UpdateWaitingTime(waitingSeconds As Long)
        Dim timeText As String = String.Empty
        If 0 < waitingSeconds Then
            timeText = String.Format("再計算可能まで {0:00} 秒", waitingSeconds)
        End If
        labelCountDown.Text = timeText
        buttonCalc.Enabled = (waitingSeconds <= 0)
        timerCalcWait.Enabled = (0 < waitingSeconds)
    End Sub

    Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' When no settings file is loaded, the form keeps its defaults and only the admin URL is
        ' filled in.
        userSettings_ = UserSettings.Load(UserSettings.SettingFilePath)
        If userSettings_ Is Nothing Then
            userSettings_ = New UserSettings
            textBoxAdminServerUrl.Text = CalcSettings.DefaultAdminUrl
        Else
            ApplyUserSettingsToControls(userSettings_)
        End If
    End Sub

    Private Sub MainForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Failures to save are ignored so closing the form is never blocked.
        userSettings_ = GetUserSettingsFromControls()
        Try
            userSettings_.Save(UserSettings.SettingFilePath)
        Catch
        End Try
    End Sub

    Private Sub buttonResetUrl_Click(sender As Object, e As EventArgs) Handles buttonResetUrl.Click
        textBoxAdminServerUrl.Text = CalcSettings.DefaultAdminUrl
    End Sub

    Private Sub buttonSelectInputFile_Click(sender As Object, e As EventArgs) Handles buttonSelectInputFile.Click
        textBoxInputFilePath.Text = SelectInputFile(textBoxInputFilePath.Text)
    End Sub

    Private Sub buttonSelectOutputFile_Click(sender As Object, e As EventArgs) Handles buttonSelectOutputFile.Click
        textBoxOutputFilePath.Text = SelectOutputFile(textBoxOutputFilePath.Text)
    End Sub

    Private Sub radioButtonTime_CheckedChanged(sender As Object, e As EventArgs) Handles radioButtonTime.CheckedChanged
        labelAreaKind.Text = If(radioButtonTime.Checked, "分", "km")
    End Sub

    ''' <summary>
    ''' Puts the current value back when the box is cleared, so it is never left blank.
    ''' </summary>
    Private Sub numericUpDownAreaRange_TextChanged(sender As Object, e As EventArgs) Handles numericUpDownAreaRange.TextChanged
        If numericUpDownAreaRange.Text = String.Empty Then
            numericUpDownAreaRange.Text = numericUpDownAreaRange.Value.ToString
        End If
    End Sub

    Private Sub buttonCalc_Click(sender As Object, e As EventArgs) Handles buttonCalc.Click
        userSettings_ = GetUserSettingsFromControls()

        Dim errors = ValidateSettings(userSettings_.UserID, userSettings_.Password, userSettings_.AdminUrl, userSettings_.InputFilePath, userSettings_.OutputFilePath)
        ' Nothing means every check passed; otherwise the messages replace the results text and
        ' nothing is sent.
        If errors IsNot Nothing Then
            textBoxResults.Text = errors
            Return
        End If
        textBoxResults.Text = "計算中..."
        buttonCalc.Enabled = False

        ' SSL is chosen from the admin URL prefix alone, and the comparison is case-sensitive.
        CalcSettings.UseSsl = userSettings_.AdminUrl.StartsWith("https")
        user_ = New User(userSettings_.UserID, userSettings_.Password, userSettings_.AdminUrl, CalcSettings.UseSsl)
        textBoxResults.Text = DoWork(userSettings_)

        ' The button stays disabled after the run until a timer tick finds the interval has
        ' passed.
        timerCalcWait.Start()
    End Sub

    Private Sub buttonExit_Click(sender As Object, e As EventArgs) Handles buttonExit.Click
        Me.Close()
    End Sub

    Private Sub linkLabelManual_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linkLabelManual.LinkClicked
        Try
            Process.Start(UserSettings.UsersGuideFilePath)
        Catch
        End Try
    End Sub

    Private Sub timerCalcWait_Tick(sender As Object, e As EventArgs) Handles timerCalcWait.Tick
        ' Without user information no interval is known, so -1 re-enables the button and stops the
        ' timer.
        If user_.UserInfo Is Nothing Then
            ' 管理サーバーからユーザー情報を取得できていない
            UpdateWaitingTime(-1L)
            Return
        End If

        Dim elapsedTime As Long = CLng((DateTime.Now - user_.LastDCTime).TotalSeconds)
        ' Example: an interval of 60 with 20 seconds elapsed leaves 40 seconds to wait.
        Dim waitingTime As Long = user_.UserInfo.CalcInterval - elapsedTime
        UpdateWaitingTime(waitingTime)
    End Sub
End Class
