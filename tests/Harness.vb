' Helpers of the AccStick tests: the logger stand-in from stubs/ joined by socat to the ptys that
' Form1 lists, a new Form1 for each test, and the closing of the dialogs that the form opens.
<SetUpFixture>
Public Class Loggers

    Public Const Logger As String = "/dev/ttyUSB0"
    ''' <summary>A ptype 0 logger without the 100, 200 and 400 G ranges.</summary>
    Public Const OldLogger As String = "/dev/ttyUSB1"
    ''' <summary>A pty on which nothing answers.</summary>
    Public Const SilentPort As String = "/dev/ttyUSB2"

    Private Shared ReadOnly Joins As New List(Of Process)

    <OneTimeSetUp>
    Public Sub JoinLoggers()
        Dim standIn As String = IO.Path.Combine(TestContext.CurrentContext.TestDirectory, "AccLogger.exe")
        Join(Logger, "EXEC:""mono " & standIn & " 1 1""")
        Join(OldLogger, "EXEC:""mono " & standIn & " 0 0""")
        Join(SilentPort, "SYSTEM:""cat >/dev/null""")
    End Sub

    Private Shared Sub Join(ByVal port As String, ByVal peer As String)
        Joins.Add(Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=" & port & " " & peer) With {.UseShellExecute = False}))
        Do Until IO.File.Exists(port)
            Threading.Thread.Sleep(50)
        Loop
    End Sub

    <OneTimeTearDown>
    Public Sub EndLoggers()
        For Each join As Process In Joins
            join.Kill()
        Next
    End Sub
End Class

<Apartment(Threading.ApartmentState.STA)>
Public MustInherit Class FormTest

    Friend Form As AccStick.Form1
    ''' <summary>The text of every message box the form showed, in order.</summary>
    Protected Messages As List(Of String)
    ''' <summary>What to do with a modal dialog that is not a message box.</summary>
    Protected DialogAction As Action(Of Form)
    Private WithEvents Closer As Timer

    Protected Overridable ReadOnly Property SavedPort As String
        Get
            Return Loggers.Logger
        End Get
    End Property

    Friend Shared ReadOnly Property Settings As AccStick.MySettings
        Get
            Return AccStick.MySettings.Default
        End Get
    End Property

    <SetUp>
    Public Sub OpenForm()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Settings.PortName = SavedPort
        Settings.ACC_FS = 2
        Settings.Save()
        Messages = New List(Of String)
        DialogAction = Nothing
        Closer = New Timer With {.Interval = 50}
        Closer.Start()
        Form = New AccStick.Form1()
        Form.Show()
        Pump(100)
    End Sub

    <TearDown>
    Public Sub CloseForm()
        Close(Form)
        Form.Dispose()
        Closer.Dispose()
    End Sub

    ''' <summary>Stops the monitor, closes the form's serial port and then the form.</summary>
    Friend Shared Sub Close(ByVal form As AccStick.Form1)
        form.Timer2.Enabled = False
        Dim port As IO.Ports.SerialPort = Field(form, "Com1")
        If port IsNot Nothing Then port.Close()
        form.Close()
    End Sub

    ''' <summary>A private field of the form, such as the ptype or version that the connection check read.</summary>
    Friend Shared Function Field(ByVal form As AccStick.Form1, ByVal name As String) As Object
        Return GetType(AccStick.Form1).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form)
    End Function

    Private Sub Closer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Closer.Tick
        For Each dialog As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToArray()
            Dim text As Reflection.FieldInfo = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If text IsNot Nothing Then
                Messages.Add(text.GetValue(dialog))
                dialog.Close()
            ElseIf DialogAction IsNot Nothing Then
                Closer.Stop()
                DialogAction(dialog)
                Closer.Start()
            End If
        Next
    End Sub

    ''' <summary>Lets the form handle its events for the given time.</summary>
    Protected Shared Sub Pump(ByVal milliseconds As Integer)
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Do While watch.ElapsedMilliseconds < milliseconds
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Friend Shared Sub Choose(ByVal combo As ComboBox, ByVal item As String)
        combo.SelectedIndex = combo.FindStringExact(item)
    End Sub

    ''' <summary>Checks the connection, chooses the recording parameters and sends them.</summary>
    Protected Sub Setup(ByVal range As String, ByVal interval As String, ByVal count As String, Optional ByVal mode As Integer = 0, Optional ByVal trigger As String = "1")
        Form.Button1.PerformClick()
        Choose(Form.Combo_ACC_FS, range)
        Choose(Form.Combo_SR, interval)
        Choose(Form.Combo_REC_COUNT, count)
        Form.Combo_Measure_Mode.SelectedIndex = mode
        Choose(Form.Combo_Acc_Trig, trigger)
        Form.Command6.PerformClick()
    End Sub

    Protected Sub Record(ByVal milliseconds As Integer)
        Form.MeasureStart.PerformClick()
        Pump(milliseconds)
        Form.MeasureStop.PerformClick()
    End Sub

    ''' <summary>Downloads into a new folder and returns the lines of the files written there.</summary>
    Protected Function Download() As String()
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(folder)
        Settings.DataFolderName = folder
        Form.BTN_DownLoad.PerformClick()
        Dim files() As String = IO.Directory.GetFiles(folder)
        If files.Length = 0 Then Return Nothing
        Assert.That(IO.Path.GetFileName(files(0)), Does.Match("^ACCSTICK-\d{6}_\d{6}\.csv$"))
        Return IO.File.ReadAllLines(files.Single())
    End Function

    ''' <summary>The sample rows of a downloaded CSV file, split into fields without quotes.</summary>
    Protected Shared Function Samples(ByVal lines() As String) As String()()
        Return lines.Where(Function(l) l Like "#*,#*,""*""*").Select(Function(l) l.Replace("""", "").Split(","c)).ToArray()
    End Function
End Class
