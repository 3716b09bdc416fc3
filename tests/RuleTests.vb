' Tests of the rules and error paths that the jobs rest on, related cases grouped.
Public Class RuleTests
    Inherits FormTest

    ''' <summary>
    ''' With no port selected, the check shows two messages. Choosing a port that cannot be opened
    ''' shows a third, and the name is saved even though the open failed.
    ''' </summary>
    <Test>
    Public Sub PortErrors_AreReported()
        Form.ComboBox1.SelectedIndex = -1
        Form.Button1.PerformClick()
        Form.ComboBox1.Items.Add("/dev/ttyNone")
        Choose(Form.ComboBox1, "/dev/ttyNone")

        Assert.That(Messages, [Is].EqualTo({"COM Port is not found.", "Select COM port", "Cannot open COM port"}))
        Assert.That(Settings.PortName, [Is].EqualTo("/dev/ttyNone"))
    End Sub

    <Test>
    Public Sub Download_WithNothingRecorded_SaysNoData()
        ' Mode 2 waits for the trigger level. The simulated acceleration peaks at sqrt(0.5² + 1),
        ' about 1.12 G, which is below the 2 G level, so recording never begins and zero frames
        ' are reported.
        Setup("2", "1.25", "100", 2, "2")
        Record(200)

        ' Download returns Nothing when no file was written.
        Assert.That(Download(), [Is].Null)
        Assert.That(Messages, [Is].EqualTo({"No data"}))
        Assert.That(Form.BTN_DownLoad.Enabled, [Is].True)
    End Sub

    <Test>
    Public Sub SixteenG_UsesItsOwnFactorInMonitorAndDownload()
        ' At 16 G the logger uses 0.00073 G per count, so 1 G arrives as 1370 counts. Read with
        ' 16/32768 per count, that would be about 0.67 G, so both 1 G checks need the 16 G factor.
        Setup("16", "1.25", "1000")
        Form.BTN_MNT.PerformClick()
        Pump(400)
        Form.BTN_MNT.PerformClick()
        Assert.That(Val(Form.Text_L_Z.Text), [Is].EqualTo(1).Within(0.001))
        Record(100)

        Dim rows()() As String = Samples(Download())
        Assert.That(rows, [Is].Not.Empty)
        Assert.That(rows.Select(Function(row) CDbl(row(5))), [Is].All.EqualTo(1).Within(0.001))
    End Sub

    <Test>
    Public Sub RangeChange_LimitsTheTriggerLevels()
        Choose(Form.Combo_SR, "2.5")
        Choose(Form.Combo_ACC_FS, "16")
        ' Level 12 is chosen at 16 G. After the change to 8 G, the list holds eight levels and the
        ' selection is cut to 8.
        Choose(Form.Combo_Acc_Trig, "12")
        Choose(Form.Combo_ACC_FS, "8")

        Assert.That(Form.Combo_Acc_Trig.Items.Count, [Is].EqualTo(8))
        Assert.That(Form.Combo_Acc_Trig.Text, [Is].EqualTo("8"))
        Assert.That(Form.VScrollBar1.Maximum, [Is].EqualTo(9))
    End Sub
End Class

Public Class OldLoggerTests
    Inherits FormTest

    Protected Overrides ReadOnly Property SavedPort As String
        Get
            Return Loggers.OldLogger
        End Get
    End Property

    <Test>
    Public Sub ConnectionCheck_FollowsTheStatusReply()
        ' The selected 100 G range is one that this logger lacks.
        Choose(Form.Combo_ACC_FS, "100")
        Form.Button1.PerformClick()
        Assert.That(Form.Command6.Enabled, [Is].True)
        ' The two-field P reply and the "1.4" version of this logger give ptype 0 and 259.
        Assert.That({Field(Form, "ptype"), Field(Form, "product_version_number")}, [Is].EqualTo({0, 259}))
        Assert.That(Form.Combo_Measure_Mode.Items.Count, [Is].EqualTo(2))
        ' The 100 G range chosen above is dropped along with the other high ranges, since this
        ' logger runs with high ranges 0.
        Assert.That(Form.Combo_ACC_FS.Items.Cast(Of Integer)(), [Is].EqualTo({2, 4, 6, 8, 16}))
        Assert.That(Form.Combo_Acc_Trig.Enabled, [Is].False)

        ' Switching to the ptype 1 logger brings the four modes back.
        Choose(Form.ComboBox1, Loggers.Logger)
        Form.Button1.PerformClick()
        Assert.That(Field(Form, "ptype"), [Is].EqualTo(1))
        Assert.That(Form.Combo_Measure_Mode.Items.Cast(Of String)(), [Is].EqualTo({"Immidiately", "Timer", "Acc.", "Acc. & Timer"}))
    End Sub

    <Test>
    Public Sub Download_WritesOneFrameWithoutTriggerMode()
        Setup("2", "1.25", "1000")
        Record(200)

        Dim lines() As String = Download()
        ' Without a trigger mode line, the header starts with the range.
        Assert.That(lines.Take(4), [Is].EqualTo({"""Acc（G）"",""2"",", """Sampling（ms）"",""1.25"",",
                                                 """Frame Length"",""" & Form.Text_LogMeasureCount.Text & """,", """Flame No."",1,"}))
        Assert.That(Samples(lines).Length, [Is].EqualTo(CInt(Form.Text_LogMeasureCount.Text)).And.GreaterThan(50))
    End Sub
End Class

Public Class SilentPortTests
    Inherits FormTest

    Protected Overrides ReadOnly Property SavedPort As String
        Get
            Return Loggers.SilentPort
        End Get
    End Property

    ''' <summary>
    ''' cat on this pty discards every command and never replies, so the check and the download each
    ''' show the same failure message.
    ''' </summary>
    <Test>
    Public Sub NoAnswer_IsReportedByConnectionCheckAndDownload()
        Form.Button1.PerformClick()
        Assert.That(Form.Text5.Text, [Is].EqualTo("fail to communicate to AccStick"))
        Assert.That(Form.Command6.Enabled, [Is].False)

        Assert.That(Download(), [Is].Null)
        Assert.That(Messages, [Is].EqualTo({"fail to communicate to AccStick", "fail to communicate to AccStick"}))
    End Sub
End Class
