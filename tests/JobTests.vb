' One test for each job of shared/JOBS.md, through Form1 and the logger stand-in on a socat pty.
<Apartment(Threading.ApartmentState.STA)>
Public Class StartTest

    ''' <summary>
    ''' Runs the whole application instead of FormTest's bare Form1, so startup and the save on exit
    ''' are both covered. The settings are saved first so that Form1 finds them when it loads.
    ''' </summary>
    <Test>
    Public Sub Start_OpensForm1WithTheSavedChoicesAndKeepsNewOnes()
        FormTest.Settings.PortName = Loggers.Logger
        FormTest.Settings.ACC_FS = 8
        FormTest.Settings.MNT_RATE = "200"
        FormTest.Settings.Save()
        Dim title As String = Nothing, port As String = Nothing, range As String = Nothing, rate As String = Nothing
        Dim watch As New Timer With {.Interval = 200}
        ' The Windows Forms timer ticks inside the message loop that Run starts, so this handler
        ' runs once Form1 is open. It stops itself first, so later ticks do nothing while the form
        ' closes.
        AddHandler watch.Tick,
            Sub()
                Dim form As AccStick.Form1 = Application.OpenForms.OfType(Of AccStick.Form1)().FirstOrDefault()
                If form Is Nothing Then Return
                watch.Stop()
                title = form.Text
                port = form.ComboBox1.Text
                range = form.Combo_ACC_FS.Text
                rate = form.Combo8.Text
                ' Closing the main form after changing the poll rate ends Run, because the
                ' application shuts down when its main form closes and saves My.Settings on exit.
                FormTest.Choose(form.Combo8, "500")
                FormTest.Close(form)
            End Sub
        watch.Start()
        ' Blocks until the handler above closes the form.
        AccStick.My.MyProject.Application.Run(New String() {})
        watch.Dispose()

        Assert.That(title, Does.StartWith("QUAREVIA : AccStick [Software Ver. - "))
        Assert.That({port, range, rate}, [Is].EqualTo({Loggers.Logger, "8", "200"}))
        ' Reload reads the stored values again, so "500" is seen only if the exit wrote it.
        FormTest.Settings.Reload()
        Assert.That(FormTest.Settings.MNT_RATE, [Is].EqualTo("500"))
    End Sub
End Class

