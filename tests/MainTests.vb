' Runs through the logger stand-in of stubs/logger.sh, which names its two ends in
' CSVLOGDLC_PORT (the program's) and CSVLOGDLC_LOGGER (the logger's).
Public Class MainTests
    Implements IDisposable

    Private ReadOnly form As Main = Global.CsvLogDLC.My.Forms.Main
    Private ReadOnly port As String = Environment.GetEnvironmentVariable("CSVLOGDLC_PORT")
    Private ReadOnly logger As New SerialPort(Environment.GetEnvironmentVariable("CSVLOGDLC_LOGGER"))
    Private ReadOnly workDir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly savedDir As String = Directory.GetCurrentDirectory()

    ' Each test files its records under a working directory of its own.
    Public Sub New()
        Directory.CreateDirectory(workDir)
        Directory.SetCurrentDirectory(workDir)
        logger.ReadTimeout = 5000
        logger.Open()
        logger.DiscardInBuffer()
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        logger.Close()
        Directory.SetCurrentDirectory(savedDir)
        Directory.Delete(workDir, True)
    End Sub

    Private Sub DropDownPortList()
        form.PortName.DroppedDown = True
        form.PortName.DroppedDown = False
    End Sub

    ' Starts on the stand-in's port, put first in the list.
    Private Sub StartOnLogger()
        DropDownPortList()
        form.PortName.Items.Remove(port)
        form.PortName.Items.Insert(0, port)
        form.PortName.SelectedIndex = 0
        form.StartButton.PerformClick()
        Assert.Equal("remote", logger.ReadLine())
    End Sub

    ' Mono never raises DataReceived, so this raises it as the runtime does: through the port's own
    ' OnDataReceived on a worker thread.
    Private Function RaiseDataReceived() As Task
        Dim args = Activator.CreateInstance(GetType(SerialDataReceivedEventArgs), BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {SerialData.Chars}, Nothing)
        Return Task.Run(Sub() GetType(SerialPort).GetMethod("OnDataReceived", BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {args.GetType()}, Nothing).Invoke(form.SerialPort1, {args}))
    End Function

    ' The handler must end while this thread runs no window messages, as when closing the port waits
    ' for it; then the window shows what it posted.
    Private Sub WaitFor(raising As Task)
        Assert.True(raising.Wait(5000))
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub StartShowsTheMainWindow()
        Assert.True(form.Visible)
        Assert.Equal("CsvLogDLC", form.Text)
        Assert.True(form.PortName.Visible)
        Assert.Equal("57600", form.Baud.Text)
        Assert.Equal({"収集開始", "停止", "終了"}, {form.StartButton.Text, form.StopButton.Text, form.CloseButton.Text})
    End Sub

    <Fact>
    Public Sub PortListListsTheMachinesPorts()
        DropDownPortList()
        Assert.Equal(SerialPort.GetPortNames(), form.PortName.Items.Cast(Of String)())
        Assert.Contains(port, form.PortName.Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub StartOpensTheFirstPortAtTheChosenRate()
        form.Baud.SelectedIndex = 1
        StartOnLogger()
        Assert.True(form.SerialPort1.IsOpen)
        Assert.Equal(port, form.SerialPort1.PortName)
        Assert.Equal(19200, form.SerialPort1.BaudRate)
    End Sub

    <Fact>
    Public Sub StartOnAPortThatFailsLeavesItClosed()
        form.PortName.SelectedIndex = 2
        form.StartButton.PerformClick()
        Assert.False(form.SerialPort1.IsOpen)
        Assert.Equal(0, form.PortName.SelectedIndex)
    End Sub

    <Fact>
    Public Sub StopClosesThePort()
        StartOnLogger()
        logger.Write("1,23")
        Dim raising = RaiseDataReceived()
        form.StopButton.PerformClick()
        Assert.False(form.SerialPort1.IsOpen)
        ' The handler that reads before or after the port closes ends quietly; the rest of the line
        ' wakes the read that Mono leaves waiting.
        logger.Write(vbLf)
        WaitFor(raising)
    End Sub

    <Fact>
    Public Sub CloseClosesThePortAndTheWindow()
        StartOnLogger()
        form.CloseButton.PerformClick()
        Assert.False(form.SerialPort1.IsOpen)
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub ReceivedRecordsAreFiledInTheirHalfHourFiles()
        StartOnLogger()
        Dim expected As New Dictionary(Of String, String)
        For Each record In {"1,23.4,5", "2,23.5,6"}
            Dim before = Now.AddSeconds(-1)
            logger.WriteLine(record)
            WaitFor(RaiseDataReceived())
            Dim stamp = form.RcvMsg.Lines(0)
            Dim time = CDate(stamp.Substring(0, stamp.LastIndexOf(".")))
            Assert.InRange(time, before, Now)
            Assert.Matches("\.\d{3}$", stamp)
            Assert.Equal(record.Split(","c), form.RcvMsg.Lines.Skip(1))
            Dim name = Path.Combine(time.ToString("yyyyMM"), time.ToString("yyyyMMdd"), time.ToString("MMddHH") & If(time.Minute < 30, "00", "30") & ".csv")
            Dim content As String = Nothing
            expected.TryGetValue(name, content)
            expected(name) = content & stamp & "," & record & vbLf
        Next
        For Each pair In expected
            Assert.Equal(pair.Value, File.ReadAllText(pair.Key))
        Next
        Assert.Equal(expected.Count, Directory.GetFiles(workDir, "*", SearchOption.AllDirectories).Length)
    End Sub

    <Fact>
    Public Sub RecordsThatArriveTogetherAreAllFiled()
        StartOnLogger()
        logger.Write("1,23.4,5" & vbLf & "2,23.5,6" & vbLf)
        WaitFor(RaiseDataReceived())
        Assert.Equal({"2", "23.5", "6"}, form.RcvMsg.Lines.Skip(1))
        Dim records = Directory.GetFiles(workDir, "*", SearchOption.AllDirectories).SelectMany(AddressOf File.ReadAllLines)
        Assert.Equal({"1,23.4,5", "2,23.5,6"}, records.Select(Function(line) line.Substring(line.IndexOf(",") + 1)))
    End Sub
End Class
