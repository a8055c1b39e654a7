Imports System.IO.Ports

Public Class Form1
    ''' <summary>
    ''' Holds the current run so Stop can cancel it. It stays Nothing until the first Start, which
    ''' is why Stop uses ?.
    ''' </summary>
    Dim playFile As clsPlayFile

    Public Sub WriteToTrace(ByVal strMessage As String, ByVal color As Color)
        ' Moving the caret to the end first makes SelectionColor apply only to the text appended
        ' next, not to earlier trace text.
        rtbTrace.SelectionStart = rtbTrace.TextLength
        rtbTrace.SelectionColor = color
        rtbTrace.AppendText(strMessage)
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        cboPort.Items.AddRange(SerialPort.GetPortNames())
        cboBaud.SelectedIndex = 0
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBrowse.Click
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then txtFilePath.Text = OpenFileDialog1.FileName
    End Sub

    Private Sub btnStart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStart.Click
        Dim outPort As SerialPort
        Try
            ' A bad port name or a baud entry that isn't a number throws here or in Open. The
            ' error is shown in red and Start returns without creating a run.
            outPort = New SerialPort(cboPort.Text, CInt(cboBaud.Text))
            outPort.Open()
        Catch ex As Exception
            WriteToTrace(ex.Message & vbCrLf, Color.Red)
            Return
        End Try

        ' A clsPlayFile serves one Run, so each Start makes a new one.
        playFile = New clsPlayFile
        ' Start stays disabled until Run returns or throws. Only then is the port closed and the
        ' button enabled again.
        btnStart.Enabled = False
        Try
            playFile.Run(txtFilePath.Text, outPort)
        Catch ex As Exception
            WriteToTrace(ex.Message & vbCrLf, Color.Red)
        End Try
        outPort.Close()
        btnStart.Enabled = True
    End Sub

    Private Sub btnStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStop.Click
        ' Before the first Start this does nothing.
        playFile?.CancelRun()
    End Sub
End Class
