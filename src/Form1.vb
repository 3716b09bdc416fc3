' Drives the logger through one serial port by sending short text commands and reading back one
' reply line each, then shows the readings as a graph and writes downloaded frames to a CSV file.
' Every exchange goes through send_sensor_command and receive_sensor_response, and each reply
' lands in the shared field sensor_res, which callers must parse before the next exchange
' overwrites it. Form1_Load restores the saved choices and leaves the device controls disabled, so
' the connection check on Button1 has to succeed first; it sets ptype and the firmware version
' that the start, setup and download code branch on. The monitor timer and the download both fill
' AccDataBase and advance RCount, and Display always redraws from those two together with the
' graph limits TLimUp and TLimDw. Each combo change is written to My.Settings at once.
Imports System.Threading
Imports System.Threading.Thread
Imports System.IO


Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Application version that Form1_Load shows in the window title.
    ''' </summary>
    Dim Product_Version As String = My.Application.Info.Version.ToString
    Const Product_Vendor As String = "QUAREVIA"
    Const Product_Name As String = "AccStick"
    Const Product_Description As String = "高精度超小型加速度ロガー"

    ''' <summary>
    ''' Firmware version folded into one integer by get_product_version; down_load compares it with
    ''' 265 to decide whether to ask for calibration values.
    ''' </summary>
    Dim product_version_number As Integer = 0

    ''' <summary>
    ''' Set once in Form1_Load from the UI culture, and chooses Japanese or English for every
    ''' message and list label.
    ''' </summary>
    Dim isJpn As Boolean
    ''' <summary>
    ''' Upper index of the sample buffers, so each buffer holds MaxArry + 1 slots.
    ''' </summary>
    Const MaxArry As Integer = 525000
    ''' <summary>
    ''' Nothing until open_serial_port succeeds; while it is Nothing or closed, send_sensor_command
    ''' fails into its Catch and callers stop.
    ''' </summary>
    Dim Com1 As System.IO.Ports.SerialPort
    ''' <summary>
    ''' Holds the last line read from the logger, minus the newline that ReadLine removes; a
    ''' trailing CR may remain, so parsers strip CR and LF themselves.
    ''' </summary>
    Dim sensor_res As String
    Dim sensor_result As Integer

    ''' <summary>
    ''' 1 when the logger's "P" reply has more than two fields and 0 when it has exactly two; it
    ''' selects the start command form, whether a trigger level is sent and whether the download
    ''' asks for a frame count.
    ''' </summary>
    Dim ptype As Integer = 1


    ''' <summary>
    ''' X, Y and Z in G for each sample index, filled by the monitor timer and by the download; the
    ''' value 9999.9 in a slot marks a boundary between downloaded frames for both Display and the
    ''' CSV writer.
    ''' </summary>
    Dim AccDataBase(3, MaxArry) As Object
    ''' <summary>
    ''' Start time of each downloaded frame, indexed by frame number, parsed from the frame header.
    ''' </summary>
    Dim AccStDT(5250) As DateTime
    Dim TDataBase(MaxArry) As DateTime
    ''' <summary>
    ''' Graph limits in G, always kept symmetric (TLimDw = -TLimUp) by the range combo and the
    ''' scroll bar.
    ''' </summary>
    Dim TLimUp As Object
    Dim TLimDw As Object

    ''' <summary>
    ''' True while monitoring runs; it starts as Nothing, which compares equal to False, so the
    ''' first press of BTN_MNT starts the monitor.
    ''' </summary>
    Dim MntFlag As Object
    ''' <summary>
    ''' Number of samples currently in AccDataBase, which Display uses as the right edge of the
    ''' graph.
    ''' </summary>
    Dim RCount As Object
    ''' <summary>
    ''' Write index during a download; it runs ahead of RCount by one for each frame marker stored.
    ''' </summary>
    Dim DCount As Object

    ''' <summary>
    ''' The index of each name is the mode number sent in the "w" start command and read back in
    ''' frame headers, so the order must match the logger.
    ''' </summary>
    Dim mea_mode_jp_names() As String = {"即時開始", "タイマー設定", "加速度", "タイマー＆加速度"}
    Dim mea_mode_names() As String = {"Immidiately", "Timer", "Acc.", "Acc. & Timer"}

    Dim LineColor(30) As Object
    ''' <summary>
    ''' Pens 1 to 3 draw the X, Y and Z traces and pen 4 draws frame boundaries; Form1_Load creates
    ''' pens 0 to 6.
    ''' </summary>
    Dim LinePen(16) As Pen

    ''' <summary>
    ''' down_load sets this to True when it starts, and only CompleteProcess sets it back to False.
    ''' </summary>
    Public Property IsNowDownLoadProcessing As Boolean = False


    ''' <summary>
    ''' Refills the port list with the names the system reports and selects the saved port, or the
    ''' first one when the saved port is absent. Selecting an index raises SelectedIndexChanged,
    ''' which opens the port; for example, with ports COM3 and COM5 and COM5 saved, index 1 is
    ''' selected.
    ''' </summary>
    Private Sub init_com_port_combo()

        Dim port_name As String
        Dim ref_com_port As String = My.Settings.PortName

        Dim ref_number As Integer
        Dim com_port_exist As Integer

        ref_number = 0
        com_port_exist = 0

        For Each port_name In My.Computer.Ports.SerialPortNames
            ComboBox1.Items.Add(port_name)
            If ref_com_port = port_name Then
                ComboBox1.SelectedIndex = ref_number
                com_port_exist = 1
            End If
            ref_number = ref_number + 1
        Next port_name

        ' Falls back only when at least one port exists and none matched the saved name.
        If ref_number > 0 And com_port_exist = 0 Then
            ComboBox1.SelectedIndex = 0
        End If

    End Sub


    ''' <summary>
    ''' Reopens the port named in ComboBox1 at the baud rate in ComboBox2, or at 57600 when
    ''' ComboBox2 is empty, and saves both choices. Both combo change handlers call it, so any
    ''' change closes and reopens the port.
    ''' </summary>
    Private Sub open_serial_port()


        Dim port_name As String = ComboBox1.Text
        Dim baud As Integer = 57600

        ' The Try covers the first call, when Com1 is still Nothing.
        Try
            '既に接続されていれば一旦切断する
            If Com1.IsOpen Then Com1.Close()
        Catch ex As Exception
        End Try

        'シリアルポート選択
        If port_name = "" Then
            If isJpn Then
                MsgBox("COMポートが見つかりません")
            Else
                MsgBox("COM Port is not found.")
            End If

            Exit Sub
        End If

        If ComboBox2.Text <> "" Then
            ' Val reads the leading number, so a non-numeric entry gives baud 0.
            baud = Val(ComboBox2.Text)
        End If
        ' The settings are saved before the open attempt, so a port that fails to open is still
        ' remembered for the next start.
        My.Settings.PortName = port_name
        My.Settings.BaudRate = baud
        My.Settings.Save()


        Try
            'ポートを開く
            Com1 = My.Computer.Ports.OpenSerialPort(port_name, baud)
        Catch ex As Exception
            If isJpn Then
                MsgBox("COMポートが開けませんでした")
            Else
                MsgBox("Cannot open COM port")
            End If

            Exit Sub
        End Try

        ' This 200 ms timeout limits every ReadLine; receive_sensor_response treats a timeout as a
        ' quiet failure, and down_load changes the value while it waits for the frame count.
        Com1.ReadTimeout = 200


    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        open_serial_port()

    End Sub

    ''' <summary>
    ''' Fills the port list on demand when it was empty at start-up (for example, the logger was
    ''' plugged in later), but only if the system now reports at least one port.
    ''' </summary>
    Private Sub ComboBox1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ComboBox1.MouseClick
        Debug.WriteLine("ポート数:" & My.Computer.Ports.SerialPortNames.Count)
        Debug.Print(ComboBox1.Items.Count)

        If My.Computer.Ports.SerialPortNames.Count > 0 And ComboBox1.Items.Count = 0 Then
            init_com_port_combo()
        End If
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged

        open_serial_port()

    End Sub


    ''' <summary>
    ''' Sends one command terminated by CRLF; any exception, including a port that is Nothing or
    ''' closed, shows a message and returns False so the caller stops.
    ''' </summary>
    Private Function send_sensor_command(ByVal cmd As String) As Boolean

        Debug.WriteLine(cmd)

        Try
            Com1.Write(cmd & vbCrLf)
        Catch ex As Exception
            If isJpn Then
                MsgBox("ポートを選択して下さい")
            Else
                MsgBox("Select COM port")
            End If

            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Reads one reply line into sensor_res; a timeout returns False without a message so the
    ''' monitor timer can skip a tick, while any other exception reports a disconnect.
    ''' </summary>
    Private Function receive_sensor_response() As Boolean


        Try
            sensor_res = Com1.ReadLine
            If sensor_res Is Nothing Then
                Return False
            End If
        Catch ex As TimeoutException
            Return False
        Catch ex As Exception
            If isJpn Then
                MsgBox("切断されたようです")
            Else
                MsgBox("logger was disconnected")
            End If

            Return False
        End Try

        Debug.WriteLine(sensor_res)
        Return True

    End Function


    ''' <summary>
    ''' Sends "v", waits 100 ms, and expects a reply in which " :" is followed by text containing
    ''' "-" and then dot-separated numbers. Those numbers are folded in base 255, so "1.2.3" gives
    ''' (1*255+2)*255+3 = 65538. The reply must contain both separators, or the Split indexing
    ''' throws.
    ''' </summary>
    Private Function get_product_version() As Boolean

        'バージョン要求コマンドを送信
        If send_sensor_command("v") = False Then Return False

        System.Threading.Thread.Sleep(100)

        If receive_sensor_response() = False Then

            If isJpn Then
                Text5.Text = "AccStickとの通信に失敗しました"
                MsgBox("AccStickとの通信に失敗しました")
            Else
                Text5.Text = "fail to communicate to " & Me.ProductName
                MsgBox("fail to communicate to " & Me.ProductName)
            End If

            Return False
        End If


        ' Removes CR and LF so the last version part parses cleanly.
        sensor_res = sensor_res.Replace(vbCr, "").Replace(vbLf, "")

        Dim i As Integer
        Dim v(), vj(), vi() As String

        v = Split(sensor_res, " :")
        vj = Split(v(1), "-")
        vi = Split(vj(1), ".")

        ' Reset before folding so that repeated connection checks do not build on the previous
        ' value.
        product_version_number = 0
        For i = 0 To vi.Length - 1
            Debug.Print(i & " : " & vi(i))
            product_version_number = product_version_number * 255
            product_version_number = product_version_number + Val(vi(i))
        Next i

        Debug.Print(product_version_number)

        Return True

    End Function


    ''' <summary>
    ''' Connection check: it locks the device controls, sends "P" up to three times and reports a
    ''' failure only after the third try. The field count of the reply sets ptype and the
    ''' measure-mode list, and the second field decides whether the high ranges stay available. The
    ''' firmware version is read before the controls are enabled again.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim mcounter As Integer = 0

        Button1.ForeColor = Color.OrangeRed

        BTN_MNT.Enabled = False
        BTN_SetupRTC.Enabled = False
        MeasureStart.Enabled = False
        Combo_ACC_FS.Enabled = False
        Combo_Acc_Trig.Enabled = False
        Combo_SR.Enabled = False
        Combo_REC_COUNT.Enabled = False
        Command6.Enabled = False

        ' Each pass sends "P" again after a 100 ms wait; the first reply that arrives leaves the
        ' loop through Exit For.
        For mcounter = 0 To 2

            ' A send failure exits at once, leaving the controls disabled and the button orange.
            If send_sensor_command("P") = False Then
                Exit Sub
            End If

            System.Threading.Thread.Sleep(100)

            If receive_sensor_response() = False Then

                If mcounter = 2 Then

                    If isJpn Then
                        Text5.Text = "AccStickとの通信に失敗しました"
                        MsgBox("AccStickとの通信に失敗しました")
                    Else
                        Text5.Text = "fail to communicate to " & Me.ProductName
                        MsgBox("fail to communicate to " & Me.ProductName)
                    End If

                    Exit Sub
                End If


            Else
                Exit For
            End If

        Next mcounter

        Dim result() As String

        sensor_res = sensor_res.Replace(vbCr, "").Replace(vbLf, "")

        result = Split(sensor_res, ",")

        ' Fewer than two comma fields means the reply is not a status line, so the check fails.
        If result.Length < 2 Then

            If isJpn Then
                Text5.Text = "AccStickとの通信に失敗しました"
                MsgBox("AccStickとの通信に失敗しました")
            Else
                Text5.Text = "fail to communicate to " & Me.ProductName
                MsgBox("fail to communicate to " & Me.ProductName)
            End If

            Exit Sub
        End If

        ' With a two-field reply only modes 0 and 1 remain; index 3 is removed before index 2 so
        ' that index 2 is still valid.
        If result.Length = 2 Then
            If Combo_Measure_Mode.Items.Count = 4 Then
                Combo_Measure_Mode.Items.RemoveAt(3)
                Combo_Measure_Mode.Items.RemoveAt(2)
            End If
            Combo_Acc_Trig.Enabled = False
            ptype = 0
        Else
            ' Modes 2 and 3 are added back only when an earlier check trimmed the list, which
            ' avoids duplicate entries.
            If Combo_Measure_Mode.Items.Count = 2 Then
                If isJpn Then
                    Combo_Measure_Mode.Items.Add(mea_mode_jp_names(2))
                    Combo_Measure_Mode.Items.Add(mea_mode_jp_names(3))
                Else
                    Combo_Measure_Mode.Items.Add(mea_mode_names(2))
                    Combo_Measure_Mode.Items.Add(mea_mode_names(3))
                End If
            End If
            Combo_Acc_Trig.Enabled = True
            ptype = 1
        End If


        ' A second field of 0 removes the 100, 200 and 400 G ranges; the items were added as
        ' Integers, so Remove with an Integer finds them.
        Dim rw As Object = Val(result(1))

        If get_product_version() = False Then
            Exit Sub
        End If


        If rw = 0 Then
            Combo_ACC_FS.Items.Remove(100)
            Combo_ACC_FS.Items.Remove(200)
            Combo_ACC_FS.Items.Remove(400)
        End If

        BTN_MNT.Enabled = True
        BTN_SetupRTC.Enabled = True
        MeasureStart.Enabled = True
        Combo_SR.Enabled = True
        Combo_REC_COUNT.Enabled = True
        Combo_ACC_FS.Enabled = True
        Command6.Enabled = True

        ' The trigger level is usable only in modes 2 and 3 (acceleration start); the same rule is
        ' repeated in the mode, monitor and load handlers.
        If Combo_Measure_Mode.SelectedIndex >= 2 And Combo_ACC_FS.Enabled = True Then
            Combo_Acc_Trig.Enabled = True
        Else
            Combo_Acc_Trig.Enabled = False
        End If

        Button1.ForeColor = Color.Blue

        If isJpn Then
            Text5.Text = "AccStickと通信可能です"
        Else
            Text5.Text = "Communication is possible with " & Me.ProductName
        End If

    End Sub

    ''' <summary>
    ''' Sends "1" followed by the PC clock as twelve digits (yyMMddHHmmss, two-digit year first),
    ''' then sends "2" and reads a single reply, which is shown in Text9. No reply is read after the
    ''' "1" command.
    ''' </summary>
    Private Sub BTN_SetupRTC_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_SetupRTC.Click

        Dim Datex As String
        Datex = Date.Now.ToString("yyMMddHHmmss")
        BTN_SetupRTC.ForeColor = Color.OrangeRed


        '現在の時刻を送信
        If send_sensor_command("1" & Datex) = False Then
            Exit Sub
        End If

        'スリープ解除のためデータを送信
        If send_sensor_command("2") = False Then
            Exit Sub
        End If

        If receive_sensor_response() = False Then
            If isJpn Then
                MsgBox("日付時刻読み出しに失敗しました")
            Else
                MsgBox("fail to read date and time")
            End If

        Else
            BTN_SetupRTC.ForeColor = Color.Blue
            Text9.Text = sensor_res

            If isJpn Then
                Text5.Text = "AccStick内部時計の設定が完了しました"
            Else
                Text5.Text = "AccStickClock configure completed"
            End If
        End If


    End Sub

    ''' <summary>
    ''' Sends "2" and shows its reply in TextBox1, then sends the start command without waiting for
    ''' a reply. For ptype 1 the command is "w" plus the mode, and modes 1 and 3 append day, hour
    ''' and minute, so mode 3 at day 15, 08:30 sends "w3150830". For ptype 0 it is "s" for an
    ''' immediate start, or "r" plus day, hour, minute and the sampling text.
    ''' </summary>
    Private Sub MeasureStart_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MeasureStart.Click

        Dim send_command As Object
        Dim mmode As Integer


        mmode = Combo_Measure_Mode.SelectedIndex


        'データ種別要求コマンドの送信 "2"を送信
        If send_sensor_command("2") = False Then
            Exit Sub
        End If


        If receive_sensor_response() = False Then
            If isJpn Then
                MsgBox("レスポンス受信に失敗しました")
            Else
                MsgBox("fail to receive response")
            End If

            Exit Sub
        End If

        If ptype = 1 Then
            If mmode = 1 Or mmode = 3 Then
                send_command = "w" & mmode & Combo12.Text & Combo13.Text & Combo14.Text
            Else
                send_command = "w" & mmode
            End If
        Else
            If mmode = 0 Then
                send_command = "s"
            Else
                send_command = "r" & Combo12.Text & Combo13.Text & Combo14.Text & Combo_SR.Text
            End If
        End If

        Debug.Print(send_command)

        If send_sensor_command(send_command) = False Then
            Exit Sub
        End If

        ' The live graph starts again from the left.
        RCount = 0

        TextBox1.Text = sensor_res
        TextBox2.Text = ""

        If isJpn Then
            Text5.Text = "測定開始しました"
        Else
            Text5.Text = "Measuring in progress"
        End If


    End Sub

    ''' <summary>
    ''' Sends "p" without reading a reply, and stamps TextBox2 with the PC time of the stop.
    ''' </summary>
    Private Sub MeasureStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MeasureStop.Click

        Dim send_command As Object

        send_command = "p"

        Debug.Print(send_command)

        If send_sensor_command(send_command) = False Then
            Exit Sub
        End If


        TextBox2.Text = Date.Now.ToString("yy/MM/dd HH:mm:ss")

        If isJpn Then
            Text5.Text = "測定停止しました"
        Else
            Text5.Text = "Stopped"
        End If

    End Sub

    Private Sub BTN_Reserve_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        Dim send_command As Object

        send_command = "r" & Combo12.Text & Combo13.Text & Combo14.Text & Combo_SR.Text

        Debug.Print(send_command)

        If send_sensor_command(send_command) = False Then
            Exit Sub
        End If


        If receive_sensor_response() = False Then
            If isJpn Then
                MsgBox("レスポンス受信に失敗しました")
            Else
                MsgBox("fail to receive response")
            End If

            Exit Sub
        End If

        Debug.Print(sensor_res)

        If isJpn Then
            Text5.Text = "記録予約の設定が完了しました"
        Else
            Text5.Text = "Reserved start date and time"
        End If

    End Sub

    ''' <summary>
    ''' Converts the sampling interval in ms into the logger's rate code: intervals up to 1000 ms
    ''' give 1000/interval stored as an Integer (1.25 gives 800, 0.625 gives 1600, 160 gives 6.25,
    ''' which becomes 6), and 2000, 5000 and 10000 ms give -2, -5 and -10. It then sends
    ''' "S&lt;code&gt;,&lt;record count&gt;,&lt;range&gt;,0,0" and needs one reply line.
    ''' </summary>
    Private Sub Command6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command6.Click

        Dim send_command As Object
        Dim send_res As Integer

        ' Any other interval above 1000 ms leaves send_res at its default of 0.
        If Val(Combo_SR.Text) > 1000 Then
            If Val(Combo_SR.Text) = 2000 Then
                send_res = -2
            ElseIf Val(Combo_SR.Text) = 5000 Then
                send_res = -5
            ElseIf Val(Combo_SR.Text) = 10000 Then
                send_res = -10
            End If
        Else
            send_res = 1000 / Val(Combo_SR.Text)
        End If


        Command6.ForeColor = Color.OrangeRed

        'COMMAND STRING SET FOR SEND
        send_command = "S" & send_res & "," & Combo_REC_COUNT.Text & "," _
            & Combo_ACC_FS.Text & ",0,0"

        Debug.Print(send_command)

        If send_sensor_command(send_command) = False Then
            Exit Sub
        End If


        If receive_sensor_response() = False Then
            If isJpn Then
                MsgBox("レスポンス受信に失敗しました")
            Else
                MsgBox("fail to receive response")
            End If

            Exit Sub
        End If

        Debug.Print(sensor_res)

        ' Only loggers with ptype 1 receive the trigger level, sent as "T" plus the level in G
        ' after a 100 ms pause.
        If ptype = 1 Then

            System.Threading.Thread.Sleep(100)

            'トリガーレベルの設定 Tコマンドを送信
            send_command = "T" & Combo_Acc_Trig.Text
            Debug.Print(send_command)

            If send_sensor_command(send_command) = False Then
                Exit Sub
            End If

            If receive_sensor_response() = False Then
                If isJpn Then
                    MsgBox("レスポンス受信に失敗しました")
                Else
                    MsgBox("fail to receive response")
                End If

                Exit Sub
            End If

            Debug.Print(sensor_res)
        End If

        Command6.ForeColor = Color.Blue


        If isJpn Then
            Text5.Text = "AccStickの設定を行いました"

        Else
            Text5.Text = "Parameter configure completed"
        End If


    End Sub


    ''' <summary>
    ''' A range of 100 G or more cannot be combined with a rate above 800 per second (that is, an
    ''' interval below 1.25 ms), so 0.625 ms is replaced by 1.25. The handler then shows the record
    ''' length in seconds, saves the interval and rebuilds the record-count list.
    ''' </summary>
    Private Sub Combo_SR_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo_SR.SelectedIndexChanged

        Dim RW As Integer
        Dim SR As Integer


        RW = Val(Combo_ACC_FS.Text)
        ' SR is samples per second as an Integer; for example, 0.625 ms gives 1600.
        SR = 1000 / Val(Combo_SR.Text)

        If RW >= 100 Then
            If SR > 800 Then
                If isJpn Then
                    MsgBox("加速度設定が16G以上の場合サンプリング0.625msは選択できません")
                Else
                    MsgBox("Not available sampling 0.625ms when Acc. condition is over 16G")
                End If

                Combo_SR.Text = 1.25

            End If
        End If

        ' Count times interval in ms, rounded to three decimals and divided by 1000; 1000 samples
        ' at 1.25 ms give 1.25 s.
        Text13.Text = CDbl((Val(Combo_REC_COUNT.Text) * Val(Combo_SR.Text)).ToString("0.000")) / 1000

        My.Settings.SR = Combo_SR.Text
        My.Settings.Save()

        init_combo_rec_count()

    End Sub

    ''' <summary>
    ''' Builds the record-count list, capped by interval: 0.1 ms stops at 100000, 0.2 and 0.5 ms
    ''' stop at 200000, and any other interval allows all twelve entries. A saved count above the
    ''' cap is lowered to the cap before it is selected and saved back.
    ''' </summary>
    Private Sub init_combo_rec_count()

        Dim REC_COUNT() As Integer = New Integer() {100, 200, 500, 1000, 2000, 5000, _
                                                    10000, 20000, 50000, 100000, 200000, 500000}

        Dim i, n As Integer
        Dim ref_reccount As Integer = My.Settings.REC_CNT

        Combo_REC_COUNT.Items.Clear()
        If Val(Combo_SR.Text) = 0.1 Then
            ' n is the last index included; Length - 3 = 9 points at 100000.
            n = REC_COUNT.Length - 3
            If ref_reccount = 500000 Or ref_reccount = 200000 Then
                ref_reccount = 100000
            End If
        ElseIf Val(Combo_SR.Text) = 0.2 Then
            n = REC_COUNT.Length - 2
            If ref_reccount = 500000 Then
                ref_reccount = 200000
            End If
        ElseIf Val(Combo_SR.Text) = 0.5 Then
            n = REC_COUNT.Length - 2
            If ref_reccount = 500000 Then
                ref_reccount = 200000
            End If
        Else
            n = REC_COUNT.Length - 1
        End If

        For i = 0 To n
            Combo_REC_COUNT.Items.Add(REC_COUNT(i))
            If ref_reccount = REC_COUNT(i) Then
                Combo_REC_COUNT.SelectedIndex = i
            End If
        Next i

        ' Saves whatever is selected now, so a lowered cap becomes the stored value.
        My.Settings.REC_CNT = Combo_REC_COUNT.Text
        My.Settings.Save()

    End Sub


    Private Sub Combo_REC_COUNT_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo_REC_COUNT.SelectedIndexChanged

        Text13.Text = CDbl((Val(Combo_REC_COUNT.Text) * Val(Combo_SR.Text)).ToString("0.000")) / 1000
        My.Settings.REC_CNT = Combo_REC_COUNT.Text
        My.Settings.Save()

    End Sub

    ''' <summary>
    ''' Sets the graph limits to plus and minus the chosen range, redraws and saves. It then applies
    ''' the same 0.625 ms guard, resets the scroll bar and rebuilds the trigger list with levels 1
    ''' to min(range, 16). When the connection check removes the selected range, nothing is
    ''' selected and the handler leaves the limits and the saved range as they are.
    ''' </summary>
    Private Sub Combo_ACC_FS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo_ACC_FS.SelectedIndexChanged

        Dim RW As Integer
        Dim SR As Integer

        If Combo_ACC_FS.SelectedIndex < 0 Then Exit Sub
        RW = Val(Combo_ACC_FS.Text)

        TLimUp = RW
        TLimDw = -1 * RW

        Label_ACC_UP.Text = TLimUp
        Label_ACC_DW.Text = TLimDw

        Display()
        My.Settings.ACC_FS = Combo_ACC_FS.Text
        My.Settings.Save()

        ' With no interval chosen, the handler stops here to avoid dividing by zero, which also
        ' skips the scroll-bar and trigger-list updates below.
        If Val(Combo_SR.Text) = 0.00 Then
            Exit Sub
        End If
        SR = 1000 / Val(Combo_SR.Text)

        If RW >= 100 Then
            If SR > 800 Then
                If isJpn Then
                    MsgBox("加速度設定が16G以上の場合サンプリング0.625msは選択できません")
                Else
                    MsgBox("Not available sampling 0.625ms when Acc. condition is over 16G")
                End If

                Combo_SR.Text = 1.25
                My.Settings.SR = Combo_SR.Text
                My.Settings.Save()

            End If
        End If

        ' With Maximum = range + 1 and Value = 1, VScrollBar1_Scroll computes a limit equal to the
        ' range.
        VScrollBar1.Maximum = RW + 1
        VScrollBar1.Value = 1


        ' Integer.Parse throws if the range text is empty or not a whole number.
        Dim rw_int As Integer = Integer.Parse(Combo_ACC_FS.Text)

        If rw_int > 16 Then
            rw_int = 16
        End If

        Combo_Acc_Trig.Items.Clear()
        Dim i As Integer

        For i = 1 To rw_int
            Combo_Acc_Trig.Items.Add(i.ToString("D"))
        Next

        ' Keeps the chosen trigger within the new list; range 8 with trigger 12 becomes 8. Parse
        ' throws when the trigger text is empty.
        If Integer.Parse(Combo_Acc_Trig.Text) > rw_int Then
            Combo_Acc_Trig.Text = rw_int.ToString("D")
        End If


    End Sub

    Private Sub Combo_Acc_Trig_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo_Acc_Trig.SelectedIndexChanged

        My.Settings.ACC_TRIG = Combo_Acc_Trig.Text
        My.Settings.Save()

    End Sub

    ''' <summary>
    ''' Saves the mode and applies the rule that the trigger level is enabled only for modes 2 and 3
    ''' while the range combo is enabled.
    ''' </summary>
    Private Sub Combo_Measure_Mode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo_Measure_Mode.SelectedIndexChanged

        My.Settings.MEA_MODE = Combo_Measure_Mode.SelectedIndex
        My.Settings.Save()

        If Combo_Measure_Mode.SelectedIndex >= 2 And Combo_ACC_FS.Enabled = True Then
            Combo_Acc_Trig.Enabled = True
        Else
            Combo_Acc_Trig.Enabled = False
        End If


    End Sub

    ''' <summary>
    ''' Saves the number of samples shown across the graph and redraws with it.
    ''' </summary>
    Private Sub ComboBox_GraphWidth_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_GraphWidth.SelectedIndexChanged

        My.Settings.GraphWidth = Val(ComboBox_GraphWidth.Text)
        My.Settings.Save()
        Display()

    End Sub

    ''' <summary>
    ''' The monitor poll period in ms follows this text and is saved with it; a text below 1 ms,
    ''' such as an emptied box, keeps the last period and the saved value.
    ''' </summary>
    Private Sub Combo8_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo8.TextChanged

        If Val(Combo8.Text) < 1 Then Exit Sub
        Timer2.Interval = Val(Combo8.Text)
        My.Settings.MNT_RATE = Combo8.Text
        My.Settings.Save()

    End Sub

    ''' <summary>
    ''' One monitor poll: it sends "R", reads a line with at least three comma fields, scales each
    ''' raw count to G, stores it at RCount, shows it and redraws. With the 8 G range, a raw value
    ''' of 4096 gives 4096*8/32768 = 1.0 G. A timeout or a short reply simply skips this tick.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer2.Tick

        Dim RF As Single
        Dim result() As String
        Dim RR(2) As Single


        If send_sensor_command("R") = False Then
            Exit Sub
        End If

        If receive_sensor_response() = False Then
            Exit Sub
        End If

        sensor_res = sensor_res.Replace(vbCr, "").Replace(vbLf, "")
        Debug.Print(sensor_res)

        result = Split(sensor_res, ",")

        If result.Length < 3 Then
            Exit Sub

        End If


        ' The 16 G range uses a fixed factor, while every other range uses range/32768.
        If Val(Combo_ACC_FS.Text) = 16 Then
            RF = 0.00073#
        Else
            RF = Val(Combo_ACC_FS.Text) / 32768
        End If

        Dim j As Integer

        For j = 0 To 2

            RR(j) = Val(result(j)) * RF

            AccDataBase(j, RCount) = RR(j)

        Next j

        Text_L_X.Text = RR(0)
        Text_L_Y.Text = RR(1)
        Text_L_Z.Text = RR(2)

        Display()

        RCount = RCount + 1
        ' RCount wraps to 0 after 32000, so the live buffer is reused from the start and the graph
        ' begins again at the left.
        If RCount > 32000 Then
            RCount = 0
        End If
        Text7.Text = RCount


    End Sub

    ''' <summary>
    ''' Toggles monitoring. Starting sends "RS" plus the range and requires a reply; it then locks
    ''' the other controls and enables Timer2. Stopping sends "RP" without reading a reply, unlocks
    ''' the controls and stops the timer.
    ''' </summary>
    Private Sub BTN_MNT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_MNT.Click

        Dim send_command As Object

        ' The poll period is applied again on each press so that the current Combo8 text is used,
        ' unless it is below 1 ms.
        If Val(Combo8.Text) >= 1 Then Timer2.Interval = Val(Combo8.Text)

        If MntFlag = False Then

            send_command = "RS" & Combo_ACC_FS.Text

            If send_sensor_command(send_command) = False Then
                Exit Sub
            End If

            If receive_sensor_response() = False Then
                If isJpn Then
                    MsgBox("レスポンス受信に失敗しました")
                Else
                    MsgBox("fail to receive response")
                End If

                Exit Sub
            End If

            Debug.Print(sensor_res)

            MntFlag = True
            Button1.Enabled = False
            ComboBox1.Enabled = False
            ComboBox2.Enabled = False
            Combo_SR.Enabled = False
            Combo_REC_COUNT.Enabled = False
            Combo_ACC_FS.Enabled = False
            Combo_Acc_Trig.Enabled = False
            Combo8.Enabled = False

            BTN_SetupRTC.Enabled = False
            Command6.Enabled = False
            MeasureStart.Enabled = False
            MeasureStop.Enabled = False

            BTN_FolderSelect.Enabled = False
            BTN_DownLoad.Enabled = False
            Timer2.Enabled = True

            ' The poll writes from index 0, overwriting any downloaded data shown before.
            RCount = 0

            If isJpn Then
                Text5.Text = "センサーのモニタリングを開始しました　停止するにはもう一度ボタンを押してください"
            Else
                Text5.Text = "Monitor started"
            End If

        Else

            send_command = "RP"

            If send_sensor_command(send_command) = False Then
                Exit Sub
            End If

            MntFlag = False
            ComboBox1.Enabled = True
            ComboBox2.Enabled = True
            Combo_SR.Enabled = True
            Combo_REC_COUNT.Enabled = True
            Combo_ACC_FS.Enabled = True

            Combo8.Enabled = True

            Button1.Enabled = True
            ComboBox1.Enabled = True
            ComboBox2.Enabled = True
            Combo_SR.Enabled = True
            Combo_REC_COUNT.Enabled = True
            Combo_ACC_FS.Enabled = True
            If ptype = 1 Then
                Combo_Acc_Trig.Enabled = True
            End If

            Combo8.Enabled = True

            BTN_SetupRTC.Enabled = True

            ' This mode-based rule runs after the ptype-based enable above, so it decides the
            ' final state of the trigger combo.
            If Combo_Measure_Mode.SelectedIndex >= 2 And Combo_ACC_FS.Enabled = True Then
                Combo_Acc_Trig.Enabled = True
            Else
                Combo_Acc_Trig.Enabled = False
            End If

            Command6.Enabled = True
            MeasureStart.Enabled = True
            MeasureStop.Enabled = True

            BTN_FolderSelect.Enabled = True
            BTN_DownLoad.Enabled = True
            Timer2.Enabled = False

            If isJpn Then
                Text5.Text = "モニタリングを停止しました"
            Else
                Text5.Text = "Monitor stopped"
            End If

        End If


    End Sub

    ''' <summary>
    ''' Stores the chosen output folder in settings; down_load falls back to the desktop when the
    ''' stored folder is empty.
    ''' </summary>
    Private Sub BTN_FolderSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_FolderSelect.Click

        'ダイアログボックスのインスタンスを生成する
        Dim dlg As New FolderBrowserDialog
        Dim data_folder_name As String = My.Settings.DataFolderName

        If isJpn Then
            dlg.Description = "データを記録するフォルダを指定してください。"
        Else
            dlg.Description = "Please select a folder to save this data."
        End If
        dlg.RootFolder = Environment.SpecialFolder.Desktop
        '初期選択するパスを指定する
        dlg.SelectedPath = data_folder_name
        'ユーザーが新しいフォルダーを作成できる[新しいフォルダーを作成する]ボタンを表示する
        dlg.ShowNewFolderButton = True

        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            My.Settings.DataFolderName = dlg.SelectedPath
            My.Settings.Save()

            If isJpn Then
                Text5.Text = "フォルダを設定しました ： " & dlg.SelectedPath
            Else
                Text5.Text = "Data file folder : " & dlg.SelectedPath
            End If
        End If

    End Sub

    ''' <summary>
    ''' Invoke from the click handler runs down_load synchronously on the UI thread, so the form is
    ''' busy until the download ends; the Refresh calls inside keep the progress boxes painted.
    ''' </summary>
    Private Sub BTN_DownLoad_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_DownLoad.Click


        Dim down_load_method As New Delegate_down_load(AddressOf down_load)
        Invoke(down_load_method, New Object() {})


    End Sub


    Private Delegate Sub Delegate_down_load()
    Private Sub CompleteProcess()
        IsNowDownLoadProcessing = False
    End Sub

    ''' <summary>
    ''' Downloads every recorded frame and saves it as one CSV file. It checks the link with "P" (up
    ''' to three tries), reads the version, and sends "F" for calibration when the version is at
    ''' least 265, otherwise using gain 1 and offset 0. ptype 1 loggers report their frame count in
    ''' reply to "dn", while ptype 0 always has one frame. For each frame, "i&lt;n&gt;" returns a
    ''' header and "d&lt;index&gt;" returns blocks of 16 samples. The samples are converted to G and
    ''' stored, with a marker between frames, and then written out.
    ''' </summary>
    Private Sub down_load()

        If (IsNowDownLoadProcessing = False) Then
            IsNowDownLoadProcessing = True
        End If

        Dim i, j, k As Integer
        Dim frame_count As Integer
        Dim measure_count As Integer
        Dim read_offset As Integer
        Dim AccDataString() As String
        Dim logfolder As String

        Dim freename As Integer
        Dim MeaDate As DateTime

        logfolder = My.Settings.DataFolderName

        Dim DateTimeString As String
        Dim logfilename As String
        Dim measure_mode_name As String = "-----"
        Dim trig_acc_name As String = "-----"

        DateTimeString = Date.Now.ToString("yyMMdd_HHmmss")
        ' The file name carries the PC time to the second, for example ACCSTICK-yyMMdd_HHmmss.csv.
        logfilename = "ACCSTICK-" & DateTimeString & ".csv"


        If isJpn Then
            Text5.Text = Me.ProductName & "内の測定データをダウンロードしています"
        Else
            Text5.Text = "Downloading in progress"
        End If

        Text5.Refresh()

        For i = 0 To 2

            Debug.Print(i)

            If send_sensor_command("P") = False Then
                Exit Sub
            End If

            System.Threading.Thread.Sleep(50)

            If receive_sensor_response() = False Then

                If i = 2 Then

                    If isJpn Then
                        Text5.Text = "AccStickとの通信に失敗しました"
                        MsgBox("AccStickとの通信に失敗しました")
                    Else
                        Text5.Text = "fail to communicate to AccStick"
                        MsgBox("fail to communicate to AccStick")
                    End If

                    Exit Sub
                End If

            Else
                Exit For
            End If

        Next i

        ' Disabled only after the link check; every later early exit that re-enables it does so
        ' itself.
        BTN_DownLoad.Enabled = False

        Debug.Print(sensor_res)

        If get_product_version() = False Then
            Exit Sub
        End If

        ' Row 0 holds the per-axis gain and offset used for ranges below 100 G, and row 1 those
        ' used for 100 G and above.
        Dim gain(1, 2) As Double
        Dim offset(1, 2) As Double

        If product_version_number >= 265 Then

            If send_sensor_command("F") = False Then
                Exit Sub
            End If

            If receive_sensor_response() = False Then

                If isJpn Then
                    MsgBox("レスポンス受信に失敗しました")
                Else
                    MsgBox("fail to receive response")
                End If

                BTN_DownLoad.Enabled = True
                Exit Sub
            End If

            ' The "F" reply is read as twelve fields: three gains and three offsets for the low
            ' ranges, then the same for the high ranges.
            Dim res() As String = Split(sensor_res, ",")

            For i = 0 To 2
                gain(0, i) = Val(res(i))
                Debug.Print("gain  : " & gain(0, i))
            Next

            For i = 0 To 2
                offset(0, i) = Val(res(i + 3))
                Debug.Print("offset : " & offset(0, i))
            Next

            For i = 0 To 2
                gain(1, i) = Val(res(i + 6))
                Debug.Print("gain  : " & gain(1, i))
            Next

            For i = 0 To 2
                offset(1, i) = Val(res(i + 9))
                Debug.Print("offset : " & offset(1, i))
            Next
        Else

            For i = 0 To 2
                gain(0, i) = 1
                Debug.Print("gain  : " & gain(0, i))
            Next

            For i = 0 To 2
                offset(0, i) = 0
                Debug.Print("offset : " & offset(0, i))
            Next

            For i = 0 To 2
                gain(1, i) = 1
                Debug.Print("gain  : " & gain(1, i))
            Next

            For i = 0 To 2
                offset(1, i) = 0
                Debug.Print("offset : " & offset(1, i))
            Next

        End If


        If ptype = 1 Then

            ' The frame-count reply is allowed 5 s; every path afterwards sets the timeout to 500
            ' ms, not to the 200 ms used when the port opens.
            Com1.ReadTimeout = 5000

            If send_sensor_command("dn") = False Then
                Com1.ReadTimeout = 500
                Exit Sub
            End If

            If receive_sensor_response() = False Then

                If isJpn Then
                    MsgBox("レスポンス受信に失敗しました")
                Else
                    MsgBox("fail to receive response")
                End If

                BTN_DownLoad.Enabled = True
                Com1.ReadTimeout = 500
                Exit Sub
            End If

            Com1.ReadTimeout = 500

            Debug.Print(sensor_res)

            frame_count = Val(sensor_res)

            ' A count of 0 means nothing is recorded, so no file is written.
            If frame_count = 0 Then
                BTN_DownLoad.Enabled = True
                If isJpn Then
                    MsgBox("ダウンロードするデータはありません")
                Else
                    MsgBox("No data")
                End If

                Exit Sub
            End If


            System.Threading.Thread.Sleep(5)

        Else
            frame_count = 1
        End If

        Text_Frames.Text = frame_count
        Text_Frames.Refresh()

        ' The buffer is overwritten from index 0, which also replaces any monitor data in the
        ' graph.
        RCount = 0
        DCount = 0


        For i = 0 To frame_count - 1

            If send_sensor_command("i" & i) = False Then
                Exit Sub
            End If

            If receive_sensor_response() = False Then
                If isJpn Then
                    MsgBox("レスポンス受信に失敗しました")
                Else
                    MsgBox("fail to receive response")
                End If

                BTN_DownLoad.Enabled = True
                Exit Sub
            End If

            sensor_res = sensor_res.Replace(vbCr, "").Replace(vbLf, "")
            Debug.Print(sensor_res)

            ' Header fields: start time, rate code, sample count and range; ptype 1 headers add
            ' mode, trigger level and read offset.
            AccDataString = Split(sensor_res, ",")

            'テキストボックスにセット
            Text_LogStartTime.Text = AccDataString(0)
            Text_LogStartTime.Refresh()
            ' The header gives a two-digit year ("yy/MM/dd HH:mm:ss"), so "20" is prefixed to
            ' match the four-digit pattern.
            AccStDT(i) = DateTime.ParseExact("20" & Text_LogStartTime.Text, "yyyy/MM/dd HH:mm:ss", Nothing)
            Debug.Print("start dt " & AccStDT(i))

            ' Turns the rate code back into ms: a code of 25 or more gives 1000/code (800 gives
            ' 1.25), -2, -5 and -10 give 2000, 5000 and 10000, and other codes use 1000/code (6
            ' gives about 166.7).
            If Val(AccDataString(1)) >= 25 Then
                Text_LogMeasureInterval.Text = 1000 / Int(AccDataString(1))
            ElseIf Val(AccDataString(1)) < 0 Then
                If Val(AccDataString(1)) = -2 Then
                    Text_LogMeasureInterval.Text = 2000
                ElseIf Val(AccDataString(1)) = -5 Then
                    Text_LogMeasureInterval.Text = 5000
                ElseIf Val(AccDataString(1)) = -10 Then
                    Text_LogMeasureInterval.Text = 10000
                End If
            Else
                Text_LogMeasureInterval.Text = 1000 / AccDataString(1)
            End If
            Text_LogMeasureInterval.Refresh()

            Text_LogMeasureCount.Text = AccDataString(2)
            Text_LogMeasureCount.Refresh()

            Text_LogMeasureAcc.Text = AccDataString(3)
            Text_LogMeasureAcc.Refresh()

            ' Shorter headers leave mode and trigger as "-----", and read_offset keeps its
            ' previous value (0 for the first frame).
            If AccDataString.Length > 4 Then
                If isJpn Then
                    measure_mode_name = mea_mode_jp_names(Val(AccDataString(4)))
                Else
                    measure_mode_name = mea_mode_names(Val(AccDataString(4)))
                End If

                trig_acc_name = AccDataString(5)
                read_offset = Val(AccDataString(6))
            End If
            Debug.Print(read_offset)

            measure_count = Val(AccDataString(2))

            Debug.Print("mcount = " & measure_count)


            Dim currentReadCount As Integer
            Dim RF As Single

            ' Same scaling rule as the monitor, taken from this frame's own range.
            If Val(AccDataString(3)) = 16 Then
                RF = 0.00073#
            Else
                RF = Val(AccDataString(3)) / 32768
            End If


            Debug.Print("start dt #100 " & AccStDT(frame_count))

            ' Reads the frame in blocks of 16 samples: a count of 100 gives blocks 0 to Int(99/16)
            ' = 6, seven requests, each starting at j*16 + read_offset.
            For j = 0 To (Int((measure_count - 1) / 16))

                currentReadCount = (j * 16) + read_offset
                'データの取得　4バイト(Dコマンド）データの場合、常に4バイトのセットで送信してくる

                send_sensor_command("d" & currentReadCount)


                ' 部分ダウンロードのためタイムアウト
                System.Threading.Thread.Sleep(5)


                If receive_sensor_response() = False Then
                    If isJpn Then
                        MsgBox("レスポンス受信に失敗しました")
                    Else
                        MsgBox("fail to receive response")
                    End If

                    BTN_DownLoad.Enabled = True
                    Exit Sub
                End If

                sensor_res = sensor_res.Replace(vbCr, "").Replace(vbLf, "")
                Debug.Print(sensor_res)
                ' Each block reply holds 16 groups of four hex fields; the first three are X, Y
                ' and Z as signed 16-bit values ("FFFF" is -1), and the fourth is not read here.
                Dim AccDatas() As String = Split(sensor_res, ",")

                For k = 0 To 15

                    ' The result is raw * scale * gain + offset; on the 2 G range, "4000" (16384)
                    ' gives 1.0 G before calibration.
                    If Val(AccDataString(3)) < 100 Then
                        AccDataBase(0, DCount) = (Convert.ToInt16(AccDatas(k * 4), 16) * RF * gain(0, 0)) + offset(0, 0)
                        AccDataBase(1, DCount) = (Convert.ToInt16(AccDatas(k * 4 + 1), 16) * RF * gain(0, 1)) + offset(0, 1)
                        AccDataBase(2, DCount) = (Convert.ToInt16(AccDatas(k * 4 + 2), 16) * RF * gain(0, 2)) + offset(0, 2)
                    Else

                        AccDataBase(0, DCount) = (Convert.ToInt16(AccDatas(k * 4), 16) * RF * gain(1, 0)) + offset(1, 0)
                        AccDataBase(1, DCount) = (Convert.ToInt16(AccDatas(k * 4 + 1), 16) * RF * gain(1, 1)) + offset(1, 1)
                        AccDataBase(2, DCount) = (Convert.ToInt16(AccDatas(k * 4 + 2), 16) * RF * gain(1, 2)) + offset(1, 2)
                    End If

                    RCount = RCount + 1
                    DCount = DCount + 1


                    ' A single-frame download ends when RCount reaches the sample count; with
                    ' several frames, the frame ends at the in-frame index j*16+k of its last
                    ' sample.
                    If frame_count = 1 And RCount = measure_count Then
                        Debug.Print("#100")
                        Text7.Text = RCount
                        Exit For
                    ElseIf ((j * 16) + k) >= measure_count - 1 Then
                        Debug.Print("#200 " & j & " " & k)
                        Text7.Text = RCount
                        Exit For
                    End If
                    Text7.Text = RCount

                Next k

                Text7.Refresh()

                ' The same kind of test leaves the block loop, using the k value left by
                ' Exit For or by the end of the loop.
                If frame_count = 1 And RCount = measure_count Then
                    Exit For

                ElseIf ((j * 16) + k) >= measure_count Then
                    Exit For
                End If
            Next j

            ' Every frame except the last is followed by a 9999.9 marker, which takes a DCount
            ' slot but does not add to RCount.
            If frame_count > 1 And i < frame_count - 1 Then
                AccDataBase(0, DCount) = 9999.9
                AccDataBase(1, DCount) = 9999.9
                AccDataBase(2, DCount) = 9999.9
                DCount = DCount + 1
            End If

            Display()
        Next i

        ' From here on, errors do not stop the method; Err.Number is checked once, right after the
        ' file is opened.
        On Error Resume Next

        Debug.Print(MeaDate)

        ' An empty folder setting falls back to the user's desktop.
        If logfolder = "" Then
            logfolder = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        End If

        '新しいファイルに情報を書き込む

        freename = FreeFile()

        Err.Number = 0
        ' Opened in Append mode; because the name includes seconds, this normally creates a new
        ' file.
        FileOpen(freename, Path.Combine(logfolder, logfilename), OpenMode.Append)
        Debug.Print(logfolder & "\" & logfilename)

        If Err.Number <> 0 Then

            If isJpn Then
                MsgBox("ファイルオープンに失敗しました。[" & logfolder & "\" & logfilename & _
                   "] エラー：" & Err.Number)
            Else
                MsgBox("cannot open data file [" & logfolder & "\" & logfilename & _
                   "] Error：" & Err.Number)
            End If

            BTN_DownLoad.Enabled = True

            Exit Sub
        End If


        ' Write emits quoted, comma-separated values and PrintLine ends the row, so each header
        ' item becomes one CSV row.
        If ptype = 1 Then
            If isJpn Then
                Write(freename, "トリガモード", measure_mode_name)
            Else
                Write(freename, "Trig. Mode", measure_mode_name)
            End If

            PrintLine(freename)
        End If

        If isJpn Then
            Write(freename, "加速度(G）", Text_LogMeasureAcc.Text)
            PrintLine(freename)

            Write(freename, "サンプリング（ms）", Text_LogMeasureInterval.Text)
            PrintLine(freename)

            Write(freename, "フレーム長", Text_LogMeasureCount.Text)
            PrintLine(freename)

            ' Uses the mode field of the last frame read; the trigger row appears only for modes 2
            ' and 3 on ptype 1 loggers.
            If Val(AccDataString(4)) >= 2 Then
                If ptype = 1 Then
                    Write(freename, "トリガー加速度", trig_acc_name)
                    PrintLine(freename)
                End If
            End If

            Write(freename, "フレーム数", frame_count)

            PrintLine(freename)
            PrintLine(freename)

            Write(freename, "フレーム", "No", "測定日付時刻", "X", "Y", "Z")

        Else
            Write(freename, "Acc（G）", Text_LogMeasureAcc.Text)
            PrintLine(freename)

            Write(freename, "Sampling（ms）", Text_LogMeasureInterval.Text)
            PrintLine(freename)

            Write(freename, "Frame Length", Text_LogMeasureCount.Text)
            PrintLine(freename)

            If Val(AccDataString(4)) >= 2 Then
                If ptype = 1 Then
                    Write(freename, "Trig. Level(G)", trig_acc_name)
                    PrintLine(freename)
                End If
            End If

            Write(freename, "Flame No.", frame_count)

            PrintLine(freename)
            PrintLine(freename)

            Write(freename, "Flame", "No", "Date & Time", "X", "Y", "Z")

        End If

        PrintLine(freename)
        PrintLine(freename)

        ' count1 is the frame number and count2 the sample number inside the frame, both starting
        ' at 1.
        Dim count1, count2, elapsed_sec As Integer
        Dim copy_start_time As DateTime
        count1 = 1
        count2 = 1
        copy_start_time = AccStDT(0)

        For j = 0 To DCount - 1

            ' Whole seconds since the frame start, truncated from the sample's index in its frame
            ' times interval; at 1.25 ms, index 2000 gives 2.5 s, written as 2 s.
            elapsed_sec = Int((count2 - 1) * Val(Text_LogMeasureInterval.Text) * 0.001)

            ' A marker writes blank rows, switches to the next frame's start time and restarts the
            ' sample numbering.
            If AccDataBase(0, j) = 9999.9 Then

                PrintLine(freename)
                PrintLine(freename)
                copy_start_time = AccStDT(count1)
                Debug.Print("start dt " & AccStDT(count1))
                count1 = count1 + 1
                count2 = 1
            Else
                Write(freename, _
                      count1, _
                      count2, _
                      (copy_start_time.AddSeconds(elapsed_sec)).ToString, _
                      AccDataBase(0, j), _
                      AccDataBase(1, j), _
                      AccDataBase(2, j))

                count2 = count2 + 1
            End If

            ' Ends every row, including after a marker, so each marker produces three line ends.
            PrintLine(freename)

        Next j

        ' ファイルのクローズ
        FileClose(freename)

        BTN_DownLoad.Enabled = True

        If isJpn Then
            Text5.Text = Me.ProductName & "からの測定データを " & logfolder & "\" & logfilename & " に格納しました"
        Else
            Text5.Text = "Download completed"
        End If


    End Sub

    ''' <summary>
    ''' Chooses the language and sets the title, then fills every list from saved settings. Device
    ''' controls stay disabled until the connection check. It also builds the trace pens and the
    ''' scroll bar, and draws the empty graph.
    ''' </summary>
    Private Sub Form1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        If Application.CurrentCulture.TwoLetterISOLanguageName = "ja" Then
            isJpn = True
        Else
            isJpn = False
        End If
        Debug.Print(My.Application.Info.Version.ToString)

        If isJpn Then
            Me.Text = "QUAREVIA : " & Product_Name & " [Software Ver. - " & Product_Version & "] " & ""
        Else
            Me.Text = "QUAREVIA : " & Product_Name & " [Software Ver. - " & Product_Version & "] " & ""
        End If

        Dim i, j As Integer
        Dim baud() As String = {"9600", "19200", "38400", "57600", "115200", "230400", "460800"}
        Dim ref_com_port As String = My.Settings.PortName
        Dim ref_com_port_baud As Integer = My.Settings.BaudRate

        Dim ref_number As Integer
        Dim com_port_exist As Integer

        ref_number = 0
        com_port_exist = 0

        ' Selecting the saved port here raises SelectedIndexChanged, which opens the port during
        ' load.
        For Each port_name As String In My.Computer.Ports.SerialPortNames
            ComboBox1.Items.Add(port_name)
            If ref_com_port = port_name Then
                ComboBox1.SelectedIndex = ref_number
                com_port_exist = 1
            End If
            ref_number = ref_number + 1
        Next port_name

        If ref_number > 0 And com_port_exist = 0 Then
            ComboBox1.SelectedIndex = 0
        End If

        For i = 0 To baud.Length - 1
            ComboBox2.Items.Add(baud(i))
            ' The saved Integer is compared with a String item through VB's implicit conversion.
            If ref_com_port_baud = ComboBox2.Items(i) Then
                ComboBox2.SelectedIndex = i
            End If
        Next i

        '加速度レンジのデフォルト値設定
        Dim RENGE_ACC() As Integer = New Integer() {2, 4, 6, 8, 16, 100, 200, 400}
        ' Range items are Integers so that Button1 can remove 100, 200 and 400 by value; selecting
        ' one raises the range handler, which sets the graph limits.
        Dim ref_range_acc As Integer = My.Settings.ACC_FS
        For i = 0 To RENGE_ACC.Length - 1
            Combo_ACC_FS.Items.Add(RENGE_ACC(i))
            If ref_range_acc = RENGE_ACC(i) Then
                Combo_ACC_FS.SelectedIndex = i
            End If
        Next i
        Combo_ACC_FS.Enabled = False

        'レンジのデフォルト値設定
        Dim RENGE_LAT() As Single = New Single() {160, 80, 40, 20, 10, 2.5, 1.25, 0.625}
        Dim ref_sr As Single = Val(My.Settings.SR)
        For i = 0 To RENGE_LAT.Length - 1
            Combo_SR.Items.Add(RENGE_LAT(i))
            If ref_sr = RENGE_LAT(i) Then
                Combo_SR.SelectedIndex = i
            End If
        Next i
        Combo_SR.Enabled = False

        'レンジのデフォルト値設定
        init_combo_rec_count()
        Combo_REC_COUNT.Enabled = False

        Dim ref_acc_trig As Integer = My.Settings.ACC_TRIG

        ' Integer.Parse needs a range to be selected, which means the saved range must be one of
        ' the list entries.
        Dim rw As Integer = Integer.Parse(Combo_ACC_FS.Text)
        If rw > 16 Then
            rw = 16
        End If
        ' The trigger level is capped at the smaller of the range and 16 G.
        If ref_acc_trig > rw Then
            ref_acc_trig = rw
        End If

        For i = 1 To rw
            Combo_Acc_Trig.Items.Add(i.ToString("D"))
        Next
        Combo_Acc_Trig.Text = ref_acc_trig.ToString("D")
        Combo_Acc_Trig.Enabled = False

        BTN_SetupRTC.Enabled = False

        Command6.Enabled = False
        MeasureStart.Enabled = False
        BTN_MNT.Enabled = False

        Dim ref_mea_mode As String = My.Settings.MEA_MODE

        For i = 0 To mea_mode_names.Length - 1
            If isJpn Then
                Combo_Measure_Mode.Items.Add(mea_mode_jp_names(i))
            Else
                Combo_Measure_Mode.Items.Add(mea_mode_names(i))
            End If

            If ref_mea_mode = i Then
                Combo_Measure_Mode.SelectedIndex = i
            End If
        Next i


        ' Day, hour and minute lists are two-digit strings, preset to the current time and joined
        ' directly into start commands.
        For i = 1 To 31
            Combo12.Items.Add(i.ToString("D2"))
        Next i
        Combo12.Text = Date.Now.ToString("dd")

        For i = 0 To 24
            Combo13.Items.Add(i.ToString("D2"))
        Next i
        Combo13.Text = Date.Now.ToString("HH")

        For i = 0 To 59
            Combo14.Items.Add(i.ToString("D2"))
        Next i
        Combo14.Text = Date.Now.ToString("mm")

        'レンジのデフォルト値設定

        Dim GRAPH_WIDTH() As Integer = New Integer() {100, 200, 500, 1000, 2000, 5000, _
                                                      10000, 20000, 50000, 100000, 200000, 500000}
        For i = 0 To GRAPH_WIDTH.Length - 1
            ComboBox_GraphWidth.Items.Add(GRAPH_WIDTH(i))
        Next i
        ' FindStringExact returns -1 when the saved width is not in the list, which leaves nothing
        ' selected.
        ComboBox_GraphWidth.SelectedIndex = ComboBox_GraphWidth.FindStringExact(My.Settings.GraphWidth)

        Dim mntv() As Integer = New Integer() {50, 100, 200, 500, 1000}
        Dim ref_mnt_rate As Integer = My.Settings.MNT_RATE
        For i = 0 To mntv.Length - 1
            Combo8.Items.Add(mntv(i))
            If ref_mnt_rate = mntv(i) Then
                Combo8.SelectedIndex = i
            End If
        Next i

        If Combo_Measure_Mode.SelectedIndex >= 2 And Combo_ACC_FS.Enabled = True Then
            Combo_Acc_Trig.Enabled = True
        Else
            Combo_Acc_Trig.Enabled = False
        End If

        'ディスプレイ初期設定
        Dim j1 As Integer
        ' Only indices 0 to 6 get colours; traces X, Y and Z use red, green and blue (indices 1 to
        ' 3), and frame boundaries use yellow (index 4).
        Dim line_colors(16) As Color

        line_colors(0) = Color.FromArgb(255, 192, 203)
        line_colors(6) = Color.FromArgb(165, 42, 42)
        line_colors(1) = Color.FromArgb(255, 0, 0)
        line_colors(5) = Color.FromArgb(255, 165, 0)
        line_colors(4) = Color.FromArgb(255, 255, 0)
        line_colors(3) = Color.FromArgb(0, 0, 255)
        line_colors(2) = Color.FromArgb(0, 255, 0)

        For j1 = 0 To 6
            LinePen(j1) = New Pen(line_colors(j1), 2.0F)
        Next j1

        Check1.CheckState = CheckState.Checked
        Check2.CheckState = CheckState.Checked
        Check3.CheckState = CheckState.Checked

        Check1.ForeColor = line_colors(1)
        Check2.ForeColor = line_colors(2)
        Check3.ForeColor = line_colors(3)

        ' The limit shown is Maximum - Value, so with range 8 (Maximum 9), a value of 5 shows plus
        ' and minus 4 G; moving the bar down zooms in.
        VScrollBar1.Maximum = Val(Combo_ACC_FS.Text) + 1
        VScrollBar1.Minimum = 1
        VScrollBar1.Value = 1
        VScrollBar1.LargeChange = 2

        Display()

        If isJpn Then
            Text5.Text = "USB接続ボタンを押して通信を確認して下さい"
        Else
            Text5.Text = "Press USB Com button"
        End If


    End Sub

    ''' <summary>
    ''' Draws into a new bitmap the size of PictureBox1 and then swaps it in, showing the last
    ''' graph_width samples that end at RCount. Xa is pixels per G over TLimUp - TLimDw, and Ya is
    ''' pixels per sample. A value maps to y = (TLimUp - value) * Xa, so positive values appear
    ''' above the centre.
    ''' </summary>
    Private Sub Display()

        Dim Xa As Double, Ya As Double
        Dim DB As New Bitmap(PictureBox1.Width, PictureBox1.Height)
        Dim GS As Graphics
        Dim i, j, lmin, graph_width As Object
        Dim lmax As Integer

        GS = Graphics.FromImage(DB)

        lmax = RCount
        'グラフ表示範囲の設定
        graph_width = Val(ComboBox_GraphWidth.Text)
        ' With RCount 1500 and width 1000, samples 500 to 1499 are drawn.
        If lmax - graph_width < 0 Then
            lmin = 0
        Else
            lmin = lmax - graph_width
        End If


        '縦軸計算用(1Gあたりのピクセル数)
        Xa = PictureBox1.Height / (TLimUp - TLimDw)
        '横軸計算用(1データあたりのピクセル数)
        Ya = PictureBox1.Width / graph_width

        '##########X軸枠の描画を行う

        '加速度最大最小にグレーの横線を描く
        If TLimUp - TLimDw <= 2 Then
            ' Grid step by span: 0.25 G up to 2, 0.5 up to 4, 1 below 16, 2 below 32, 4 below 100,
            ' 20 up to 200, and otherwise 50; the 8 G range (span 16) draws lines every 2 G.
            For i = TLimDw To TLimUp Step 0.25
                GS.DrawLine(Pens.Gray, 0, CSng((i - TLimDw) * Xa), PictureBox1.Width, CSng((i - TLimDw) * Xa))
            Next
        ElseIf TLimUp - TLimDw <= 4 Then
            For i = TLimDw To TLimUp Step 0.5
                GS.DrawLine(Pens.Gray, 0, CSng((i - TLimDw) * Xa), PictureBox1.Width, CSng((i - TLimDw) * Xa))
            Next
        ElseIf TLimUp - TLimDw < 16 Then
            For i = TLimDw To TLimUp Step 1
                GS.DrawLine(Pens.Gray, 0, CSng((i - TLimDw) * Xa), PictureBox1.Width, CSng((i - TLimDw) * Xa))
            Next
        ElseIf TLimUp - TLimDw < 32 Then
            For i = TLimDw To TLimUp Step 2
                GS.DrawLine(Pens.Gray, 0, CSng((i - TLimDw) * Xa), PictureBox1.Width, CSng((i - TLimDw) * Xa))
            Next
        ElseIf TLimUp - TLimDw < 100 Then
            For i = TLimDw To TLimUp Step 4
                GS.DrawLine(Pens.Gray, 0, CSng((i - TLimDw) * Xa), PictureBox1.Width, CSng((i - TLimDw) * Xa))
            Next

        ElseIf TLimUp - TLimDw <= 200 Then
            For i = TLimDw To TLimUp Step 20
                GS.DrawLine(Pens.Gray, 0, CSng((i - TLimDw) * Xa), PictureBox1.Width, CSng((i - TLimDw) * Xa))
            Next

        Else
            For i = TLimDw To TLimUp Step 50
                GS.DrawLine(Pens.Gray, 0, CSng((i - TLimDw) * Xa), PictureBox1.Width, CSng((i - TLimDw) * Xa))
            Next

        End If

        ' An axis is skipped when its check box is cleared.
        For j = 0 To 2

            'チェックボックスにチェックされていない場合
            If j = 0 And Check1.Checked = False Then
                'チェックされていなかったらスキップ
            ElseIf j = 1 And Check2.Checked = False Then
            ElseIf j = 2 And Check3.Checked = False Then
            Else


                ' Each segment joins the previous sample to the current one, so the first sample
                ' in the window only acts as a start point.
                For i = lmin To lmax - 1

                    If i = lmin Then

                    ElseIf AccDataBase(j, i) = 9999.9 Then
                        'グラフを書く
                        GS.DrawLine(LinePen(4), _
                                    CSng((i - lmin) * Ya), _
                                    1000, _
                                    CSng((i - lmin) * Ya), 0)

                        ' A marker draws a vertical yellow line, and the index then jumps past the
                        ' next sample so that no segment is drawn from the marker value.
                        i = i + 1
                    Else
                        'グラフを書く
                        GS.DrawLine(LinePen(j + 1), _
                                    CSng((i - lmin - 1) * Ya), _
                                    CSng((TLimUp - AccDataBase(j, i - 1)) * Xa), _
                                    CSng((i - lmin) * Ya), _
                                    CSng((TLimUp - AccDataBase(j, i)) * Xa))
                    End If


                Next

            End If

        Next

        ' The Graphics object is released before the bitmap is handed to the picture box.
        GS.Dispose()
        PictureBox1.Image = DB
        PictureBox1.Refresh()


    End Sub

    ''' <summary>
    ''' The limit is derived from the scroll position, kept symmetric about zero, and the graph is
    ''' redrawn.
    ''' </summary>
    Private Sub VScrollBar1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBar1.Scroll

        Debug.Print(VScrollBar1.Value & ":" & VScrollBar1.LargeChange)

        Dim RW As Integer

        RW = VScrollBar1.Maximum - VScrollBar1.Value

        TLimUp = RW
        TLimDw = -1 * RW
        Label_ACC_UP.Text = TLimUp
        Label_ACC_DW.Text = TLimDw

        Display()

    End Sub

End Class
