' Watches a webcam for open eyes and sends an alarm over a serial port when they stay unseen for
' too long. Each idle pass of the UI loop grabs a frame, runs a Haar eye cascade on a grayscale
' copy and adds to DetectionCount and TotalCount. On each timCounter tick those counts become a
' percentage, which either advances or clears SleepWaitCount. Once SleepWaitCount reaches
' WaitTime, "alarm" is sent. Track bars tune the detector and the timing, and other handlers send
' light commands, track the port state and list the ports.
Imports System.Threading
Imports Emgu.CV
Imports Emgu.CV.UI
Imports Emgu.CV.CvEnum
Imports Emgu.CV.Structure
Imports System.IO.Ports

Namespace MyProject
Public Class Form1

    ''' <summary>
    ''' Turned on and off by the check boxes. CheckState converts to True for both Checked and
    ''' Indeterminate.
    ''' </summary>
    Dim Capturing As Boolean = False
    Dim SendOffAlarm As Boolean = False
    Dim Detection As Boolean = True
    Dim DetectedSomething As Boolean
    ''' <summary>
    ''' Passed to DetectMultiScale as the scale factor. The Sens track bar sets it to its value
    ''' divided by 10.
    ''' </summary>
    Dim Sensitivity As Single = 4.0
    Dim Neighbors As Integer = 3
    ''' <summary>
    ''' A percentage that timCounter_Tick compares against the share of frames in which an eye was
    ''' found.
    ''' </summary>
    Dim Threshold As Integer = 50
    Dim WaitTime As Integer = 5
    ''' <summary>
    ''' Frames with at least one eye, and all frames examined. Both are reset on every timCounter
    ''' tick.
    ''' </summary>
    Dim DetectionCount As Integer = 0
    Dim TotalCount As Integer = 0
    ''' <summary>
    ''' Consecutive timCounter ticks judged as sleep. It is also the value shown in the progress
    ''' bar.
    ''' </summary>
    Dim SleepWaitCount As Integer = 0
    Dim SleepDetected As Boolean = False
    Dim SleepAlarm As Boolean = False
    Dim LightValue As Integer = 0
    Dim LightAuto As Boolean = False
    Dim Connected As Boolean = False
    Dim LineWidth As Integer = 1
    Dim MyCapture As Capture
    Dim CameraFrame As Mat
    Dim ProcessedFrame As New Mat
    Dim t As Thread

    Private MeClosing As Boolean = False
    ''' <summary>
    ''' Stops and disposes the capture before the form closes. The ?. calls skip any part that was
    ''' never created.
    ''' </summary>
    Private Sub Form1_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        MeClosing = True

        sPort.Close()

        MyCapture?.Stop()
        MyCapture?.Dispose()

        t?.Abort()


    End Sub
    ''' <summary>
    ''' Capture with no arguments opens the default camera. The tooltips show the starting field
    ''' values, and the progress bar maximum is matched to WaitTime so the bar is full when the
    ''' alarm fires.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        CheckForIllegalCrossThreadCalls = False
        MyCapture = New Capture ' Change to camera number (0 primary, 1 secondary..etc)
        AddHandler Application.Idle, New EventHandler(AddressOf AppIdle)

        MyToolTip.SetToolTip(TrackSens, Sensitivity)
        MyToolTip.SetToolTip(TrackNeighbors, Neighbors)
        MyToolTip.SetToolTip(TrackDetectionsPerSecond, Threshold)
        MyToolTip.SetToolTip(TrackWaitTime, WaitTime)

        t = New Thread(AddressOf BackgroundProcessSerial)
        t.SetApartmentState(ApartmentState.Unknown)
        t.Priority = ThreadPriority.Highest
        t.Start()

        sPort.Encoding = System.Text.Encoding.Default
        sPort.ReadBufferSize = 1024

        ' Filling the combo restores the saved port name, and the TextChanged handler then copies
        ' it into sPort.PortName.
        EnumPorts()

        ToolStripProgressBar1.Maximum = WaitTime
    End Sub
    ''' <summary>
    ''' Runs each time the message loop goes idle, so the frame rate follows UI load rather than a
    ''' timer.
    ''' </summary>
    Public Sub AppIdle(ByVal sender As Object, ByVal e As EventArgs)
        If Capturing Then
            CameraFrame = MyCapture.QuerySmallFrame
            imgCamera.Image = CameraFrame
            ' Called on every frame to keep the container and group widths in line with the form.
            Form1_SizeChanged(sender, e)

        End If

        If Capturing = False Then
            For Each xPic In PicsContainer.Controls
                xPic.image = Nothing
            Next
        End If

        If Capturing Then
            If Detection Then
                CvInvoke.CvtColor(CameraFrame, ProcessedFrame, ColorConversion.Bgr2Gray)
                ' The cascade file is loaded from the working directory.
                Dim eyes As New Emgu.CV.CascadeClassifier("haarcascade_eye.xml")
                Dim i As Integer = 0
                Dim RectArr() As Rectangle
                Dim FoundEye As Boolean
                ' Looks for eyes at least 20×20 pixels with no upper size limit. Neighbors sets
                ' how many overlapping hits are needed to keep a match.
                Dim Circles = eyes.DetectMultiScale(ProcessedFrame, Sensitivity, Neighbors, New Size(20, 20), Size.Empty)
                For Each MyRect As Rectangle In Circles
                    FoundEye = True
                    Dim centerPoint As New Point(CInt(MyRect.X + MyRect.Width / 2), CInt(MyRect.Y + MyRect.Height / 2))
                    ' Draws a light-gray circle on the grayscale frame, with a radius equal to the
                    ' box width, centred on the box.
                    CvInvoke.Circle(ProcessedFrame, centerPoint, MyRect.Width, New MCvScalar(200, 200, 200), LineWidth, LineType.FourConnected)
                    ' Grows the array by one for each match. With no matches it stays Nothing, and
                    ' GenerateEyePics returns before it is indexed because i is 0.
                    ReDim Preserve RectArr(i)
                    RectArr(i) = MyRect
                    i += 1
                Next
                If FoundEye Then
                    DetectedSomething = True
                    DetectionCount += 1
                Else
                    DetectedSomething = False
                End If
                ' Counted whether or not an eye was found, so that DetectionCount / TotalCount is
                ' the share of frames with eyes.
                TotalCount += 1
                imgDetection.Image = ProcessedFrame
                GenerateEyePics(i, RectArr)
            End If
        End If
    End Sub

    Private Sub chkCapture_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkCapture.CheckedChanged
        Capturing = chkCapture.CheckState
    End Sub

    Private Sub chkAlarm_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAlarm.CheckedChanged
        SendOffAlarm = chkAlarm.CheckState
    End Sub

    Private Sub Form1_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        PicsContainer.Width = Me.Width - 50
        grpHardware.Width = Me.Width - 50
    End Sub

    ''' <summary>
    ''' Replaces the previous crops with one ImageBox per detected rectangle. Each box gets its own
    ''' Bgr copy of the processed frame, so each can have its own ROI.
    ''' </summary>
    Public Sub GenerateEyePics(ByVal Number As Integer, ByVal Rects() As Rectangle)
        ' Iterates over a copy because removing controls from the live collection during For Each
        ' would break the enumeration.
        For Each c In New ArrayList(PicsContainer.Controls)
            If c.tag = "eye" Then
                PicsContainer.Controls.Remove(c)
                c.Dispose()
            End If
        Next
        If Number <= 0 Then
            Exit Sub
        End If

        If DetectedSomething = False Then
            Exit Sub
        End If


        Dim NP(Number) As ImageBox

        For i = 0 To Number - 1
            Dim img1 As Emgu.CV.Image(Of Bgr, Byte) = ProcessedFrame.ToImage(Of Bgr, Byte)()
            NP(i) = New ImageBox
            img1.ROI = Rects(i)
            NP(i).Image = img1
            NP(i).SizeMode = PictureBoxSizeMode.AutoSize
            NP(i).Tag = "eye"
            NP(i).FunctionalMode = ImageBox.FunctionalModeOption.Minimum
            PicsContainer.Controls.Add(NP(i))
        Next
    End Sub

    Private Sub TrackSens_Scroll(sender As System.Object, e As System.EventArgs) Handles TrackSens.Scroll
        ' A value of 40 gives a scale factor of 4.0.
        Sensitivity = (TrackSens.Value / 10)
        MyToolTip.SetToolTip(TrackSens, Sensitivity)
    End Sub

    Private Sub TrackNeighbors_Scroll(sender As System.Object, e As System.EventArgs) Handles TrackNeighbors.Scroll
        Neighbors = TrackNeighbors.Value
        MyToolTip.SetToolTip(TrackNeighbors, Neighbors)
    End Sub

    Private Sub TrackDetectionsPerSecond_Scroll(sender As System.Object, e As System.EventArgs) Handles TrackDetectionsPerSecond.Scroll
        Threshold = TrackDetectionsPerSecond.Value
        MyToolTip.SetToolTip(TrackDetectionsPerSecond, Threshold)
    End Sub

    Private Sub TrackWaitTime_Scroll(sender As System.Object, e As System.EventArgs) Handles TrackWaitTime.Scroll
        WaitTime = TrackWaitTime.Value
        MyToolTip.SetToolTip(TrackWaitTime, WaitTime)
        ' The count and the bar are reset because timCounter sets Value = SleepWaitCount, and a
        ' Value above the new Maximum would throw.
        ToolStripProgressBar1.Maximum = WaitTime
        ToolStripProgressBar1.Value = 0
        SleepWaitCount = 0
    End Sub

    Private Sub MyTimer_Tick(sender As System.Object, e As System.EventArgs) Handles timStatus.Tick
        If Capturing Then
            statusCap.Checked = True
            statusCap.Text = "Capturing"
        Else
            statusCap.Checked = False
            statusCap.Text = "Not Capturing"
        End If
        If SendOffAlarm Then
            statusAlarm.Checked = True
            statusAlarm.Text = "Sending Alarm On"
        Else
            statusAlarm.Checked = False
            statusAlarm.Text = "Not Sending Alarm"
        End If
        ' LightValue is updated by DoParsing. Assigning Checked an unchanged value raises no
        ' CheckedChanged.
        lblLightIntensity.Text = LightValue
        chkAutoLightOut.Checked = LightAuto
    End Sub

    Private Sub chkDebug_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkDebug.CheckedChanged
        txtSerialData.Visible = chkDebug.Checked
    End Sub

    Public Sub EnumPorts()
        cboPorts.Items.Clear()
        Dim CurPort As String
        Dim Ports() As String = SerialPort.GetPortNames()
        Console.WriteLine("The following serial ports were found:")
        For Each CurPort In Ports
            Console.WriteLine(CurPort)
            cboPorts.Items.Add(CurPort)
        Next
        ' Applied after the list is refilled so the saved port stays selected when the ports are
        ' refreshed.
        cboPorts.Text = My.Settings.COMPort
    End Sub

    Private Sub btnRefreshPorts_Click(sender As System.Object, e As System.EventArgs) Handles btnRefreshPorts.Click
        EnumPorts()
    End Sub

    Private Sub cboPorts_GotFocus(sender As Object, e As System.EventArgs) Handles cboPorts.GotFocus
        EnumPorts()
    End Sub

    Private Sub cboPorts_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboPorts.SelectedIndexChanged
    End Sub

    Private Sub cboPorts_TextChanged(sender As Object, e As System.EventArgs) Handles cboPorts.TextChanged
        If Not cboPorts.Text = "" AndAlso Not sPort.IsOpen Then
            ' An empty name is skipped because SerialPort rejects it, and so is any name while the
            ' port is open: refreshing the ports then puts the saved name back in the combo.
            sPort.PortName = cboPorts.Text
        End If
    End Sub

    ''' <summary>
    ''' Polls the port state so the button and status reflect closes that other code makes. The
    ''' combo is locked while the port is open.
    ''' </summary>
    Private Sub timConnectedShow_Tick(sender As System.Object, e As System.EventArgs) Handles timConnectedShow.Tick
        If sPort.IsOpen Then
            Connected = True
            cboPorts.Enabled = False
            btnConnectSerial.Text = "Disconnect"
            statusConnect.Checked = True
            statusConnect.Text = "Connected"
        Else
            cboPorts.Enabled = True
            Connected = False
            btnConnectSerial.Text = "Connect"
            statusConnect.Checked = False
            statusConnect.Text = "Disconnected"
        End If
    End Sub

    Private Sub timCounter_Tick(sender As System.Object, e As System.EventArgs) Handles timCounter.Tick

        Dim PercentClosed As Single
        ' For example, 12 eye frames out of 30 gives 40. With Threshold at 50 that counts as
        ' sleep. If TotalCount is 0, 0/0 gives NaN, the comparison is False, and the tick counts
        ' as no sleep.
        PercentClosed = (DetectionCount / TotalCount) * 100

        If PercentClosed <= Threshold Then
            SleepDetected = True
            statusWhat.Text = "Sleeped!!!"
            SleepWaitCount += 1
        Else
            SleepDetected = False
            statusWhat.Text = "No Sleep Detected"
            SleepWaitCount = 0
        End If

        DetectionCount = 0
        TotalCount = 0

        ToolStripProgressBar1.Value = SleepWaitCount

        ' With WaitTime 5, five sleep ticks in a row send the alarm. Any awake tick in between
        ' resets the run to 0.
        If SleepWaitCount >= WaitTime Then
            SendAlarm()
            SleepWaitCount = 0
        End If


    End Sub

    Public Sub SendAlarm()
        ' Nothing is sent unless the alarm check box is on.
        If SendOffAlarm Then SendDataNewLine("alarm")
    End Sub
    ''' <summary>
    ''' Strips the "D&lt;" and "&gt;" markers and splits on commas. For example, "D&lt;512,1,0&gt;"
    ''' sets LightValue to 512. Input with fewer than three fields throws on info(2), and a
    ''' non-numeric first field fails the conversion.
    ''' </summary>
    Public Sub DoParsing(ByVal Data As String)
        Data = Data.Replace("D<", "")
        Data = Data.Replace(">", "")
        Dim info(), info2 As String
        info = Data.Split(",")
        LightValue = info(0)
        info2 = info(2)
    End Sub

    ''' <summary>
    ''' Auto mode disables the slider. Manual mode re-sends the slider's current level so the device
    ''' matches the UI.
    ''' </summary>
    Private Sub chkAutoLightOut_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAutoLightOut.CheckedChanged
        LightAuto = chkAutoLightOut.CheckState
        If LightAuto Then
            SendDataNewLine("auto")
            trackLightOutput.Enabled = False
        Else
            SendDataNewLine("manual")
            SendDataNewLine("setlight " & trackLightOutput.Value)
            trackLightOutput.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Spins through ten million empty iterations, blocking whichever thread calls it.
    ''' </summary>
    Public Sub CreateDelay()
        For i = 1 To 10000000
        Next
    End Sub

    Private Sub trackLightOutput_Scroll(sender As System.Object, e As System.EventArgs) Handles trackLightOutput.Scroll

    End Sub

    ''' <summary>
    ''' Sends on every value change, including changes made in code, not only user scrolling.
    ''' </summary>
    Private Sub trackLightOutput_ValueChanged(sender As System.Object, e As System.EventArgs) Handles trackLightOutput.ValueChanged
        SendDataNewLine("setlight " & trackLightOutput.Value)
    End Sub

End Class
End Namespace
