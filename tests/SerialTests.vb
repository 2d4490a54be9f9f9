Imports System.IO.Ports

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The serial jobs of Form1 on /dev/ttyUSB0, the near end of a socat pty pair whose far end the test
''' holds in the sensor's place. Opening a pty needs the modem-line preload (stubs/modemlines.c).
''' </summary>
Public Class SerialTests
    Implements IDisposable

    Private ReadOnly FarEnd As String = IO.Path.Combine(IO.Path.GetTempPath(), "sample0008-sensor")
    Private ReadOnly ptyPair As Process
    Private ReadOnly sensor As SerialPort
    Private ReadOnly form As sample_0008.Form1

    Public Sub New()
        RemoveLinks()
        ptyPair = Process.Start("socat", "pty,raw,echo=0,link=/dev/ttyUSB0 pty,raw,echo=0,link=" & FarEnd)
        WaitUntil(Function() IO.File.Exists("/dev/ttyUSB0") AndAlso IO.File.Exists(FarEnd), "socat made no pty pair")
        sensor = New SerialPort(FarEnd)
        sensor.Open()
        form = Form1Tests.ShowForm1()
        form.cmbPortName.SelectedItem = "/dev/ttyUSB0"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Close()
        sensor.Close()
        ptyPair.Kill()
        ptyPair.WaitForExit()
        RemoveLinks()
    End Sub

    Private Sub RemoveLinks()
        IO.File.Delete("/dev/ttyUSB0")
        IO.File.Delete(FarEnd)
    End Sub

    ''' <summary>Waits, handling the form's messages meanwhile, until done is true or 3 seconds have passed.</summary>
    Private Shared Sub WaitUntil(done As Func(Of Boolean), what As String)
        Dim deadline = Now.AddSeconds(3)
        Do Until done()
            Assert.True(Now < deadline, what)
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Reads what the program has written so far, waiting for the first byte.</summary>
    Private Function SensorReads() As String
        WaitUntil(Function() sensor.BytesToRead > 0, "nothing was written")
        Threading.Thread.Sleep(100)
        Return sensor.ReadExisting()
    End Function

    ''' <summary>
    ''' Sends a reply from the sensor and, once it has arrived, raises DataReceived on another thread, as
    ''' the serial event stand-in does. The raise must not wait for the form's thread, which may be busy
    ''' closing the port; the form's thread then handles the reading.
    ''' </summary>
    Private Sub SensorReplies(reply As String)
        sensor.Write(reply)
        WaitUntil(Function() form.SerialPort1.BytesToRead = reply.Length, "the reply did not arrive")
        Dim raised = Task.Run(Sub() SerialEvents.Launcher.RaiseDataReceived(form.SerialPort1))
        Assert.True(raised.Wait(3000), "DataReceived waited for the form's thread")
        Application.DoEvents()
    End Sub

    Private Sub Connect()
        form.ConnectButton.PerformClick()
        Assert.True(form.SerialPort1.IsOpen)
    End Sub

    <Fact>
    Public Sub ConnectOpensTheChosenPortAndASecondPressClosesIt()
        form.cmbBaudRate.SelectedIndex = 2
        form.cmbHandShake.SelectedIndex = 1
        Connect()
        Assert.Equal("切断", form.ConnectButton.Text)
        Assert.Equal("/dev/ttyUSB0", form.SerialPort1.PortName)
        Assert.Equal(19200, form.SerialPort1.BaudRate)
        Assert.Equal(Handshake.XOnXOff, form.SerialPort1.Handshake)
        form.ConnectButton.PerformClick()
        Assert.False(form.SerialPort1.IsOpen)
        Assert.Equal("接続", form.ConnectButton.Text)

        ' With no serial port in the list, the press tells so and leaves the port closed.
        form.cmbPortName.Items.Clear()
        Dim dialogs = 0
        Using closer As New Timer With {.Interval = 100, .Enabled = True}
            AddHandler closer.Tick, Sub()
                                        For Each dialog In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList()
                                            dialog.Close()
                                            dialogs += 1
                                        Next
                                    End Sub
            form.ConnectButton.PerformClick()
        End Using
        Assert.Equal(1, dialogs)
        Assert.False(form.SerialPort1.IsOpen)
        Assert.Equal("接続", form.ConnectButton.Text)
    End Sub

    <Fact>
    Public Sub SendWritesTheTypedTextAndEmptiesTheBox()
        Connect()
        form.SndTextBox.Text = "hello"
        form.SndButton.PerformClick()
        Assert.Equal("hello", SensorReads())
        Assert.Equal("", form.SndTextBox.Text)
        form.SndButton.PerformClick()
        form.Button3.PerformClick()
        Assert.Equal("1", SensorReads())
    End Sub

    <Fact>
    Public Sub TestAndTimerTickPollWithOne()
        Connect()
        form.Button3.PerformClick()
        Assert.Equal("1", SensorReads())
        form.Button1.PerformClick()
        Assert.Matches("^1+$", SensorReads())
        form.Button2.PerformClick()
    End Sub

    <Fact>
    Public Sub EachReadingShowsAndIsDrawnOnceItsEIsIn()
        form.CheckBox1.Checked = False
        Connect()
        SensorReplies("S60,")
        Assert.Equal("S60,", form.RcvTextBox.Text)
        Assert.Null(Form1Tests.PrivateField(form, "kakudoold"))
        SensorReplies("100E")
        Assert.Equal("S60,100E", form.RcvTextBox.Text)
        Assert.Equal(60, Form1Tests.PrivateField(form, "kakudoold"))
        ' The start of the next reading after an E waits for its end.
        SensorReplies("S90,150ES120,")
        Assert.Equal(90, Form1Tests.PrivateField(form, "kakudoold"))
        SensorReplies("80E")
        Assert.Equal(120, Form1Tests.PrivateField(form, "kakudoold"))
        ' A malformed reading is dropped, and the next one is drawn.
        SensorReplies("SabcE")
        SensorReplies("S30,50E")
        Assert.Equal(30, Form1Tests.PrivateField(form, "kakudoold"))
    End Sub

    <Fact>
    Public Sub ClearEachTimeEmptiesTheReceivedTextAfterASweepEndOnlyWhenChecked()
        form.CheckBox1.Checked = False
        Connect()
        SensorReplies("S0,50E")
        SensorReplies("S30,50E")
        Assert.Equal("S0,50ES30,50E", form.RcvTextBox.Text)
        form.CheckBox1.Checked = True
        SensorReplies("S180,50E")
        Assert.Equal("S0,50ES30,50ES180,50E", form.RcvTextBox.Text)
        SensorReplies("S90,50E")
        Assert.Equal("", form.RcvTextBox.Text)
    End Sub
End Class