Public Class JobTests
    Inherits FormTest

    <Test>
    Public Sub ChoosePort_OpensItAndSavesTheChoice()
        Choose(Form.ComboBox2, "115200")
        Form.Button1.PerformClick()

        Assert.That(Form.Text5.Text, [Is].EqualTo("Communication is possible with AccStick"))
        Assert.That({Settings.PortName, Settings.BaudRate}, [Is].EqualTo({Loggers.Logger, 115200}))
        Assert.That(Messages, [Is].Empty)
    End Sub

    <Test>
    Public Sub ConnectionCheck_ReadsTypeAndVersion()
        Form.Button1.PerformClick()

        Assert.That(Form.Text5.Text, [Is].EqualTo("Communication is possible with AccStick"))
        ' ptype 1 matches the three-field P reply of the logger on Logger, and the version number
        ' is the value the form takes from its "v" reply.
        Assert.That({Field(Form, "ptype"), Field(Form, "product_version_number")}, [Is].EqualTo({1, 265}))
        Assert.That(Form.Combo_Measure_Mode.Items.Count, [Is].EqualTo(4))
        Assert.That(Form.Combo_ACC_FS.Items, Has.Member(400))
        Assert.That(Form.Command6.Enabled, [Is].True)
    End Sub

    <Test>
    Public Sub SetClock_ShowsTheLoggersClockSetToNow()
        Form.Button1.PerformClick()
        Form.BTN_SetupRTC.PerformClick()

        Dim clock As Date = Date.ParseExact(Form.Text9.Text.Trim(), "yy/MM/dd HH:mm:ss", Nothing)
        Assert.That(clock, [Is].EqualTo(Date.Now).Within(TimeSpan.FromSeconds(5)))
        Assert.That(Form.Text5.Text, [Is].EqualTo("AccStickClock configure completed"))
    End Sub

    <Test>
    Public Sub ParameterSetup_GivesTheRecordingItsParameters()
        ' A frame of 100 samples at 10 ms spans 1 s, so the 2.5 s recording gives about 250
        ' samples. That is three frames, and the last one is partial.
        Setup("8", "10", "100")
        Assert.That(Form.Text5.Text, [Is].EqualTo("Parameter configure completed"))
        Record(2500)

        Dim lines() As String = Download()
        Assert.That(lines, Has.Member("""Acc（G）"",""8"","))
        Assert.That(lines, Has.Member("""Sampling（ms）"",""10"","))
        ' Rows are grouped by their first field, the frame number.
        Dim frames = Samples(lines).GroupBy(Function(row) row(0)).ToArray()
        Assert.That(frames.Length, [Is].EqualTo(CInt(Form.Text_Frames.Text)).And.GreaterThan(2))
        Assert.That(frames.Take(frames.Length - 1).Select(Function(frame) frame.Count()), [Is].All.EqualTo(100))
        Assert.That(frames.Last().Count(), [Is].EqualTo(CInt(Form.Text_LogMeasureCount.Text)))
        ' Each frame of 100 samples at 10 ms starts 1 s after the one before it.
        Dim starts() As Date = frames.Select(Function(frame) Date.Parse(frame.First()(2))).ToArray()
        For n As Integer = 1 To starts.Length - 1
            Assert.That(starts(n), [Is].EqualTo(starts(0).AddSeconds(n)))
        Next
    End Sub

    <Test>
    Public Sub MeasureStartStop_RecordsOnlyUntilTheStop()
        ' At 0.625 ms a 1000-sample frame lasts 0.625 s, so the 200 ms run gives about 320 samples
        ' in one frame. The 700 ms wait after the stop would add over 1000 more if recording went
        ' on, which the bound of 900 rows rules out.
        Setup("2", "0.625", "1000")
        Form.MeasureStart.PerformClick()
        Assert.That(Form.Text5.Text, [Is].EqualTo("Measuring in progress"))
        Assert.That(Form.TextBox1.Text, Does.Match("^\d\d/\d\d/\d\d \d\d:\d\d:\d\d"))
        Pump(200)
        Form.MeasureStop.PerformClick()
        Assert.That(Form.Text5.Text, [Is].EqualTo("Stopped"))
        Assert.That(Form.TextBox2.Text, [Is].EqualTo(Date.Now.ToString("yy/MM/dd HH:mm:ss")))
        Pump(700)

        Dim rows As Integer = Samples(Download()).Length
        Assert.That(Form.Text_Frames.Text, [Is].EqualTo("1"))
        Assert.That(rows, [Is].InRange(100, 900))
    End Sub

    <Test>
    Public Sub Monitor_ShowsScaledReadingsUntilTheSecondPress()
        Setup("2", "1.25", "1000")
        Choose(Form.Combo8, "50")
        ' An emptied poll-rate box keeps the last period.
        Form.Combo8.Text = ""
        Form.BTN_MNT.PerformClick()
        Pump(300)
        Dim first As String = Form.Text_L_X.Text
        Pump(300)

        Assert.That(Form.Text5.Text, [Is].EqualTo("Monitor started"))
        ' At the 2 G range the logger sends 1 G as 16384 counts, so a Z of 1 shows that the counts
        ' are scaled by the range.
        Assert.That(Val(Form.Text_L_Z.Text), [Is].EqualTo(1).Within(0.001))
        Assert.That(Math.Abs(Val(Form.Text_L_X.Text)), [Is].LessThanOrEqualTo(0.5001))
        Assert.That(Form.Text_L_X.Text, [Is].Not.EqualTo(first))
        Assert.That(Val(Form.Text7.Text), [Is].GreaterThan(3))
        Form.BTN_MNT.PerformClick()
        ' The second press of the same button stops the poll timer.
        Assert.That(Form.Timer2.Enabled, [Is].False)
        Assert.That(Form.Text5.Text, [Is].EqualTo("Monitor stopped"))
    End Sub

    <Test>
    Public Sub DataFolder_SavesTheChosenFolder()
        ' Selects the first child of the first root node and confirms it. The test expects that
        ' node to be the Personal folder.
        DialogAction = Sub(dialog)
                           Dim tree As TreeView = dialog.Controls.OfType(Of TreeView)().Single()
                           tree.SelectedNode = tree.Nodes(0).Nodes(0)
                           dialog.Controls.OfType(Of Button)().Single(Function(b) b.Text = "OK").PerformClick()
                       End Sub
        Form.BTN_FolderSelect.PerformClick()

        Dim personal As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        Assert.That(Settings.DataFolderName, [Is].EqualTo(personal))
        Assert.That(Form.Text5.Text, [Is].EqualTo("Data file folder : " & personal))
    End Sub

    <Test>
    Public Sub Download_WritesHeaderAndSamplesOfTheRecording()
        Setup("2", "0.625", "1000")
        Record(300)

        Dim lines() As String = Download()
        ' The first five lines are the header written for a ptype 1 logger, starting with the
        ' trigger mode.
        Assert.That(lines.Take(5), [Is].EqualTo({"""Trig. Mode"",""Immidiately"",", """Acc（G）"",""2"",",
                                                 """Sampling（ms）"",""0.625"",", """Frame Length"",""" & Form.Text_LogMeasureCount.Text & """,",
                                                 """Flame No."",1,"}))
        Assert.That(lines, Has.Member("""Flame"",""No"",""Date & Time"",""X"",""Y"",""Z"","))
        Dim rows()() As String = Samples(lines)
        Assert.That(rows.Length, [Is].EqualTo(CInt(Form.Text_LogMeasureCount.Text)).And.GreaterThan(100))
        For Each row As String() In rows
            ' Sample numbers start at 1 and the logger's index at 0, hence the minus one. At 2 G
            ' one count is 2/32768, about 0.000061 G, so rounding stays inside the 0.0001
            ' tolerance.
            Dim t As Double = (CInt(row(1)) - 1) * 0.000625
            Assert.That(CDbl(row(3)), [Is].EqualTo(0.5 * Math.Sin(2 * Math.PI * t)).Within(0.0001))
            Assert.That(CDbl(row(4)), [Is].EqualTo(0.5 * Math.Cos(2 * Math.PI * t)).Within(0.0001))
            Assert.That(CDbl(row(5)), [Is].EqualTo(1).Within(0.0001))
        Next
        Assert.That(Form.Text5.Text, [Is].EqualTo("Download completed"))
    End Sub

    <Test>
    Public Sub Settings_RefuseFastSamplingOver16GAndShowTheRecordLength()
        Choose(Form.Combo_ACC_FS, "100")
        Choose(Form.Combo_SR, "2.5")
        Choose(Form.Combo_REC_COUNT, "2000")
        Choose(Form.Combo_SR, "0.625")

        ' 0.625 ms is refused once the range is over 16 G, and the box falls back to 1.25 ms
        ' rather than the 2.5 ms chosen before.
        Assert.That(Messages, [Is].EqualTo({"Not available sampling 0.625ms when Acc. condition is over 16G"}))
        Assert.That(Form.Combo_SR.Text, [Is].EqualTo("1.25"))
        ' 2000 samples at 1.25 ms take 2500 ms, shown as 2.5.
        Assert.That(Form.Text13.Text, [Is].EqualTo("2.5"))
        Assert.That({Settings.SR, Settings.REC_CNT}, [Is].EqualTo({"1.25", "2000"}))
        Assert.That(Settings.ACC_FS, [Is].EqualTo(100))
    End Sub
End Class
