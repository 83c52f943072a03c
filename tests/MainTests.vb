' Runs through the logger stand-in of stubs/logger.sh, which names its two ends in
' CSVLOGDLC_PORT (the program's) and CSVLOGDLC_LOGGER (the logger's).
Public Class MainTests
    Implements IDisposable

    Private ReadOnly form As Main = Global.CsvLogDLC.My.Forms.Main
    Private ReadOnly port As String = Environment.GetEnvironmentVariable("CSVLOGDLC_PORT")
    Private ReadOnly logger As New SerialPort(Environment.GetEnvironmentVariable("CSVLOGDLC_LOGGER"))

    Public Sub New()
        logger.ReadTimeout = 5000
        logger.Open()
        logger.DiscardInBuffer()
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        logger.Close()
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
        form.StopButton.PerformClick()
        Assert.False(form.SerialPort1.IsOpen)
    End Sub

    <Fact>
    Public Sub CloseClosesThePortAndTheWindow()
        StartOnLogger()
        form.CloseButton.PerformClick()
        Assert.False(form.SerialPort1.IsOpen)
        Assert.True(form.IsDisposed)
    End Sub
End Class
