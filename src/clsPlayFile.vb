' Replays a text file line by line to a serial port, pacing the lines with a timer. Run reads each
' line, may append a checksum depending on cAddChecksum, and waits until timerElapsed is set. It
' then echoes the line to an open form's trace, writes it to the port and restarts the timer. The
' Elapsed handler sets timerElapsed to end each wait, and CancelRun sets stopRun, which Run checks
' after each line is sent.
Imports System.IO
Imports System.Text
Imports System.IO.Ports
Imports System.Timers

Public Class clsPlayFile
    Dim logFilePath As String
    Friend WithEvents logTimer As System.Timers.Timer
    Dim init As Boolean
    Dim timerElapsed As Boolean
    Dim errors As StringBuilder
    Dim totRecs As Integer
    Dim stopRun As Boolean

    Sub New()
        logFilePath = ""

        logTimer = New Timers.Timer
        errors = New StringBuilder

        logTimer.Interval = cTimerInterval

        init = True
        ' Starting as True lets the first line go out without waiting for the timer.
        timerElapsed = True
    End Sub

    Public Sub Run(ByVal txtFilePath As String, ByVal outPort As SerialPort)
        Try
            Dim iterator As Integer
            Dim logFile As StreamReader

            iterator = 0

            logFile = New StreamReader(txtFilePath)

            Try
                While logFile.EndOfStream = False
                    Dim logLine As String = logFile.ReadLine
                    If cAddChecksum = "False" Then
                        logLine += ("*" & GetChecksum(logLine))
                    End If
                    logLine += vbCrLf

                    ' Blocks the calling thread until logTimer_Elapsed sets the flag, pumping
                    ' window messages so the form stays responsive.
                    While timerElapsed = False
                        Application.DoEvents()
                    End While

                    ProcessLogRow(logLine, outPort)

                    iterator += 1

                    Application.DoEvents()
                    ' The timer restarts only after a send, so the interval counts from each
                    ' line's send.
                    setTimer(cTimerInterval)

                    ' The flag is read only after a line has been sent, so a cancel takes effect
                    ' after at most one more line.
                    If stopRun Then
                        logFile.Close()
                        Exit While
                    End If
                End While
            Catch ex As Exception
                Throw
            Finally
                logFile.Close()
                logTimer.Stop()
            End Try
        Catch ex As Exception
            Throw
        End Try

    End Sub

    Public Sub CancelRun()
        stopRun = True
    End Sub

    Private Sub ProcessLogRow(ByVal logLine As String, ByVal outPort As SerialPort)
        ' If no form with this name is open, Invoke throws, and Run ends playback and passes the error on.
        Dim flrControl As Form1 = CType(My.Application.OpenForms("formFileReader"), Form1)
        flrControl.Invoke(New WriteTraceHandler(AddressOf flrControl.WriteToTrace), New Object() {logLine, Color.Black})
        cSendSentence(outPort, logLine, False)
    End Sub

    Private Sub setTimer(ByVal timerInterval As Integer)
        logTimer.Interval = timerInterval
        ' Clearing the flag before Start makes the next loop pass wait for a fresh Elapsed.
        timerElapsed = False

        logTimer.Start()
    End Sub


    Private Sub logTimer_Elapsed(ByVal sender As Object, ByVal e As System.EventArgs) Handles logTimer.Elapsed
        ' Stopping here makes each wait a single shot; setTimer starts the next one.
        logTimer.Stop()
        Application.DoEvents()
        timerElapsed = True
    End Sub

    ''' <summary>
    ''' XORs the character codes, skipping '!' and '$' and stopping at the first '*'. For example,
    ''' "AB" gives &amp;H41 Xor &amp;H42 = &amp;H03, which is returned as "03".
    ''' </summary>
    Public Function GetChecksum(ByVal sentence As String) As String
        Dim checksum As Integer

        For Each testChar As Char In sentence
            Select Case testChar
                Case "!"c
                Case "$"c
                Case "*"c
                    Exit For
                Case Else
                    If checksum = 0 Then
                        checksum = Convert.ToByte(testChar)
                    Else
                        checksum = checksum Xor Convert.ToByte(testChar)
                    End If
            End Select
        Next

        Return checksum.ToString("X2")
    End Function

    Sub cSendSentence(ByVal p As SerialPort, ByVal sentence As String, ByVal checksum As Boolean)
        Try
            ' A write that cannot finish within 1000 ms throws; the catch discards pending output
            ' and drops the line without raising an error.
            p.WriteTimeout = 1000
            p.Write(sentence)
        Catch ex As Exception
            With p
                .DiscardOutBuffer()
            End With
            sentence = ex.Message & vbCrLf
        End Try
    End Sub

    Public Delegate Sub WriteTraceHandler(ByVal strMessage As String, ByVal color As Color)

End Class
