Public Class MainTests
    Implements IDisposable

    Private ReadOnly form As Main = Global.CsvLogDLC.My.Forms.Main

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    <Fact>
    Public Sub StartShowsTheMainWindow()
        form.Show()
        Assert.True(form.Visible)
        Assert.Equal("CsvLogDLC", form.Text)
        Assert.True(form.PortName.Visible)
        Assert.Equal("57600", form.Baud.Text)
        Assert.Equal({"収集開始", "停止", "終了"}, {form.StartButton.Text, form.StopButton.Text, form.CloseButton.Text})
    End Sub
End Class
