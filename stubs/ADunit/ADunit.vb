' Stand-in for the ADunit, the A/D unit that welraRio reads on a serial port; the unit itself is
' not here. It talks on standard input and output (socat links them to a pty that the program
' opens) and answers what Form1 sends: every byte is echoed, and a two-character command takes
' effect at its LF. Readings are computed from the input voltage, read for each reading from the
' file named by the first argument (volts, e.g. "1.85"); while it can't be read, the last value
' stays (0 V at first).
Module ADunit

    Dim VinFile As String
    Dim Volts As Double = 0
    Dim Range As Integer = 3    '0: 0.2V, 1: 2V, 2: 20V, 3: Auto
    Dim Interval As Integer = 100 'Offline sampling in 10 ms ticks
    Dim Stored As New List(Of String)
    Dim Streaming, Logging As Thread
    Dim StreamOn, LogOn As Boolean
    ReadOnly Out As Stream = Console.OpenStandardOutput()

    Sub Main(args As String())
        VinFile = If(args.Length > 0, args(0), "vin.txt")
        Dim Inp As Stream = Console.OpenStandardInput()
        Dim Line As String = ""
        Dim Last As String = ""
        Do
            Dim b As Integer = Inp.ReadByte()
            If b < 0 Then Exit Do
            ' A "P" while streaming stops it; its echo follows the last reading.
            If b = Asc("P") And StreamOn Then
                StreamOn = False
                Streaming.Join()
                Send(Chr(b))
                Continue Do
            End If
            Send(Chr(b))
            If b <> 10 Then
                Line &= Chr(b)
                Continue Do
            End If
            ' The line after "KI" is the offline sampling interval in hex.
            If Last = "KI" Then
                Interval = Convert.ToInt32(Line, 16)
                Line = ""
            End If
            Execute(Line)
            Last = Line
            Line = ""
        Loop
    End Sub

    Private Sub Execute(Cmd As String)
        Select Case Cmd
            Case "MM"
                Send("d1.0 ADunit stand-in" & vbLf)
            Case "R0", "R1", "R2", "R3"
                Range = CInt(Mid(Cmd, 2))
            Case "QQ"
                ' The 10-bit count: its high 8 bits, then its low 2 bits as the top of a byte.
                Dim R As Integer = Range
                Dim C As Integer = Reading(R)
                Send((C \ 4).ToString("X2") & ((C Mod 4) * 64).ToString("X2") & vbLf)
            Case "ST"
                StreamOn = True
                Streaming = New Thread(AddressOf Stream) With {.IsBackground = True}
                Streaming.Start()
            Case "KS"
                LogOn = False
                If Logging IsNot Nothing Then Logging.Join()
                SyncLock Stored
                    Stored.Clear()
                End SyncLock
                LogOn = True
                Logging = New Thread(AddressOf Log) With {.IsBackground = True}
                Logging.Start()
            Case "KT"
                Send(Interval.ToString("X") & vbLf)
            Case "KL"
                SyncLock Stored
                    For Each s In Stored
                        Send(s & vbLf)
                    Next
                End SyncLock
                Send("FFFF" & vbLf)
        End Select
    End Sub

    ''' <summary>
    ''' Counts for the input on range R (3 is Auto, the finest range that holds the input): zero at
    ''' 512 and 388 counts for 1.85 V on range 1, ten times finer on range 0 and ten times coarser
    ''' on range 2, kept within 0..1023. R returns the range used.
    ''' </summary>
    Private Function Reading(ByRef R As Integer) As Integer
        Try
            Volts = Double.Parse(File.ReadAllText(VinFile), Globalization.CultureInfo.InvariantCulture)
        Catch ex As Exception
        End Try
        Dim V As Double = Volts
        Dim Auto As Boolean = R = 3
        If Auto Then R = 0
        Dim C As Double
        Do
            C = 512 + V * 388 / 1.85 * 10 ^ (1 - R)
            If Not Auto Or R = 2 Or (C >= 0 And C <= 1023) Then Exit Do
            R += 1
        Loop
        Return Math.Max(0, Math.Min(1023, CInt(C)))
    End Function

    ''' <summary>
    ''' One reading as "ST" sends it: the count times 4 in four hex digits, then the range used.
    ''' </summary>
    Private Function StLine() As String
        Dim R As Integer = Range
        Dim C As Integer = Reading(R)
        Return (C * 4).ToString("X4") & R
    End Function

    Private Sub Stream()
        Dim Clock As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
        Dim N As Long = 0
        While StreamOn
            Send(StLine() & vbLf)
            N += 1
            Dim Wait As Long = N * 10 - Clock.ElapsedMilliseconds
            If Wait > 0 Then Thread.Sleep(CInt(Wait))
        End While
    End Sub

    Private Sub Log()
        Dim Clock As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
        Dim N As Long = 0
        While LogOn
            If Clock.ElapsedMilliseconds >= (N + 1) * Interval * 10 Then
                N += 1
                SyncLock Stored
                    Stored.Add(StLine())
                End SyncLock
            End If
            Thread.Sleep(5)
        End While
    End Sub

    Private Sub Send(Text As String)
        Dim Bytes As Byte() = System.Text.Encoding.ASCII.GetBytes(Text)
        SyncLock Out
            Out.Write(Bytes, 0, Bytes.Length)
            Out.Flush()
        End SyncLock
    End Sub

End Module
