' Logs text lines from a serial port into time-sliced CSV files and shows the latest line in the
' form. Start closes any open port, applies the chosen port and baud rate, opens it and writes
' "remote". Each received line is stamped with its arrival time, appended to a file for its half
' hour, and then handed to the UI thread. Stop, Close and form closing all shut the port, which
' ends the receive loop.
Imports System.IO.Ports
Imports System.IO

Public Class Main
    ''' <summary>
    ''' Matches UpdateMessage so the receive thread can hand text to the UI thread through
    ''' BeginInvoke.
    ''' </summary>
    Public Delegate Sub UpdateRcvMsg(ByVal val As String)
    Public UpdateRcvMsgDelegate As UpdateRcvMsg

    Dim lastHour As Integer
    Dim lastMinute As Integer
    Dim lastSecond As Integer

    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UpdateRcvMsgDelegate = New UpdateRcvMsg(AddressOf UpdateMessage)
        lastHour = -1
        lastMinute = -1
    End Sub

    Private Sub PortName_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PortName.DropDown
        Dim PortNames As String()
        Dim ListNum As Integer

        ' Cleared before each refill so the list shows only the ports present at this moment,
        ' without duplicates.
        PortName.Items.Clear()
        PortNames = SerialPort.GetPortNames()
        For ListNum = 0 To PortNames.Length - 1
            PortName.Items.Add(PortNames(ListNum))
        Next
    End Sub

    Private Sub StartButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartButton.Click
        If PortName.SelectedIndex >= 0 Then
            ' SerialPort rejects a PortName change while open, so the port is closed before it is
            ' set up again.
            If (SerialPort1.IsOpen = True) Then
                SerialPort1.Close()
            End If
            SerialPort1.BaudRate = CInt(Baud.Text)
            SerialPort1.PortName = CType(PortName.SelectedItem, String)
            Try
                SerialPort1.Open()
                SerialPort1.WriteLine("remote")
            Catch ex As Exception
                ' If the port fails to open, the reason is shown and the selection is reset to the
                ' first entry.
                RcvMsg.Text = ex.Message
                PortName.SelectedIndex = 0
            End Try
        End If
    End Sub

    Private Sub UpdateMessage(ByVal msg As String)
        ' Each comma-separated field is shown on its own line.
        RcvMsg.Text = Replace(msg, ",", vbCrLf)
    End Sub

    Private Sub SaveDataIntoFile(ByVal time As System.DateTime, ByVal line As String)
        Dim year As Integer
        Dim month As Integer
        Dim day As Integer
        Dim hour As Integer
        Dim minute As Integer
        Dim dirName As String
        Dim fileName As String
        Dim sw As StreamWriter

        year = time.Year
        month = time.Month
        day = time.Day
        hour = time.Hour
        ' Minutes are rounded down to the half hour: 47 gives Int(1.57) = 1, then 30; 29 gives 0.
        minute = CInt(Int(time.Minute / 30))
        minute = minute * 30

        ' A relative path of the form yyyyMM\yyyyMMdd. A time of 09:47 gives a file name ending in
        ' 0930.csv, so each half hour gets its own file.
        dirName = year & month.ToString("D2") & Path.DirectorySeparatorChar & year & month.ToString("D2") & day.ToString("D2")
        fileName = dirName & Path.DirectorySeparatorChar & month.ToString("D2") & day.ToString("D2") & hour.ToString("D2") & minute.ToString("D2") & ".csv"

        If Directory.Exists(dirName) = False Then
            Directory.CreateDirectory(dirName)
        End If
        If File.Exists(fileName) = True Then
            sw = File.AppendText(fileName)
        Else
            sw = New StreamWriter(fileName)
        End If

        ' Lines end with LF only, not CRLF.
        sw.Write(line & ControlChars.Lf)
        sw.Flush()
        ' The file is closed after every line, so it is never held open between reads.
        sw.Close()
    End Sub

    Private Sub SerialPort1_DataReceived(ByVal sender As Object, ByVal e As SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived
        Dim CsvInfo As String
        Dim received As Date

        Try
            ' One event can stand for several lines, so every line that has arrived is read.
            Do
                received = Now()
                ' The Date text is followed by three-digit milliseconds, then the line that
                ' ReadLine returned without its newline.
                CsvInfo = received & "." & received.Millisecond.ToString("D3") & "," & SerialPort1.ReadLine()
                SaveDataIntoFile(received, CsvInfo)
                ' BeginInvoke posts the update to the UI thread without waiting for it, since closing
                ' the port waits for this handler.
                BeginInvoke(UpdateRcvMsgDelegate, CsvInfo)
            Loop While SerialPort1.BytesToRead > 0
        Catch When Not SerialPort1.IsOpen
            ' The port was closed while the handler read from it: collection has stopped.
        End Try
    End Sub

    Private Sub StopButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopButton.Click
        If (SerialPort1.IsOpen = True) Then
            SerialPort1.Close()
        End If
    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        If (SerialPort1.IsOpen = True) Then
            SerialPort1.Close()
        End If
        Me.Close()
    End Sub

    Private Sub DirButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Main_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If (SerialPort1.IsOpen = True) Then
            SerialPort1.Close()
        End If
        ' Leaves the close allowed once the port is shut.
        e.Cancel = False
    End Sub
End Class
