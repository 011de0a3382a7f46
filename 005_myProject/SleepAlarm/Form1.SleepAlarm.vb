Imports System.Threading

Namespace MyProject
''' <summary>
''' The rest of the camera sleep alarm's Form1 (Form1.vb and Form1.Designer.vb):
''' the fields its designer code uses but does not declare, the serial port's send and read, and the
''' Connect button.
''' </summary>
Partial Class Form1

    Private components As System.ComponentModel.IContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar

    Public Sub New()
        ' The camera stand-in (stubs/Emgu.CV) serves the image files of the folder this setting names.
        Emgu.CV.Capture.FrameFolder = My.Settings.FrameFolder
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Sends one command line to the device. While the port is closed (as when InitializeComponent
    ''' sets the light slider) nothing is sent.
    ''' </summary>
    Public Sub SendDataNewLine(ByVal Data As String)
        If sPort.IsOpen Then sPort.WriteLine(Data)
    End Sub

    ''' <summary>
    ''' Runs on its own thread until the form closes: reads the device's lines while the port is
    ''' open, shows each in the debug view and hands it to DoParsing.
    ''' </summary>
    Private Sub BackgroundProcessSerial()
        sPort.ReadTimeout = 500
        Do Until MeClosing
            Try
                If sPort.IsOpen Then
                    Dim Line As String = sPort.ReadLine()
                    txtSerialData.BeginInvoke(New MethodInvoker(Sub() txtSerialData.AppendText(Line & vbLf)))
                    DoParsing(Line)
                Else
                    Thread.Sleep(100)
                End If
            Catch ex As Exception
                ' A read timeout, the port closed under the read, or a line that is no D<...> reading.
            End Try
        Loop
    End Sub

    Private Sub btnConnectSerial_Click(sender As System.Object, e As System.EventArgs) Handles btnConnectSerial.Click
        If sPort.IsOpen Then
            sPort.Close()
            Exit Sub
        End If
        Try
            sPort.Open()
        Catch ex As Exception
            MessageBox.Show(ex.Message, btnConnectSerial.Text)
            Exit Sub
        End Try
        My.Settings.COMPort = sPort.PortName
        My.Settings.Save()
    End Sub

End Class
End Namespace
