' Stand-in for the AccStick logger, the device on the serial port; it is not the device's firmware.
' It reads the commands that Form1 sends (one per line, ending in CR LF) on standard input and writes
' each reply as one line on standard output; socat joins it to a pty that Form1 opens as its port.
' It keeps the state the commands set: the clock (from 2000/01/01 00:00:00 until "1" sets it; "2"
' reads it running on), the parameters ("S", "T"), and a measurement started by "w", "s" or "r"
' and stopped by "p". The recording is a run of consecutive frames of the set sample count, taken
' at the set interval from the start (at once, at the timer time, or when the trigger level is
' reached) until the stop. The sensor it samples is a simulated one: X = 0.5 sin(2 pi t),
' Y = 0.5 cos(2 pi t), Z = 1 G.
' Arguments: [ptype 1|0] [high ranges 1|0]; a ptype 0 logger gives a two-field "P" reply.
Imports System.Globalization

Module AccLogger

    Const MemorySamples As Integer = 500000
    ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    Dim ptype As Integer = 1
    Dim highRanges As Integer = 1
    Dim clockOffset As TimeSpan = New DateTime(2000, 1, 1) - DateTime.Now
    Dim rateCode As Integer = 25
    Dim sampleCount As Integer = 100
    Dim range As Integer = 2
    Dim trigger As Integer = 2
    Dim monitorRange As Integer = 2

    Dim measuring As Boolean
    Dim mode As Integer
    Dim recordBegin As DateTime
    Dim recordEnd As DateTime
    Dim recordRateCode As Integer = 25
    Dim recordCount As Integer = 100
    Dim recordRange As Integer = 2
    Dim recordMode As Integer
    Dim recordTrigger As Integer = 2

    Sub Main(ByVal args() As String)
        If args.Length > 0 Then ptype = CInt(args(0))
        If args.Length > 1 Then highRanges = CInt(args(1))
        Console.Out.NewLine = vbCrLf
        Dim line As String = Console.In.ReadLine()
        While line IsNot Nothing
            Dim reply As String = Answer(line.Trim())
            If reply IsNot Nothing Then
                Console.Out.WriteLine(reply)
                Console.Out.Flush()
            End If
            line = Console.In.ReadLine()
        End While
    End Sub

    Function Clock() As DateTime
        Return DateTime.Now + clockOffset
    End Function

    ''' <summary>Returns the reply line for one command, or Nothing for a command with no reply.</summary>
    Function Answer(ByVal cmd As String) As String
        If cmd = "" Then Return Nothing
        Dim arg As String = cmd.Substring(1)
        Select Case True
            Case cmd = "P"
                If ptype = 0 Then Return If(measuring, 1, 0) & "," & highRanges
                Return If(measuring, 1, 0) & "," & highRanges & "," & FrameCount()
            Case cmd = "v"
                Return "AccStick Ver :ACCSTICK-" & If(ptype = 1, "1.10", "1.4")
            Case cmd = "F"
                Return "1.0,1.0,1.0,0,0,0,1.0,1.0,1.0,0,0,0"
            Case cmd = "2"
                Return Clock().ToString("yy/MM/dd HH:mm:ss", Inv)
            Case cmd.StartsWith("1")
                clockOffset = DateTime.ParseExact(arg, "yyMMddHHmmss", Inv) - DateTime.Now
                Return Nothing
            Case cmd.StartsWith("S")
                Dim p() As String = arg.Split(","c)
                rateCode = CInt(p(0))
                sampleCount = CInt(p(1))
                range = CInt(p(2))
                Return "OK"
            Case cmd.StartsWith("T")
                trigger = CInt(arg)
                Return "OK"
            Case cmd.StartsWith("w")
                Start(CInt(arg.Substring(0, 1)), arg.Substring(1))
                Return Nothing
            Case cmd = "s"
                Start(0, "")
                Return Nothing
            Case cmd.StartsWith("r")
                Dim ms As Double = Val(arg.Substring(6))
                rateCode = If(ms > 1000, -CInt(ms / 1000), CInt(1000 / ms))
                Start(1, arg.Substring(0, 6))
                Return Nothing
            Case cmd = "p"
                If measuring Then recordEnd = Clock()
                measuring = False
                Return Nothing
            Case cmd.StartsWith("RS")
                monitorRange = CInt(arg.Substring(1))
                Return "OK"
            Case cmd = "R"
                Dim t As Double = (Clock() - DateTime.Today).TotalSeconds
                Return Raw(0, t, monitorRange) & "," & Raw(1, t, monitorRange) & "," & Raw(2, t, monitorRange)
            Case cmd = "RP"
                Return Nothing
            Case cmd = "dn"
                Return FrameCount().ToString()
            Case cmd.StartsWith("i")
                Return Header(CInt(arg))
            Case cmd.StartsWith("d")
                Return Block(CInt(arg))
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Starts a recording with the current parameters: modes 1 and 3 wait for the day, hour and
    ''' minute given as ddHHmm of this month, and modes 2 and 3 start only if the simulated
    ''' acceleration reaches the trigger level.
    ''' </summary>
    Sub Start(ByVal startMode As Integer, ByVal ddHHmm As String)
        Dim now As DateTime = Clock()
        measuring = True
        recordMode = startMode
        recordRateCode = rateCode
        recordCount = sampleCount
        recordRange = range
        recordTrigger = trigger
        recordBegin = now
        If (startMode = 1 Or startMode = 3) And ddHHmm.Length >= 6 Then
            recordBegin = New DateTime(now.Year, now.Month, 1).AddDays(CInt(ddHHmm.Substring(0, 2)) - 1) _
                .AddHours(CInt(ddHHmm.Substring(2, 2))).AddMinutes(CInt(ddHHmm.Substring(4, 2)))
        End If
        If startMode >= 2 And Math.Sqrt(0.5 ^ 2 + 1) < recordTrigger Then recordBegin = DateTime.MaxValue
    End Sub

    Function IntervalMs(ByVal code As Integer) As Double
        Return If(code < 0, -code * 1000.0, 1000.0 / code)
    End Function

    ''' <summary>Samples recorded from the start up to the stop, or up to now while measuring.</summary>
    Function RecordedSamples() As Integer
        Dim last As DateTime = If(measuring, Clock(), recordEnd)
        If recordBegin = DateTime.MinValue Or last <= recordBegin Then Return 0
        Return CInt(Math.Min(MemorySamples, Math.Floor((last - recordBegin).TotalMilliseconds / IntervalMs(recordRateCode))))
    End Function

    Function FrameCount() As Integer
        Return CInt(Math.Ceiling(RecordedSamples() / recordCount))
    End Function

    ''' <summary>
    ''' Frame header: start time, rate code, samples in the frame and range; ptype 1 adds the mode,
    ''' the trigger level and the memory index of the frame's first sample.
    ''' </summary>
    Function Header(ByVal frame As Integer) As String
        Dim offset As Integer = frame * recordCount
        Dim samples As Integer = Math.Max(0, Math.Min(recordCount, RecordedSamples() - offset))
        Dim start As DateTime = If(samples > 0, recordBegin.AddMilliseconds(offset * IntervalMs(recordRateCode)), Clock())
        Dim text As String = start.ToString("yy/MM/dd HH:mm:ss", Inv) & "," & recordRateCode & "," & samples & "," & recordRange
        If ptype = 0 Then Return text
        Return text & "," & recordMode & "," & recordTrigger & "," & offset
    End Function

    ''' <summary>Sixteen samples from memory index first on: X, Y, Z and a zero word, as 16-bit hex.</summary>
    Function Block(ByVal first As Integer) As String
        Dim fields As New List(Of String)
        Dim recorded As Integer = RecordedSamples()
        For index As Integer = first To first + 15
            Dim t As Double = index * IntervalMs(recordRateCode) / 1000
            For axis As Integer = 0 To 2
                Dim value As Short = If(index < recorded, Raw(axis, t, recordRange), 0S)
                fields.Add(value.ToString("X4"))
            Next
            fields.Add("0000")
        Next
        Return String.Join(",", fields)
    End Function

    ''' <summary>The simulated sensor at t seconds, as counts of the given range.</summary>
    Function Raw(ByVal axis As Integer, ByVal t As Double, ByVal fullScale As Integer) As Short
        Dim g As Double = Choose(axis + 1, 0.5 * Math.Sin(2 * Math.PI * t), 0.5 * Math.Cos(2 * Math.PI * t), 1.0)
        Dim perCount As Double = If(fullScale = 16, 0.00073, fullScale / 32768)
        Return CShort(Math.Max(-32768, Math.Min(32767, Math.Round(g / perCount))))
    End Function
End Module
