Imports System.Drawing
Imports System.IO
Imports System.IO.Ports
Imports Xunit

' Needs the device stand-in of stubs/ (serial-device.sh) and a display.
Public Class PlayFileTests
    Implements IDisposable
    Dim form As New Form1
    Dim device As New SerialPort("/tmp/nmea-device")
    Dim logFile As String = Path.GetTempFileName()

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own form, port and temp
    ''' file.
    ''' </summary>
    Sub New()
        form.Show()
        form.cboPort.Text = "/tmp/nmea-port"
        form.txtFilePath.Text = logFile
        ' With this timeout, a line that never arrives makes ReadTo throw after two seconds
        ' instead of hanging.
        device.ReadTimeout = 2000
        device.Open()
        ' Dropping leftover bytes lets the BytesToRead checks see only this test's output.
        device.DiscardInBuffer()
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        device.Close()
        form.Close()
        File.Delete(logFile)
    End Sub

    <Fact>
    Sub StartPlaysEachLineOneIntervalApart()
        Dim lines As String() = {"$GPA", "$GPB", "$GPC"}
        File.WriteAllLines(logFile, lines)
        Dim clock = Stopwatch.StartNew()
        ' The reader starts before Start, which blocks until the run ends. Each line is paired
        ' with its arrival time.
        Dim arrivals = Task.Run(Function() lines.Select(Function(l) Tuple.Create(device.ReadTo(vbCrLf), clock.ElapsedMilliseconds)).ToList())

        form.btnStart.PerformClick()

        Assert.True(arrivals.Wait(3000))
        Assert.Equal(lines, arrivals.Result.Select(Function(a) a.Item1))
        ' One-second spacing with slack, so arrivals at 10 ms and 1015 ms give a gap of 1005,
        ' which passes.
        Assert.InRange(arrivals.Result(1).Item2 - arrivals.Result(0).Item2, 950, 1500)
        Assert.InRange(arrivals.Result(2).Item2 - arrivals.Result(1).Item2, 950, 1500)
        Assert.Equal(lines, form.rtbTrace.Lines.Take(3))
    End Sub

    <Fact>
    Sub StopEndsRunAfterLineBeingSent()
        File.WriteAllLines(logFile, {"$GPA", "$GPB"})
        ' The queued Stop click only runs while Start's run is processing messages, so it cancels
        ' that run.
        form.BeginInvoke(New Windows.Forms.MethodInvoker(AddressOf form.btnStop.PerformClick))

        form.btnStart.PerformClick()

        Threading.Thread.Sleep(200)
        Assert.Equal("$GPA", device.ReadTo(vbCrLf))
        Assert.Equal(0, device.BytesToRead)
    End Sub

    <Fact>
    Sub MistakesSendNothing()
        ' An empty port name fails on open, so the first trace character must be red.
        form.cboPort.Text = ""
        form.btnStart.PerformClick()
        form.rtbTrace.Select(0, 1)
        Assert.Equal(Color.Red.ToArgb(), form.rtbTrace.SelectionColor.ToArgb())

        form.cboPort.Text = "/tmp/nmea-port"
        ' The port opens but the file is missing, so Run fails and Start must come back enabled.
        form.txtFilePath.Text = logFile & ".missing"
        form.btnStart.PerformClick()
        Assert.True(form.btnStart.Enabled)

        Threading.Thread.Sleep(200)
        Assert.Equal(0, device.BytesToRead)
    End Sub
End Class

Public Class ChecksumTests
    <Fact>
    Sub GetChecksumXorsBetweenStartAndStar()
        Dim player As New clsPlayFile
        ' The '$' is skipped: 'A' (0x41) XOR 'B' (0x42) gives 03.
        Assert.Equal("03", player.GetChecksum("$AB"))
        Assert.Equal("00", player.GetChecksum(""))
        Assert.Equal("26", player.GetChecksum("!AIVDM,1,1,,A,13aEOK?P00PD2wVMdLDRhgvL289?,0*26"))
    End Sub
End Class
