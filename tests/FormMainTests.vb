Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Each job of Form_main, run as a user runs it: its radio buttons set, its buttons clicked and its
''' dialogs answered through Dialogs, with a source file of SMS records that Source lays out.
''' </summary>
Public Class FormMainTests
    Implements IDisposable
    ''' <summary>
    ''' Each test gets its own save folder under the temp path, named with a GUID in "N" form (32
    ''' hex digits, no dashes), so reports and logs from one test never meet another's; xUnit builds
    ''' a new instance, and so a new folder, for every test.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "sms" & Guid.NewGuid().ToString("N"))
    Private ReadOnly main As New Form_main()

    Public Sub New()
        Directory.CreateDirectory(folder)
        ' Sets the invariant culture on the test thread, the same thread Form_main runs its clicks
        ' on, so culture-sensitive formatting and parsing there do not follow the machine's
        ' settings.
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        ' The form must be shown so its controls exist for Find and PerformClick; Dialogs skips
        ' this form when it looks for a dialog to answer.
        main.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The form is disposed first, then the recursive delete removes the source file, every
        ' report and the explorer log together.
        main.Dispose()
        Directory.Delete(folder, True)
    End Sub

    ' A database page as the scans read it: zeros, then per record the 11-digit number, the 6-byte
    ' date in ms (first byte 01), FF, 02 when sent, a UTF-8 body holding "，" and 00, then zeros.
    Private Shared Function Source(ParamArray records As Object()()) As Byte()
        ' The page opens with 32 zero bytes, so no record starts at offset 0.
        Dim bytes As New List(Of Byte)(New Byte(31) {})
        For Each record In records
            ' The number goes in as its 11 ASCII digits, with no length prefix or separator.
            bytes.AddRange(Encoding.ASCII.GetBytes(CStr(record(0))))
            ' Six bytes, most significant first: shift 40 gives 1300000000000 >> 40 = 1, the
            ' leading 01, and shift 32 then gives 0x2E.
            For shift = 40 To 0 Step -8
                bytes.Add(CByte((CLng(record(1)) >> shift) And &HFF))
            Next
            bytes.Add(&HFF)
            ' Only sent records get the 02 between FF and the body; received records go straight
            ' from FF to the body.
            If CBool(record(2)) Then bytes.Add(2)
            ' The body is the same UTF-8 text in every record, so a test can check that reports
            ' leave message text out.
            bytes.AddRange(Encoding.UTF8.GetBytes("你好，"))
            ' The 00 ends the body; the test that trims 9 bytes removes this byte of the last
            ' record.
            bytes.Add(0)
        Next
        ' Eight trailing zeros close the page after the last record.
        bytes.AddRange(New Byte(7) {})
        Return bytes.ToArray()
    End Function

    ''' <summary>
    ''' Dates are 60000 ms, one minute, apart, which is why expected report times step by a minute;
    ''' records 1, 2 and 4 share a number, and 2 and 4 are sent.
    ''' </summary>
    Private Shared ReadOnly FourRecords As Byte() = Source(
        {"13812345678", 1300000000000, False}, {"13812345678", 1300000060000, True},
        {"15987654321", 1300000120000, False}, {"13812345678", 1300000180000, True})

    Private Function Find(name As String) As Control
        ' Searches nested containers too and takes the first match, so a wrong name throws
        ' IndexOutOfRangeException instead of returning Nothing.
        Return main.Controls.Find(name, True)(0)
    End Function

    ''' <summary>
    ''' Dialogs is built before the click so its timer already runs while PerformClick is blocked in
    ''' a modal dialog; answers are used in the order the dialogs ask for them.
    ''' </summary>
    Private Function Click(name As String, ParamArray answers As String()) As Dialogs
        Using dialogs As New Dialogs(main, answers)
            CType(Find(name), Button).PerformClick()
            ' The Using block disposes Dialogs after this return, stopping its timer, but the
            ' caller can still read Messages and Filter.
            Return dialogs
        End Using
    End Function

    ' Sets the mode and carrier, then picks the source file and the save folder with their buttons.
    Private Sub Choose(mode As String, carrier As String, bytes As Byte())
        ' Checking a radio button clears the others in its group, so only the chosen mode and
        ' carrier stay set.
        CType(Find(mode), RadioButton).Checked = True
        CType(Find(carrier), RadioButton).Checked = True
        ' The source is always named mmssms.db, whatever mode is chosen.
        File.WriteAllBytes(Path.Combine(folder, "mmssms.db"), bytes)
        Click("Button_openwj", Path.Combine(folder, "mmssms.db"))
        Click("Button_bcml", folder)
    End Sub

    Private Function Report(name As String) As String
        Return File.ReadAllText(Path.Combine(folder, name))
    End Function

    ' What Form_main gave explorer.exe (stubs/explorer.exe on PATH, logging to a file) when clicked.
    Private Function Explorer(button As String) As String
        Dim log = Path.Combine(folder, "explorer.log")
        ' The stub folder is found four levels above the test binaries' directory.
        Dim stubs = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs"))
        ' The stubs folder is put ahead of the rest of PATH, so the stub explorer.exe is found
        ' before any other, and it logs to the file named in EXPLORER_LOG.
        Environment.SetEnvironmentVariable("PATH", stubs & ":" & Environment.GetEnvironmentVariable("PATH"))
        Environment.SetEnvironmentVariable("EXPLORER_LOG", log)
        Click(button)
        ' The stub runs as a separate process, so the log is polled every 100 ms for up to about
        ' 10 seconds before it is read.
        For wait = 1 To 100
            If File.Exists(log) AndAlso File.ReadAllText(log) <> "" Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' If the stub never wrote the log, this read throws FileNotFoundException and fails the
        ' test.
        Return File.ReadAllText(log)
    End Function

    <Fact>
    Public Sub Start_OpensFormMainWithTitlePictureAndIcon()
        Dim title As String = Nothing, picture As Image = Nothing, icon As Icon = Nothing
        ' The entry point blocks until its own Form_main closes, so this timer reads the second
        ' instance's title, picture and icon and then closes it to let Invoke return.
        Using closer As New Timer With {.Interval = 100}
            AddHandler closer.Tick,
                Sub()
                    For Each opened In Application.OpenForms.OfType(Of Form_main)()
                        If opened Is main Then Continue For
                        title = opened.Text
                        picture = CType(opened.Controls.Find("PictureBox1", True)(0), PictureBox).Image
                        icon = opened.Icon
                        opened.Close()
                        Exit For
                    Next
                End Sub
            closer.Start()
            GetType(Form_main).Assembly.EntryPoint.Invoke(Nothing, Nothing)
        End Using
        Assert.Equal("大唐短信恢复1.0共享版", title)
        Assert.NotNull(picture)
        Assert.NotNull(icon)
    End Sub

    <Fact>
    Public Sub Tips_ShowEachScanButtonsDescriptionAndClearOnLeave()
        Dim tips = Find("TextBox_ts")
        ' OnMouseMove and OnMouseLeave are protected, so they are called through reflection to
        ' raise the events without a real mouse.
        Dim onMouseMove = GetType(Control).GetMethod("OnMouseMove", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim onMouseLeave = GetType(Control).GetMethod("OnMouseLeave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        For Each tip In {({"Button_zdhm", "必须精确指定11位手机号码"}), ({"Button_sdhm", "可只提供部分手机号码"}),
                         ({"Button_hfall", "提取本手机所有SIM卡已删除和未删除短信"}), ({"Button_blall", "深度提取本手机所有SIM卡的疑似短信"})}
            ' No button, no clicks, position (5, 5), no wheel delta: a plain hover.
            onMouseMove.Invoke(Find(tip(0)), {New MouseEventArgs(MouseButtons.None, 0, 5, 5, 0)})
            Assert.Contains(tip(1), tips.Text)
            onMouseLeave.Invoke(Find(tip(0)), {EventArgs.Empty})
            Assert.Equal("", tips.Text)
        Next
    End Sub

    <Fact>
    Public Sub ChooseSource_NeedsACarrier_FiltersByMode_AndTakesThePath()
        ' Before any carrier is chosen, the click shows only this message and opens no file
        ' dialog.
        Assert.Equal({"请注意选择恢复类别和本机手机卡类别!"}, Click("Button_openwj").Messages)
        CType(Find("RadioButton_dx"), RadioButton).Checked = True
        For Each mode In {({"RadioButton_wscdb", "(*.db)"}), ({"RadioButton_wscjour", "(*.db-journal)"}), ({"RadioButton_sj", "(*.img)"})}
            CType(Find(mode(0)), RadioButton).Checked = True
            ' Trimming "(", ")" and "*" from the filter pattern leaves the extension, so "(*.db)"
            ' gives mmssms.db.
            Dim source = Path.Combine(folder, "mmssms" & mode(1).Trim("("c, ")"c, "*"c))
            File.WriteAllBytes(source, FourRecords)
            ' Filter holds the file dialog's filter text, captured by Dialogs before it typed the
            ' path in.
            Assert.Contains(mode(1), Click("Button_openwj", source).Filter)
            Assert.Equal(source, Find("TextBox_yuanwj").Text)
        Next
    End Sub

    <Fact>
    Public Sub ChooseFolder_NeedsASource_AndTakesTheFolder()
        Assert.Equal({"请先选择源文件!"}, Click("Button_bcml").Messages)
        Choose("RadioButton_wscdb", "RadioButton_yd", FourRecords)
        Assert.Equal(folder, Find("TextBox_bcml").Text)
    End Sub

    <Fact>
    Public Sub ExactNumber_ReportsEachRecordsTimeAndDirection_WithoutItsText()
        Choose("RadioButton_wscdb", "RadioButton_yd", FourRecords)
        ' The input box gets the number; Last() is used because the summary message comes after
        ' any other message the scan shows.
        Dim said = Click("Button_zdhm", "13812345678").Messages
        Assert.Equal("提取结束，共找到与13812345678的3条短信", said.Last())
        Assert.Equal("提取结束", Find("Label_zt").Text)
        Dim text = Report("13812345678_db_移联_指定.txt")
        ' Record 3, the other number, is left out; record 1 shows the number as sender and the two
        ' sent records show the phone itself.
        Assert.Equal({"15:06:40 发送方：13812345678", "15:07:40 发送方：本机", "15:09:40 发送方：本机"}, Records(text))
        Assert.Contains("提取的本机移动或联通号码与13812345678的短信来往数据", text)
        Assert.Contains("共提取了约 3 条短信", text)
        Assert.DoesNotContain("你好", text)
    End Sub

    ' Each record of a report as its time of day and its sender.
    Private Shared Function Records(text As String) As String()
        ' The lazy [\s\S]*? spans line breaks up to the first sender after each time label,
        ' pairing every time with its own record's sender.
        Return Regex.Matches(text, "短信时间：.*?(\d\d:\d\d:\d\d)[\s\S]*?(发送方：\S+)").
            Cast(Of Match)().Select(Function(m) m.Groups(1).Value & " " & m.Groups(2).Value).ToArray()
    End Function

    <Fact>
    Public Sub ExactNumber_Telecom_ReadsTheLone02_AndNamesTheJournalReport()
        Choose("RadioButton_wscjour", "RadioButton_dx", FourRecords)
        Click("Button_zdhm", "13812345678")
        Dim text = Report("13812345678_jo_电信_指定.txt")
        Assert.Equal({"15:06:40 发送方：13812345678", "15:07:40 发送方：本机", "15:09:40 发送方：本机"}, Records(text))
        Assert.Contains("提取的本机电信号码与13812345678的短信来往数据", text)
    End Sub

    <Fact>
    Public Sub Scans_EndAndReportTheRecordThatEndsTheFile()
        Dim bytes = Source({"15987654321", 1300000120000, False}, {"13812345678", 1300000180000, True})
        ' Cutting 9 bytes removes the 8 trailing zeros and the last record's 00, so that record's
        ' body runs to the end of the file.
        Array.Resize(bytes, bytes.Length - 9)
        Choose("RadioButton_wscdb", "RadioButton_yd", bytes)
        Click("Button_zdhm", "13812345678")
        Assert.Equal({"15:09:40 发送方：本机"}, Records(Report("13812345678_db_移联_指定.txt")))
        ' Switching the carrier changes the report's file name, so the second scan writes a new
        ' report instead of overwriting the first.
        CType(Find("RadioButton_dx"), RadioButton).Checked = True
        Click("Button_zdhm", "13812345678")
        Assert.Equal({"15:09:40 发送方：本机"}, Records(Report("13812345678_db_电信_指定.txt")))
        Click("Button_hfall")
        Assert.Equal({"15:08:40 发送方：对方", "15:09:40 发送方：本机"}, Records(Report("db_所有.txt")))
    End Sub

    <Fact>
    Public Sub NumberInputs_RefuseWhatIsNoNumber_AndWriteNoReport()
        Choose("RadioButton_wscdb", "RadioButton_yd", FourRecords)
        Assert.Equal({"你输入的是：1381234567  格式有误，请重新检查输入"}, Click("Button_zdhm", "1381234567").Messages)
        Assert.Equal({"你输入的是：56a8  不是数字，请重新检查输入"}, Click("Button_sdhm", "56a8").Messages)
        ' Only the source file is left in the folder, which proves neither refused input wrote a
        ' report.
        Assert.Equal({"mmssms.db"}, Directory.GetFiles(folder).Select(Function(f) Path.GetFileName(f)))
    End Sub

    <Fact>
    Public Sub ScanButtons_WithoutAFolder_AskForOne()
        Assert.Equal({"请先选择保存目录"}, Click("Button_zdhm").Messages)
        Assert.Equal({"请选择保存目录"}, Click("Button_sdhm").Messages)
        Assert.Equal({"请选择保存目录"}, Click("Button_hfall").Messages)
        Assert.Equal({"请选择保存目录"}, Click("Button_blall").Messages)
    End Sub

    <Fact>
    Public Sub ScanButtons_InFlashMode_AreNotInTheShareware()
        Choose("RadioButton_sj", "RadioButton_yd", FourRecords)
        For Each button In {"Button_zdhm", "Button_sdhm", "Button_hfall", "Button_blall"}
            Assert.Equal({"共享版不支持此功能"}, Click(button).Messages)
        Next
        Assert.Equal({"mmssms.db"}, Directory.GetFiles(folder).Select(Function(f) Path.GetFileName(f)))
    End Sub

    <Fact>
    Public Sub DeepNumber_CountsTheSuspectedMessages()
        Choose("RadioButton_wscdb", "RadioButton_dx", FourRecords)
        ' The partial number 5678 matches the three records whose numbers end in it.
        Assert.Equal("提取结束，共检测到本手机与5678来往的3条疑似短信", Click("Button_sdhm", "5678").Messages.Last())
        Dim text = Report("5678_db_深度指定.txt")
        Assert.Contains("检测本机与5678的所有短信来往记录", text)
        Assert.Contains("共检测到大约 3 条疑似短信", text)
    End Sub

    <Fact>
    Public Sub RecoverAll_ReportsEveryRecordsNumberTimeAndDirection()
        Choose("RadioButton_wscdb", "RadioButton_yd", FourRecords)
        Assert.Equal("提取结束，共找到本机所有的4条短信", Click("Button_hfall").Messages.Last())
        Dim text = Report("db_所有.txt")
        Assert.Equal({"15:06:40 发送方：对方", "15:07:40 发送方：本机", "15:08:40 发送方：对方", "15:09:40 发送方：本机"}, Records(text))
        ' The numbers come back in the order of the records in the file.
        Assert.Equal({"13812345678", "13812345678", "15987654321", "13812345678"},
                     Regex.Matches(text, "对方号码：(\d+)").Cast(Of Match)().Select(Function(m) m.Groups(1).Value))
        Assert.Contains("共提取了大约 4 条短信", text)
        Assert.DoesNotContain("你好", text)
    End Sub

    <Fact>
    Public Sub DeepRecoverAll_CountsTheSuspectedMessages()
        Choose("RadioButton_wscjour", "RadioButton_yd", FourRecords)
        Assert.Equal("提取结束，共深度提取本手机4条疑似短信", Click("Button_blall").Messages.Last())
        Assert.Contains("共检测到大约 4 条疑似短信", Report("jo_深度所有.txt"))
    End Sub

    <Fact>
    Public Sub ViewResults_AsksForARecoveryFirst_ThenOpensTheFolder()
        Assert.Equal({"您还没有恢复"}, Click("Button_ckjg").Messages)
        Choose("RadioButton_wscdb", "RadioButton_yd", FourRecords)
        ' Choose picks only the source and the save folder, and no scan runs; this click then
        ' hands the folder to explorer.exe.
        Dim opened = Explorer("Button_ckjg")
        Assert.StartsWith("explorer.exe: folder " & folder, opened)
    End Sub

    <Fact>
    Public Sub Instructions_OpenTheHelpPage()
        ' The whole log is compared, including the line feed the stub writes after its entry.
        Assert.Equal("explorer.exe: asked to open http://www.help-site.example/news/html/?423.html" & vbLf, Explorer("Button_shuoming"))
    End Sub
End Class
