' Sample02's Form1 as Form1.Main opens it, on the sample's settings, configuration and device file.
Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly device As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "U01Device.txt")
    Private ReadOnly form As Sample02.Form1

    Public Sub New()
        ' Each test gets a fresh instance, so the device file is rewritten with these three
        ' addresses before the form opens and reads it.
        File.WriteAllLines(device, {"D100=10", "D101=20", "D200=30"})
        form = New Sample02.Form1()
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The AxEng1 control's updates are stopped before the form that owns it is disposed.
        CType(form.Controls("AxEng1"), AxFAENGINELib6.AxEng).StopUpdate()
        form.Dispose()
    End Sub

    Private Function Text(name As String) As String
        Return form.Controls(name).Text
    End Function

    ' Pumps the form's messages, clicking the button first each time when one is named, until the
    ' text box shows the text or five seconds have passed.
    Private Function WaitFor(textBox As String, expected As String, Optional button As String = Nothing) As String
        Dim finish As Date = Date.Now.AddSeconds(5)
        Do
            ' The named button is clicked on every pass, so the read repeats until the value
            ' arrives or time runs out.
            If button IsNot Nothing Then CType(form.Controls(button), Button).PerformClick()
            Application.DoEvents()
        Loop Until Text(textBox) = expected OrElse Date.Now > finish
        Return Text(textBox)
    End Function

    <Fact>
    Public Sub MonitoringShowsEachChangeOfT01()
        ' Waits until the starting value of 20 is shown before the file changes, so each write
        ' below is a change from a value already read.
        WaitFor("txtRead2", "20", "btnRead2")
        File.WriteAllLines(device, {"D100=11", "D101=21", "D200=30"})
        ' No button is named, so txtRead1 has to follow the file by itself.
        Assert.Equal("11", WaitFor("txtRead1", "11"))
        File.WriteAllLines(device, {"D100=12", "D101=21", "D200=30"})
        Assert.Equal("12", WaitFor("txtRead1", "12"))
    End Sub

    <Fact>
    Public Sub GetValShowsT02()
        Assert.Equal("20", WaitFor("txtRead2", "20", "btnRead2"))
    End Sub

    <Fact>
    Public Sub ReadValShowsF02T01()
        CType(form.Controls("btnRead3"), Button).PerformClick()
        Assert.Equal("30", Text("txtRead3"))
        ' txtError still showing its own name means no error was written.
        Assert.Equal("txtError", Text("txtError"))
    End Sub

    <Fact>
    Public Sub FailedReadValShowsTheErrorAndKeepsTxtRead3()
        ' Leaves out D200, which the expected message shows U01.F02.T01 reads.
        File.WriteAllLines(device, {"D100=10", "D101=20"})
        CType(form.Controls("btnRead3"), Button).PerformClick()
        Assert.Equal("txtRead3", Text("txtRead3"))
        Assert.Equal("8:Address missing for U01.F02.T01: D200", Text("txtError"))
    End Sub
End Class
