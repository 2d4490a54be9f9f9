' Serial event stand-in. Mono's SerialPort keeps a DataReceived handler but never raises the event. This
' launcher loads the built sample0008.exe, starts its own entry point, and meanwhile does what .NET
' Framework's serial event thread does: for each open SerialPort of the program's open forms, whenever
' bytes are waiting, it raises DataReceived (through SerialPort's internal OnDataReceived) on its own
' thread.
' Usage: mono SerialEvents.exe PATH-TO-sample0008.exe
Public Module Launcher

    Private ReadOnly OnDataReceived As MethodInfo = GetType(SerialPort).GetMethod("OnDataReceived",
        BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {GetType(SerialDataReceivedEventArgs)}, Nothing)
    Private ReadOnly CharsArrived As Object = Activator.CreateInstance(GetType(SerialDataReceivedEventArgs),
        BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {SerialData.Chars}, Nothing)

    <STAThread>
    Sub Main(args As String())
        Dim program = Assembly.LoadFrom(args(0))
        Dim watcher As New Threading.Thread(AddressOf RaiseWhileBytesWait) With {.IsBackground = True}
        watcher.Start()
        program.EntryPoint.Invoke(Nothing, {args.Skip(1).ToArray()})
    End Sub

    ''' <summary>Raises the port's DataReceived on the calling thread, as on the arrival of characters.</summary>
    Public Sub RaiseDataReceived(port As SerialPort)
        OnDataReceived.Invoke(port, {CharsArrived})
    End Sub

    Private Sub RaiseWhileBytesWait()
        Do
            Threading.Thread.Sleep(20)
            For Each port In OpenFormsPorts()
                Try
                    If port.IsOpen AndAlso port.BytesToRead > 0 Then RaiseDataReceived(port)
                Catch ex As Exception
                    ' The port was closed meanwhile; the next round looks again.
                End Try
            Next
        Loop
    End Sub

    Private Function OpenFormsPorts() As List(Of SerialPort)
        Dim ports As New List(Of SerialPort)
        Try
            For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
                For Each field In form.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
                    Dim port = If(field.FieldType Is GetType(SerialPort), CType(field.GetValue(form), SerialPort), Nothing)
                    If port IsNot Nothing Then ports.Add(port)
                Next
            Next
        Catch ex As InvalidOperationException
            ' A form opened or closed while the list was read; the next round reads it again.
        End Try
        Return ports
    End Function
End Module
