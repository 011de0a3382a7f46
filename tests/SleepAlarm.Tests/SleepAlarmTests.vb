Imports System.Drawing
Imports System.IO
Imports System.IO.Ports
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Runs the camera sleep alarm's real Form1 on its own UI thread. Its camera is the folder "frames"
''' (the FrameFolder setting); face.jpg, cut from the public-domain astronaut photo that Debian's
''' python3-skimage ships, has two eyes the cascade finds. The device is the far end of a socat pair.
''' </summary>
Public Class SleepAlarmTests
    Implements IDisposable

    ''' <summary>
    ''' socat links both names to the two ends of a pseudo-terminal pair. The form is connected to
    ''' Near, and the test plays the device through Far, so bytes written at one end are read at the
    ''' other.
    ''' </summary>
    Const Near As String = "/dev/ttyUSB87"
    Const Far As String = "/tmp/sleepalarm-device"
    Private ReadOnly Socat As Process
    Private ReadOnly Device As New SerialPort(Far)
    Private ReadOnly Frames As String
    Private Form As Form
    Private ReadOnly Ui As Thread

    Public Sub New()
        ' face.jpg, frame.tmp and the frames folder are relative paths, so they resolve against
        ' the test's output folder.
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        Frames = Path.Combine(Environment.CurrentDirectory, "frames")
        Directory.CreateDirectory(Frames)
        ' The folder holds an open-eyed frame before the form is created and starts reading from
        ' it.
        ShowFrame(eyesOpen:=True)
        File.Delete(Near) ' links a socat killed elsewhere left behind
        File.Delete(Far)
        ' raw,echo=0 keeps the pseudo-terminals from changing or echoing bytes, so what the form
        ' writes arrives at Device as sent.
        Socat = Process.Start(New ProcessStartInfo("socat", $"pty,raw,echo=0,link={Near} pty,raw,echo=0,link={Far}") With {.UseShellExecute = False})
        ' Waits up to 5 s for socat to create both links before Far is opened.
        Assert.True(WaitFor(Function() File.Exists(Near) AndAlso File.Exists(Far), 5))
        Device.ReadTimeout = 200
        Device.Open()
        Dim shown As New ManualResetEventSlim()
        Dim failed As Exception = Nothing
        ' The form runs on its own STA thread with its own message loop, so the test thread can
        ' block in waits while the form keeps working. Every access to the form goes through OnUi.
        Ui = New Thread(Sub()
                            Try
                                Form = New MyProject.Form1()
                                AddHandler Form.Shown, Sub() shown.Set()
                                Application.Run(Form)
                            Catch ex As Exception
                                failed = ex
                            End Try
                        End Sub)
        Ui.SetApartmentState(ApartmentState.STA)
        Ui.Start()
        ' Allows up to 30 s for Shown. If building or running the form threw, the assertion
        ' message carries that exception.
        Assert.True(shown.Wait(30000), failed?.ToString())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Capture is switched off and the form closed on the UI thread. The thread then gets up to
        ' 10 s to leave Application.Run before the port, socat and its links are removed.
        OnUi(Sub()
                 Control("chkCapture").Checked = False
                 Form.Close()
             End Sub)
        Ui.Join(10000)
        Device.Close()
        Socat.Kill()
        Socat.WaitForExit()
        File.Delete(Near)
        File.Delete(Far)
    End Sub

    ''' <summary>Puts one frame in the camera's folder: the face, or the face with its eyes covered.</summary>
    Private Sub ShowFrame(eyesOpen As Boolean)
        ' The covering rectangle spans (230,160) to (410,250) in a skin-like colour.
        Using face As New Bitmap("face.jpg")
            If Not eyesOpen Then
                Using g = Graphics.FromImage(face), skin As New SolidBrush(Color.FromArgb(200, 150, 130))
                    g.FillRectangle(skin, 230, 160, 180, 90)
                End Using
            End If
            ' The frame is saved outside the folder and moved in only after the old frames are
            ' deleted, so the folder never holds a partly written PNG and ends with the single
            ' frame.png.
            face.Save("frame.tmp", Imaging.ImageFormat.Png)
        End Using
        For Each old In Directory.GetFiles(Frames)
            File.Delete(old)
        Next
        File.Move("frame.tmp", Path.Combine(Frames, "frame.png"))
    End Sub

    Private Function Control(name As String) As Object
        ' Find searches child controls recursively and takes the first match. A missing name
        ' throws an IndexOutOfRangeException.
        Return Form.Controls.Find(name, True)(0)
    End Function

    Private Function Status(name As String) As String
        ' Status items are ToolStrip items, not controls, so they are looked up by name in
        ' ToolStrip1.Items.
        Return OnUi(Function() CType(Control("ToolStrip1"), ToolStrip).Items(name).Text)
    End Function

    Private Function OnUi(Of T)(f As Func(Of T)) As T
        ' Invoke runs f on the UI thread and blocks until it returns, so its result can be read
        ' safely here.
        Return CType(Form.Invoke(f), T)
    End Function

    Private Sub OnUi(a As Action)
        Form.Invoke(a)
    End Sub

    ''' <summary>
    ''' Polls every 100 ms and returns False once the time limit has passed without done() being
    ''' True.
    ''' </summary>
    Private Shared Function WaitFor(done As Func(Of Boolean), seconds As Integer) As Boolean
        Dim until = DateTime.UtcNow.AddSeconds(seconds)
        Do Until done()
            If DateTime.UtcNow > until Then Return False
            Thread.Sleep(100)
        Loop
        Return True
    End Function

    ''' <summary>What the device has been sent since the last call.</summary>
    Private Function DeviceHeard() As String
        ' ReadExisting consumes what it reads, so each call returns only the bytes that arrived
        ' since the previous call.
        Return If(Device.BytesToRead = 0, "", Device.ReadExisting())
    End Function

    ''' <summary>Refresh, pick the pair's near end, Connect; then set the wait time and arm the alarm.</summary>
    Private Sub ConnectAndArm(waitTime As Integer)
        OnUi(Sub()
                 ' Refresh fills cboPorts first, so Near can be selected; Connect then opens it.
                 CType(Control("btnRefreshPorts"), Button).PerformClick()
                 CType(Control("cboPorts"), ComboBox).SelectedItem = Near
                 CType(Control("btnConnectSerial"), Button).PerformClick()
                 Dim bar As TrackBar = Control("TrackWaitTime")
                 bar.Value = waitTime
                 ' Setting Value alone does not raise Scroll, so OnScroll is called through
                 ' reflection to run the form's handler just as a user drag would.
                 GetType(TrackBar).GetMethod("OnScroll", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(bar, {EventArgs.Empty})
                 Control("chkAlarm").Checked = True
                 Control("chkCapture").Checked = True
             End Sub)
    End Sub

    <Fact>
    Public Sub EyesFoundSendNoAlarmAndShowTheirCrops()
        ConnectAndArm(waitTime:=2)
        ' With a 2 s wait time, 4 s of open-eyed frames have to pass without any alarm.
        Thread.Sleep(4000)
        Assert.Equal("No Sleep Detected", Status("statusWhat"))
        Assert.DoesNotContain("alarm", DeviceHeard())
        Dim crops = OnUi(Function() CType(Control("PicsContainer"), Panel).Controls.Cast(Of Control)().Count(Function(c) "eye".Equals(c.Tag)))
        ' Crops tagged "eye" in PicsContainer are counted; any count from one to four passes.
        Assert.InRange(crops, 1, 4)
    End Sub

    <Fact>
    Public Sub EyesMissingForWaitTimeSendAlarm()
        ' The eyes are covered before arming, so no eyes are found from the start. With a 2 s
        ' wait, "alarm" must arrive within 10 s.
        ShowFrame(eyesOpen:=False)
        ConnectAndArm(waitTime:=2)
        Dim heard = ""
        Assert.True(WaitFor(Function()
                                heard &= DeviceHeard()
                                Return heard.Contains("alarm" & vbLf)
                            End Function, 10), heard)
        Assert.Equal("Sleeped!!!", Status("statusWhat"))
    End Sub

    <Fact>
    Public Sub ConnectShowsDeviceReadingsAndSendsLightThenDisconnects()
        ConnectAndArm(waitTime:=5)
        Assert.True(WaitFor(Function() Status("statusConnect") = "Connected", 5))
        ' The reading's first number, 77, must appear in lblLightIntensity, and the raw line in
        ' the debug view.
        Device.Write("D<77,1,0>" & vbCrLf)
        Assert.True(WaitFor(Function() OnUi(Function() CType(Control("lblLightIntensity"), Label).Text) = "77", 5))
        Assert.Contains("D<77,1,0>", OnUi(Function() CType(Control("txtSerialData"), TextBox).Text))
        ' Drains what the device has heard so far, so the next check sees only what the slider
        ' change sends.
        DeviceHeard()
        ' Unlike TrackWaitTime, only Value is set here, and that alone must send "setlight 200".
        OnUi(Sub() CType(Control("trackLightOutput"), TrackBar).Value = 200)
        Dim heard = ""
        Assert.True(WaitFor(Function()
                                heard &= DeviceHeard()
                                Return heard.Contains("setlight 200" & vbLf)
                            End Function, 5), heard)
        ' A click while the port is open closes it.
        OnUi(Sub() CType(Control("btnConnectSerial"), Button).PerformClick())
        Assert.True(WaitFor(Function() Status("statusConnect") = "Disconnected", 5))
        Assert.Equal("Connect", OnUi(Function() CType(Control("btnConnectSerial"), Button).Text))
        ' Refresh empties the list and picks the port kept in My.Settings.COMPort again.
        OnUi(Sub() CType(Control("btnRefreshPorts"), Button).PerformClick())
        Assert.Equal(Near, OnUi(Function() CType(Control("cboPorts"), ComboBox).Text))
    End Sub

End Class
