' Runs a serial-connected AD unit from one Windows form and plots what it measures. Commands go
' out one character at a time, each waiting for its echo. Timer1 then drains incoming samples,
' scales them with the stored calibration, averages them, applies the user's curve formula and
' draws them on a 500×400 bitmap. When a page fills, the tail of the plot is copied into a second
' history picture. Start must run before the timer fires, because it opens the port, sets all plot
' scaling through Ini_Plot and arms Timer1. Pause closes the port again. Calibration, port and
' paths persist in an ini file, and display settings go in a separate setting file. Replay pushes
' CSV rows or the unit's stored readings through the same DrawData path.
Imports System.IO
Imports System.Text

Public Class Form1

    ''' <summary>
    ''' Shown in the Version dialog next to the unit's reply to MM.
    ''' </summary>
    Dim Version As String = "d1.03"
    Dim Uversion As String 'ADunit Version
    ''' <summary>
    ''' Start and the replay paths set this to 1 so that DrawData's next call only records its Y as
    ''' the previous point. That keeps the first segment from starting at whatever row was left from
    ''' an earlier run.
    ''' </summary>
    Dim Start_F As Integer = 0
    ''' <summary>
    ''' 1 while an online measurement runs. It gates Stop, Mark, Mean edits, range restarts, the
    ''' soft-zero buttons and the calibration menus.
    ''' </summary>
    Dim Measure As Integer
    ''' <summary>
    ''' Tscale is seconds per 100-pixel division after Ini_Plot converts the unit. Tpoint is the X
    ''' pixel of the next point and Tpoint_P that of the previous one. TpointInc is the pixel step
    ''' per plotted point.
    ''' </summary>
    Dim Tscale, TpointInc, Tpoint, Tpoint_P As Single
    Dim AccCnt, AccCntB As Integer
    ''' <summary>
    ''' Shared receive buffer. Command leaves the two echoed command characters in slots 0 and 1,
    ''' and RecNum parses those two slots as hex.
    ''' </summary>
    Dim RdChr(6) As Char
    ''' <summary>
    ''' AD keeps each plotted input as text and Result the curve-fitted value at the same index.
    ''' SaveData_main writes both out row by row up to ADi.
    ''' </summary>
    Dim AD(66000), Result(66000) As String
    ''' <summary>
    ''' Reset to 0 by Start and by the unit readback in ButtonRePlay_Click.
    ''' </summary>
    Dim ADi As Integer 'AD[] Index
    ''' <summary>
    ''' Running sum of Mean readings, divided down in Timer1_Tick once Mean_B reaches Mean.
    ''' </summary>
    Dim AccAD As Single
    Dim ClbData(501), CalData(501) As String
    Dim iAD As Integer
    Dim Zero As Integer
    ''' <summary>
    ''' Averaged raw counts from GetVin: zero on ranges 0, 1 and 2, and range 1 with the reference
    ''' voltage applied. They are kept as text and saved in the ini file. An empty Vref or ZeroR1
    ''' blocks ButtonStart.
    ''' </summary>
    Dim ZeroR0, ZeroR1, ZeroR2, Vref As String
    ''' <summary>
    ''' Volts per zero-corrected count, derived in Ini_Plot from Vref and ZeroR1.
    ''' </summary>
    Dim Kfactor As Single
    ''' <summary>
    ''' Subtracted from every scaled reading. When SoftZero_Req is non-empty, Timer1_Tick stores the
    ''' next averaged reading here and then clears the request.
    ''' </summary>
    Dim SoftZero As Single = 0
    Dim SoftZero_Req As String = ""
    Dim SetDir As String = ""
    ''' <summary>
    ''' Path of the setting file that SavePara writes and LoadPara reads.
    ''' </summary>
    Dim ParaFile As String = ""
    Dim ParaFileDir As String = ""
    ''' <summary>
    ''' After a data file is chosen this holds the full file path, not a folder. Being non-empty is
    ''' what makes a stop write a CSV.
    ''' </summary>
    Dim DataDir As String = ""
    Dim DataFile As String
    ''' <summary>
    ''' Sequence counter used as a file-name suffix. It is empty when each run overwrites the same
    ''' file.
    ''' </summary>
    Dim DataNo As String = ""
    Dim CurrentF As String
    Dim PortNo As String
    ''' <summary>
    ''' Range code 0 to 3, sent to the unit as "R" followed by the code.
    ''' </summary>
    Dim Range As Integer
    ''' <summary>
    ''' Curve coefficients, 1-based. For a polynomial, ax(1) belongs to the highest power and
    ''' ax(Xdim+1) is the constant.
    ''' </summary>
    Dim ax(10) As Single
    ''' <summary>
    ''' Selects the formula branch in DrawData. It is set only by CurveFitSet.
    ''' </summary>
    Dim FitMode As String = "x"
    Dim Xdim As Integer
    ''' <summary>
    ''' Yposition is pixels per unit and Yzero is the pixel offset of the bottom scale, so a value v
    ''' lands on row 400 - (v*Yposition + Yzero).
    ''' </summary>
    Dim Yposition As Single
    Dim Yzero As Integer
    Dim Ydiv As Integer
    ''' <summary>
    ''' Pages left before auto-stop. 0 means run until Stop.
    ''' </summary>
    Dim Page As Integer = 0
    Dim Cpath As String
    Dim imgPath As String
    Dim SCimg As String
    ''' <summary>
    ''' First character of the unit's MM reply. "d" makes Timer1_Tick read one hex line per sample,
    ''' and any other value makes it read two raw characters. ADmodel_B remembers the last model
    ''' warned about so the warning appears once per change.
    ''' </summary>
    Dim ADmodel As String = "d"
    Dim ADmodel_B As String = ""
    ''' <summary>
    ''' Nonzero only in Mark/div mode, where it is the pixel width of one mark step. In that mode
    ''' only samples taken at a pending mark are plotted.
    ''' </summary>
    Dim TimeFIx As Integer
    ''' <summary>
    ''' Row of the current (ADn) and previous (ADp) plotted point.
    ''' </summary>
    Dim ADn, ADp As Integer
    ''' <summary>
    ''' "over" draws the next segment in orange, and DrawData then clears it.
    ''' </summary>
    Dim OverF As String
    ''' <summary>
    ''' ADr is the reading being processed: raw count first, then volts after Kfactor. ADc is its
    ''' curve-fitted result.
    ''' </summary>
    Dim ADr, ADc As Single
    ''' <summary>
    ''' 999999 from ADHex10 marks a reply that was not hex.
    ''' </summary>
    Dim ADu As Integer
    ''' <summary>
    ''' Becomes 1 at the first page wrap. After that, DrawData no longer resets the start X to 0.
    ''' </summary>
    Dim Scroll_f As Integer
    ''' <summary>
    ''' Mark holds the AD indexes where Mark was pressed and MarkP counts them. A non-empty MarkF is
    ''' a pending mark that Timer1_Tick consumes.
    ''' </summary>
    Dim Mark(100) As Integer
    Dim MarkP As Integer
    Dim MarkF As String = ""
    ''' <summary>
    ''' Computed in ScaleSet. ScaleDraw draws it only when it lies strictly between rows 0 and 400.
    ''' </summary>
    Dim Ybase As Integer    'BaseLine position on draw scale
    ''' <summary>
    ''' Text copy of TextBoxMean, updated only while not measuring. It is the number of raw readings
    ''' averaged per point, and divided by 100 it is the sampling time in seconds written to the
    ''' CSV.
    ''' </summary>
    Dim Mean As String
    ''' <summary>
    ''' Readings accumulated so far toward the next averaged point.
    ''' </summary>
    Dim Mean_B As Integer

    ''' <summary>
    ''' Converts every numeric field to Single only to see whether it parses. The value is thrown
    ''' away. Base and AutoStop may be blank. On any failure it shows one message and returns
    ''' "Error", which callers test before going on.
    ''' </summary>
    Private Function CheckPara() As String
        Dim Ts As Single
        Try
            Ts = TextBoxFscale.Text
            If TextBoxBase.Text <> "" Then Ts = TextBoxBase.Text
            Ts = TextBoxBscale.Text
            Ts = TextTime.Text
            Ts = TextBoxMean.Text
            Ts = TextBoxSampling.Text
            If TextBoxAutoStop.Text <> "" Then Ts = TextBoxAutoStop.Text
        Catch ex As Exception
            MessageBox.Show("Error! 設定が不適当です。")
            Return "Error"
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Iniset runs first so that calibration, settings and scaling are loaded before the bitmaps
    ''' are prepared and the grid is drawn.
    ''' </summary>
    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Iniset()
        Cpath = System.Windows.Forms.Application.UserAppDataPath
        imgPath = Cpath & "\Dimage.bmp"

        SCimg = Cpath & "\Zimage.bmp"


        ' Makes sure a blank bitmap file exists in the app-data folder. Both pictures then hold
        ' editable Bitmaps loaded from these files, and ScaleDraw and DrawData paint into them.
        If My.Computer.FileSystem.FileExists(imgPath) Then
            '既に画像ファイルがある
        Else
            'ファイルが無ければ、空の画像ファイルを作る
            Dim b As New Bitmap(PictureBoxD.Width, PictureBoxD.Height)
            b.Save(imgPath, System.Drawing.Imaging.ImageFormat.Bmp)
        End If
        ' Drawing goes into this in-memory copy. The file on disk stays as first saved.
        PictureBoxD.Image = New System.Drawing.Bitmap(imgPath)

        If My.Computer.FileSystem.FileExists(SCimg) Then
            '既に画像ファイルがある
        Else
            'ファイルが無ければ、空の画像ファイルを作る
            Dim b As New Bitmap(PictureBoxD.Width, PictureBoxD.Height)
            b.Save(SCimg, System.Drawing.Imaging.ImageFormat.Bmp)
        End If
        PictureBoxZ.Image = New System.Drawing.Bitmap(SCimg)
        ScaleDraw("full")

    End Sub

    Private Sub Iniset()
        ' Line order here must match the order Form1_FormClosing writes: port, ZeroR0, ZeroR1,
        ' ZeroR2, Vref, ParaFile, DataDir.
        Dim Fname As String = System.Windows.Forms.Application.UserAppDataPath & "\Set_Dlog.ini"

        If My.Computer.FileSystem.FileExists(Fname) Then
            Try
                Using inifile As New System.IO.StreamReader(Fname, System.Text.Encoding.Default)
                    ComboBoxPort.Text = inifile.ReadLine()
                    ZeroR0 = inifile.ReadLine
                    ZeroR1 = inifile.ReadLine
                    ZeroR2 = inifile.ReadLine
                    Vref = inifile.ReadLine
                    ParaFile = inifile.ReadLine
                    DataDir = inifile.ReadLine()
                    ' DataFile takes the same stored path as DataDir.
                    DataFile = DataDir
                    TextBoxSet.Text = ParaFile
                    TextBoxData.Text = DataFile
                End Using
            Catch ex As Exception
                ToolTip1.Show(ex.Message, Me, 100, 44, 300000)
            End Try
            ' Loads the setting file named in the ini. LoadPara ends with ScaleSet.
            LoadPara()

        Else
            ' With no ini, only the scale is set and the user is told to calibrate.
            ScaleSet()
            MsgBox("最初にSetメニューの中の calibration （Zero と 1.85V veference）の設定を行ってください。")
        End If

    End Sub

    ''' <summary>
    ''' Starts only when no measurement is running. Normal mode begins online acquisition. Offline
    ''' mode programs the unit with its range and sampling interval, then closes the port without
    ''' plotting.
    ''' </summary>
    Private Sub ButtonStart_Click(sender As System.Object, e As System.EventArgs) Handles ButtonStart.Click
        Dim TMCMD As Integer
        Dim TM As String

        If CheckPara() = "Error" Then Exit Sub
        ' Applies the current scale fields before starting so the mapping matches what is shown.
        ScaleSet()
        If Vref = "" Or ZeroR1 = "" Then
            MsgBox("Setメニューの中の　Calibration が必要です。")

        Else
            If Measure = 0 Then
                If RadioButtonNormal.Checked Then
                    Start()
                    Measure = 1

                Else
                    If MsgBox("Offline measurement is set.", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then Exit Sub
                    SerialPort.PortName = ComboBoxPort.Text
                    SerialPort.DtrEnable = True
                    SerialPort.RtsEnable = True
                    SerialPort.Open()
                    Command("KP")
                    Command("T7")
                    Command("R" & Range)
                    Command("JS")
                    Command("KI")
                    ' Sampling seconds times 100, as an integer, sent as zero-padded hex. Example:
                    ' 0.5 s gives 50, which is "32", sent as "00000032".
                    TMCMD = CInt(CSng(TextBoxSampling.Text) * 100)
                    TM = Convert.ToString(TMCMD, 16)
                    Send8Ch(TM)
                    Command("KS")
                    SerialPort.Close()

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the port and clears the index and marks. It asks the unit for its model, rebuilds plot
    ''' scaling, then sends the setup commands and the start command. Timer1 takes over reading from
    ''' here.
    ''' </summary>
    Private Sub Start()
        SerialPort.PortName = ComboBoxPort.Text
        SerialPort.DtrEnable = True
        SerialPort.RtsEnable = True
        SerialPort.Open()
        ADi = 0
        MarkP = 0
        MarkF = ""
        TextBoxMark.Text = ""

        Command("KP")
        Command("MM")
        ' The model reply arrives as a line after the MM echo, and only its first character is
        ' kept.
        Dim ModelName As String = SerialPort.ReadLine
        ADmodel = Mid(ModelName, 1, 1)

        If ADmodel <> "d" And ADmodel_B <> ADmodel Then
            MsgBox("ADunitが旧バージョンです。　正常に動作しませんので、PICを交換してください。")
            ADmodel_B = ADmodel
        End If

        ' Must come after the model check. It reparses the curve, recomputes Kfactor and clears
        ' the plot before any sample arrives.
        Ini_Plot()

        Command("T7")
        Command("JS")
        Command("R" & Range)
        ButtonStart.ForeColor = Color.Red
        ButtonStart.Text = "Measure"
        Command("KP")
        Command("ST")

        ' The timer runs only if the form itself is enabled.
        Timer1.Enabled = Me.Enabled
        AccAD = 0
        ' Makes the first sample set only the previous row, so no line is drawn from an old
        ' position.
        Start_F = 1
    End Sub


    Private Sub Ini_Plot()
        Page = 0
        ' A blank AutoStop leaves Page at 0, which means no page limit.
        If TextBoxAutoStop.Text <> "" Then Page = TextBoxAutoStop.Text
        Dim Pid As String

        CurveFitSet()
        Tscale = CSng(TextTime.Text)
        TimeFIx = 0
        Pid = ComboBoxTime.Text
        ' Converts the division setting to seconds. An unlisted unit leaves Tscale as typed, in
        ' seconds.
        Select Case Pid
            Case "Sec/div"
            Case "Min/div"
                Tscale *= 60
            Case "Hour/div"
                Tscale *= 3600
            Case "Day/div"
                Tscale = Tscale * 3600 * 24
            Case "Mark/div"
                ' Pixels per mark, stored as an Integer. Example: 5 marks per division gives 100 /
                ' 5 = 20 px, and 3 gives 33 after rounding.
                TimeFIx = 100 / Tscale
        End Select
        ' Pixels per point equal Mean/Tscale: one point lasts Mean/100 s, and one second spans
        ' 100/Tscale px. Example: Mean 100 at 1 Min/div (Tscale 60) gives 1.67 px per point.
        TpointInc = CSng(Mean) / Tscale    '100mS/ Tscale /10mS 
        Mean_B = 0
        Tpoint = 1
        If TimeFIx > 0 Then
            Tpoint_P = 0
            Tpoint = TimeFIx
        End If
        ' 1.85 V over ten times the range-1 span between reference and zero. ADHex10 also
        ' multiplies range-1 differences by 10. Example: Vref 700 and ZeroR1 600 give 0.00185 V
        ' per count, so a range-1 raw 700 becomes (700-600)*10 = 1000, which is 1.85 V.
        Kfactor = 1.85 / ((CSng(Vref) - CSng(ZeroR1)) * 10)

        ScaleDraw("full")
        TextBoxCtime.Text = "0"
        Scroll_f = 0
    End Sub

    ''' <summary>
    ''' "full" also clears the history picture, and any other value repaints only the live plot. It
    ''' draws a 100-pixel grid (4 vertical and 3 horizontal lines) plus the baseline, then
    ''' invalidates both boxes so they repaint from the bitmaps.
    ''' </summary>
    Private Sub ScaleDraw(Fill As String)
        Dim g As System.Drawing.Graphics
        g = System.Drawing.Graphics.FromImage(PictureBoxD.Image)
        Dim gz As System.Drawing.Graphics
        gz = System.Drawing.Graphics.FromImage(PictureBoxZ.Image)
        Dim blueBrush As SolidBrush
        blueBrush = New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(250, 255, 255, 230))
        If Fill = "full" Then
            gz.FillRectangle(blueBrush, 1, 1, 200, 400)
        End If
        g.FillRectangle(blueBrush, 1, 1, 500, 400)
        Dim myPen As System.Drawing.Pen
        myPen = New System.Drawing.Pen(System.Drawing.Color.Blue, 1)
        g.DrawRectangle(myPen, 0, 0, 501, 401)
        gz.DrawRectangle(myPen, 0, 0, 200, 401)
        Dim i As Integer

        For i = 1 To 4
            g.DrawLine(myPen, i * 100, 1, i * 100, 400)
        Next
        For i = 1 To 3
            g.DrawLine(myPen, 1, i * 100, 500, i * 100)
        Next

        myPen = New System.Drawing.Pen(System.Drawing.Color.FromArgb(240, 190, 190, 0))
        If Ybase < 400 And Ybase > 0 Then g.DrawLine(myPen, 1, Ybase, 500, Ybase)

        g.Dispose()
        gz.Dispose()
        PictureBoxD.Invalidate()
        PictureBoxZ.Invalidate()
    End Sub


    ''' <summary>
    ''' Sends P and throws away incoming bytes until a P echo arrives, which drains samples already
    ''' in flight. It then sends U and a newline, reading one reply byte for each. It closes the
    ''' port, so acquisition can resume only through Start.
    ''' </summary>
    Private Sub Pause()
        'ADunitをPause にする
        Timer1.Enabled = False
        SerialPort.Write("P")
        Do
            While SerialPort.BytesToRead < 1
            End While
            SerialPort.Read(RdChr, 0, 1)
        Loop While RdChr(0) <> "P"

        SerialPort.Write("U")
        While SerialPort.BytesToRead < 1
        End While
        SerialPort.Read(RdChr, 0, 1)
        SerialPort.Write(vbLf)
        While SerialPort.BytesToRead < 1
        End While
        SerialPort.Read(RdChr, 0, 1)

        ButtonStart.ForeColor = Color.Black
        ButtonStart.Text = "Start"
        SerialPort.Close()
    End Sub

    ''' <summary>
    ''' Accepts only 0–9 and uppercase A–F, using neighbouring characters as bounds ("/" before "0",
    ''' ":" after "9", "@" before "A", "G" after "F"). Returns the byte value 0–255, for example
    ''' "3F" gives 63. Anything else, lowercase included, gives 256.
    ''' </summary>
    Private Function RecNum() As Integer
        If ((RdChr(0) > "/" And RdChr(0) < ":") Or (RdChr(0) > "@" And RdChr(0) < "G")) And _
            ((RdChr(1) > "/" And RdChr(1) < ":") Or (RdChr(1) > "@" And RdChr(1) < "G")) Then
            Return CInt("&H" & RdChr(0) & RdChr(1))

        Else
            Return 256  '1Byte READ ERROR
        End If

    End Function

    ''' <summary>
    ''' The last character of A is the range digit and the rest is hex. Example: "0C801" gives
    ''' 0x0C80 = 3200, divided by 4 is 800. With ZeroR1 600 that becomes (800-600)*10 = 2000. A
    ''' range digit other than 0–2 leaves the count without zero correction.
    ''' </summary>
    Private Function ADHex10(ByVal A As String) As Integer
        'AD 16進数（PIC値）を10進数に変換し、設定された Zero からの差を求める
        Dim Shex As String
        Dim Char1 As String
        Dim AD As Integer
        Dim slen As Integer = Len(A)
        Dim flg_op As String
        flg_op = Mid(A, (slen), 1)

        A = Mid(A, 1, slen - 1)
        slen = slen - 1
        ' Every hex character is checked before conversion. Any other character returns the 999999
        ' marker that Timer1_Tick and the readback test.
        While slen > 0
            Char1 = Mid(A, slen, 1)
            If Char1 < "0" Or (Char1 > "9" And Char1 < "A") Or Char1 > "F" Then
                Return 999999
            End If
            slen -= 1

        End While
        Shex = "&H0" & A
        ' Integer assignment rounds the quotient, so 3202/4 = 800.5 becomes 800 under banker's
        ' rounding.
        AD = CInt(Shex) / 4
        Select Case flg_op
            Case "0"
                AD = AD - CInt(ZeroR0)
            Case "1"
                AD = (AD - CInt(ZeroR1)) * 10
            Case "2"
                AD = (AD - CInt(ZeroR2)) * 100
        End Select

        Return AD
    End Function

    ''' <summary>
    ''' Sends only the first two characters of A, waiting for an echo of each, then a newline whose
    ''' reply byte is discarded. The two echoes are left in RdChr for callers such as the unit-check
    ''' dialog.
    ''' </summary>
    Private Sub Command(ByVal A As String)
        '１文字ずつ送りPICで取り込み。受け取りを待ち、Newline code を挿入
        Dim Cin0(1), Cin1(1), Back(1) As Char

        SerialPort.Write(Mid(A, 1, 1))
        While SerialPort.BytesToRead < 1
        End While
        SerialPort.Read(Cin0, 0, 1)
        SerialPort.Write(Mid(A, 2, 1))
        While SerialPort.BytesToRead < 1
        End While
        SerialPort.Read(Cin1, 0, 1)

        SerialPort.Write(vbLf)
        While SerialPort.BytesToRead < 1
        End While
        SerialPort.Read(Back, 0, 1)

        RdChr(0) = Cin0(0)
        RdChr(1) = Cin1(0)
    End Sub

    ''' <summary>
    ''' Left-pads A with zeros to 8 characters and sends each one after the echo of the previous. It
    ''' finishes with a newline and one reply byte. Only the first 8 characters go out if A is
    ''' longer.
    ''' </summary>
    Private Sub Send8Ch(ByVal A As String)
        Dim Cin0(1) As Char
        Dim str0 As String = ""
        Dim pad As Integer = 8 - A.Length
        While pad > 0
            str0 &= "0"
            pad -= 1
        End While
        str0 &= A
        For i = 1 To 8
            SerialPort.Write(Mid(str0, i, 1))
            While SerialPort.BytesToRead < 1
            End While
            SerialPort.Read(Cin0, 0, 1)
        Next
        SerialPort.Write(vbLf)

        While SerialPort.BytesToRead < 1
        End While
        SerialPort.Read(Cin0, 0, 1)
    End Sub


    ''' <summary>
    ''' Selects the given range, then averages four QQ readings. Each reading is a 2-character hex
    ''' byte followed by 3 characters whose first two form a second byte. It is combined as high*4 +
    ''' low/64. Example: "C8" and "C0…" give 200*4 + 3 = 803.
    ''' </summary>
    Private Function GetVin(ByVal Range As String) As String
        Dim AD As Integer
        Dim ADsum As Integer = 0
        Command(Range)

        For i = 1 To 4
            Command("QQ")

            While SerialPort.BytesToRead < 2
            End While
            SerialPort.Read(RdChr, 0, 2)
            AD = RecNum()

            While SerialPort.BytesToRead < 3
            End While
            SerialPort.Read(RdChr, 0, 3)
            ' The third character read here is consumed but not parsed, because RecNum looks only
            ' at the first two.
            AD = AD * 4 + RecNum() / 64

            ADsum = ADsum + AD
        Next
        ' Integer division result is rounded back into an Integer. The return value becomes the
        ' text stored in the calibration fields.
        ADsum = ADsum / 4
        Return ADsum
    End Function

    ''' <summary>
    ''' Disables itself while it works so ticks cannot overlap, and drains every complete sample
    ''' already buffered. It rearms at the end unless DrawData signalled the end of auto-stop.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        Dim oxs As String
        Dim Adflg As String

        Timer1.Enabled = False
        Adflg = ""

        While True
            If ADmodel = "d" Then
                ' For the "d" model, a line is read only once at least 5 bytes are buffered. Fewer
                ' means the sample is incomplete, so the loop waits for the next tick.
                If SerialPort.BytesToRead < 5 Then Exit While
                oxs = SerialPort.ReadLine
                TextBoxX.Text = oxs
                ADu = ADHex10(oxs)
                ADr = ADu

            Else
                If SerialPort.BytesToRead < 2 Then Exit While
                SerialPort.Read(RdChr, 0, 2)
                ADu = RecNum()
                ADr = ADu * 4 - 512

            End If

            ' After END the loop keeps reading only to empty the buffer, and processes nothing
            ' more.
            If Adflg = "END" Then Continue While

            If ADu = 999999 Then
                ButtonStart.ForeColor = Color.Red
                ButtonStart.Text = "Error"
                Exit While
            End If
            If ADr > 100000 Then OverF = "over"

            ' With Mean 1 every reading is plotted. Otherwise readings are summed until Mean_B
            ' reaches Mean, so Mean 10 turns 10 readings into one averaged point.
            If CInt(Mean) = 1 Then
            Else
                AccAD += ADr
                Mean_B += 1
                If CInt(Mean) = Mean_B Then
                    ADr = AccAD / Mean_B
                    AccAD = 0
                    Mean_B = 0
                Else
                    Continue While
                End If
            End If

            ADr *= Kfactor
            ' The offset is captured before subtraction, so the captured point itself becomes zero
            ' on the plot.
            If SoftZero_Req <> "" Then
                SoftZero_Req = ""
                SoftZero = ADr
            End If
            ' The mV box shows the value before the soft zero is removed.
            TextBoxmV.Text = ADr * 1000
            ADr -= SoftZero
            AD(ADi) = CStr(ADr)
            ' Time mode records a pending mark at the current index and plots every point. The
            ' index stops advancing at 65531, so later points overwrite that slot.
            If TimeFIx = 0 Then
                If MarkF <> "" Then
                    MarkF = ""
                    Mark(MarkP) = ADi
                    MarkP += 1
                End If
                Adflg = DrawData("")
                Result(ADi) = CStr(ADc)
                If ADi < 65531 Then ADi += 1
            Else
                ' Mark/div mode plots and stores a point only when a mark is pending. Mark(MarkP)
                ' was already set by ButtonMark_Click.
                If MarkF <> "" Then
                    Adflg = DrawData("")
                    Result(ADi) = CStr(ADc)
                    MarkF = ""
                    MarkP += 1
                    ADi += 1
                End If
            End If
        End While

        ' Auto-stop finished: stop the unit, write the CSV if a data file is set, and leave
        ' measuring state.
        If Adflg = "END" Then
            'ADunitを停止する
            Pause()
            If DataDir <> "" Then SaveData()
            Measure = 0

        Else
            Timer1.Enabled = Me.Enabled

        End If

    End Sub

    ''' <summary>
    ''' Applies FitMode to ADr to get ADc, converts it to a row, draws from the previous point,
    ''' advances X and handles page wrap. A non-empty p marks a replay, which asks before each new
    ''' page. It returns "END" when auto-stop runs out or replay is declined, and " " otherwise.
    ''' </summary>
    Private Function DrawData(p As String) As String
        Dim g As System.Drawing.Graphics
        g = System.Drawing.Graphics.FromImage(PictureBoxD.Image)
        ADc = 0
        Try
            Select Case FitMode
                Case "x"
                    ADc = ADr
                Case "ax+b"
                    ADc = ax(1) * ADr + ax(2)
                ' Polynomial evaluation: ADc = ax(Xdim+1) + the sum of ax(i)·x^(Xdim-i+1).
                ' Example: Xdim 2 with ax 1, 2, 3 gives x² + 2x + 3.
                Case "ax*(n)"
                    ADc = ax(Xdim + 1)
                    For i = Xdim To 1 Step -1
                        ADc += ax(i) * ADr ^ (Xdim - i + 1)
                    Next
                Case "aLog(x)"
                    ' Log, power and exponential need a positive input. Otherwise ADc stays 0 and
                    ' the Start button shows Error.
                    If ADr > 0 Then
                        ADc = ax(1) * Math.Log(ADr) + ax(2)
                    Else
                        ButtonStart.Text = "Error"
                        ButtonStart.ForeColor = Color.Red
                    End If
                Case "ax*(b)"
                    If ADr > 0 Then
                        ADc = ax(1) * Math.Exp(ax(2) * Math.Log(ADr))
                    Else
                        ButtonStart.Text = "Error"
                        ButtonStart.ForeColor = Color.Red
                    End If


                Case "ae*(bx)"
                    If ADr > 0 Then
                        ADc = ax(1) * Math.Exp(ax(2) * ADr)
                    Else
                        ButtonStart.Text = "Error"
                        ButtonStart.ForeColor = Color.Red
                    End If

            End Select
            ADp = ADn
            ' Example: Yposition 100, Yzero 200 and ADc 1.5 give row 400 - (150 + 200) = 50.
            ADn = 400 - (CInt(ADc * Yposition) + Yzero)
            ' In Mark/div mode both ends share the new row, so each mark draws a horizontal step.
            If TimeFIx > 0 Then ADp = ADn

        Catch ex As Exception
            ButtonStart.Text = "Error"
            ButtonStart.ForeColor = Color.Red
        End Try

        ' Clamping keeps off-scale values on the top or bottom edge.
        If ADn < 1 Then ADn = 1
        If ADn > 400 Then ADn = 400

        ' The first point after Start or replay only sets the previous row. In time mode it
        ' returns without drawing.
        If Start_F = 1 Then
            Start_F = 0
            ADp = ADn
            If TimeFIx = 0 Then
                GoTo ExitFunction
            End If
        End If
        ' Only before the first wrap, and only while Tpoint is still 1, does the first segment
        ' start at X 0.
        If Tpoint = 1 And Scroll_f = 0 Then Tpoint_P = 0
        Dim ix As Integer = CInt(Tpoint)
        Dim ixp As Integer = CInt(Tpoint_P)

        '並んだ点を接続すると y=xで直線が表現できない。並んだ点に線があると見にくいが
        If OverF = "" Then
            g.DrawLine(Pens.Red, ixp, ADp, ix, ADn)    'y 加工データを書く
        Else
            g.DrawLine(Pens.Orange, ixp, ADp, ix, ADn)    'y 加工データを書く
            OverF = ""
        End If

        Tpoint_P = Tpoint
        If TimeFIx = 0 Then
            Tpoint = Tpoint + TpointInc
        Else
            Tpoint = Tpoint + 100 / Tscale
        End If
        ' Wrap point. Auto-stop counts down here: AutoStop 3 returns END on the third wrap, after
        ' three full pages.
        If Tpoint > 501 Then 'Scroll
            Scroll_f = 1
            If p <> "" Then
                If MessageBox.Show("Next Page ?", "", MessageBoxButtons.YesNo) = DialogResult.No Then
                    GoTo ExitEND
                End If
            ElseIf Page > 0 Then
                Page -= 1
                If Page = 0 Then GoTo ExitEND
            End If

            Dim bmpBAK As Bitmap
            bmpBAK = PictureBoxD.Image
            Dim gBAK As Graphics = Graphics.FromImage(PictureBoxZ.Image)
            ' Copies the live plot from column 301 rightward into the history bitmap at (1,1), so
            ' the history view keeps the end of the finished page.
            Dim srcRect As New Rectangle(301, 1, 500, 400)
            gBAK.DrawImage(bmpBAK, 1, 1, srcRect, GraphicsUnit.Pixel)
            gBAK.Dispose()
            PictureBoxZ.Invalidate()

            Tpoint_P = 0
            Tpoint = TpointInc
            If TimeFIx > 0 Then
                Tpoint_P = 0
                Tpoint = TimeFIx
            Else
                ' The elapsed-time box adds five divisions of TextTime, in the unit shown in
                ' ComboBoxTime.
                TextBoxCtime.Text = CSng(TextTime.Text) * 5 + CSng(TextBoxCtime.Text)
            End If

            ' "half" repaints only the live plot and keeps the history just copied.
            ScaleDraw("half")
        End If

ExitFunction:
        g.Dispose()
        PictureBoxD.Invalidate()

        Return " "
ExitEND:
        g.Dispose()
        PictureBoxD.Invalidate()
        Return "END"
    End Function

    ''' <summary>
    ''' When the last "_" sits just before the ".", DataNo is incremented and appended. Example:
    ''' run_.csv gives run_1.csv, then run_2.csv. Otherwise the same file is overwritten each run.
    ''' </summary>
    Private Sub SaveData()
        Dim exten As Integer = DataFile.LastIndexOf(".")
        Dim mrk As Integer = DataFile.LastIndexOf("_")

        If (exten - 1) = mrk And DataNo = "" Then DataNo = "0"
        If DataNo <> "" Then
            DataNo = CInt(DataNo) + 1
            ' exten is the 0-based index of ".", so the first exten characters run up to and
            ' including the "_".
            CurrentF = Mid(DataFile, 1, exten)
            CurrentF += DataNo + ".csv"
        Else
            CurrentF = DataFile
        End If
        TextBoxData.Text = CurrentF

        ' Sampling time in seconds is Mean/100.
        SaveData_main(CurrentF, CSng(Mean) / 100, ADi)

    End Sub

    Sub SaveData_main(fname As String, sample As Single, ai As Integer)
        Try
            Dim sw As New System.IO.StreamWriter(fname, False, System.Text.Encoding.Default)
            sw.WriteLine("Data with welraRio")
            sw.WriteLine("Date," & Date.Now.ToString("g"))
            sw.WriteLine("Sampling Time(Sec)," & sample)
            sw.WriteLine("Number of Data," & ai)
            sw.WriteLine("Curve fit,," & TextBoxCurve.Text)

            sw.WriteLine("Input(Volt),Mark,Result")
            Dim mp As Integer = 0

            For i = 0 To ADi - 1
                ' Marks are recorded in rising index order, so one pointer walking the Mark array
                ' finds each one. The second column gets the 1-based mark number.
                If MarkP > mp And Mark(mp) = i Then
                    mp += 1
                    sw.WriteLine(AD(i) & "," & mp & "," & Result(i))
                Else

                    sw.WriteLine(AD(i) & ",," & Result(i))

                End If
            Next
            sw.Close()

        Catch ex As Exception

            ToolTip1.Show(ex.Message, Me, 100, 44, 300000)
        End Try

    End Sub


    ''' <summary>
    ''' Removes all spaces and keeps the text after "=". It then picks the form in this order: "x"
    ''' alone, any "ln", any "e", then the x forms. Every successful parse exits early. A missing
    ''' "=", no "x", or a parse error falls through to the error message.
    ''' </summary>
    Private Sub CurveFitSet()
        Dim Fomula As String
        Dim sln As Integer
        Dim sp As Integer
        Dim Ts As String
        Dim i As Integer

        Try
            Fomula = TextBoxCurve.Text
            sln = Fomula.Length
            sp = Fomula.IndexOf(" ")
            While sp > -1
                If sp = 0 Then
                    Fomula = Mid(Fomula, 2, sln - 1)
                ElseIf sp = sln - 1 Then
                    Fomula = Mid(Fomula, 1, sln - 1)
                Else
                    Fomula = Mid(Fomula, 1, sp) & Mid(Fomula, sp + 2, sln - sp - 1)
                End If
                sln = Fomula.Length
                sp = Fomula.IndexOf(" ")
            End While

            sp = Fomula.IndexOf("=")

            If sp = -1 Then GoTo ErrorExit
            ' Everything after "=" is kept. For example "y=2.1x-0.76" leaves "2.1x-0.76".
            Fomula = Mid(Fomula, sp + 2, sln - sp - 1)
            If Fomula = "x" Then
                FitMode = "x"
                Exit Sub
            End If

            ' Example "19.1ln(x)-16.7": "ln" is at index 4, so a = 19.1, and the text from the
            ' character after ")" gives b = -16.7.
            sp = Fomula.IndexOf("ln")
            If sp > -1 Then
                FitMode = "aLog(x)"
                ax(1) = Single.Parse(Mid(Fomula, 1, sp))
                ax(2) = Single.Parse(Mid(Fomula, sp + 6, Fomula.Length - sp - 5))
                Exit Sub
            End If

            ' Any "e" selects a·e^(bx). Example "5.9e0.089x" gives a = 5.9 and b = 0.089, with the
            ' trailing x dropped.
            sp = Fomula.IndexOf("e")
            If sp > -1 Then
                FitMode = "ae*(bx)"
                ax(1) = Single.Parse(Mid(Fomula, 1, sp))
                ax(2) = Single.Parse(Mid(Fomula, sp + 2, Fomula.Length - sp - 2))
                Exit Sub
            End If

            sp = Fomula.IndexOf("x")
            If sp > -1 Then
                If Fomula.Length = sp + 1 Then
                    FitMode = "ax+b"
                    ax(1) = Single.Parse(Mid(Fomula, 1, sp))
                    ax(2) = 0
                    Exit Sub
                End If

                ' The character after x decides the form. A sign means a linear form, for example
                ' "2.1x-0.76" gives a = 2.1 and b = -0.76. Otherwise the character after the
                ' exponent's first digit is checked. No sign there, as in "1.96x1.0055", means a
                ' power law with b = 1.0055.
                Ts = Mid(Fomula, sp + 2, 1)
                If Ts = "+" Or Ts = "-" Then
                    FitMode = "ax+b"
                    ax(1) = Single.Parse(Mid(Fomula, 1, sp))
                    ax(2) = Single.Parse(Mid(Fomula, sp + 2, Fomula.Length - sp - 1))
                    Exit Sub
                End If

                Ts = Mid(Fomula, sp + 3, 1)
                If Ts <> "-" And Ts <> "+" Then
                    FitMode = "ax*(b)"
                    ax(1) = Single.Parse(Mid(Fomula, 1, sp))
                    ax(2) = Single.Parse(Mid(Fomula, sp + 2, Fomula.Length - sp - 1))
                    Exit Sub
                End If

                ' Polynomial: the digit after the first x is the degree, so single-digit exponents
                ' only. Terms are read in descending order, and each consumed term is cut from the
                ' front. Example "-0.3x4+1.08x3-0.2x2+1.9x+0.21" gives ax = -0.3, 1.08, -0.2, 1.9,
                ' with the leftover "+0.21" as ax(5).
                FitMode = "ax*(n)"
                Xdim = CInt(Mid(Fomula, sp + 2, 1))
                For i = 1 To Xdim
                    ax(i) = 0
                    sp = Fomula.IndexOf("x")
                    If sp > 0 Then
                        If i < Xdim Then
                            If CInt(Mid(Fomula, sp + 2, 1)) = Xdim - i + 1 Then
                                ax(i) = Single.Parse(Mid(Fomula, 1, sp))
                                If Fomula.Length > sp + 2 Then Fomula = Mid(Fomula, sp + 3, Fomula.Length - sp - 2)

                            End If
                        End If
                        If i = Xdim Then
                            ax(i) = Single.Parse(Mid(Fomula, 1, sp))
                            If Fomula.Length > sp + 2 Then Fomula = Mid(Fomula, sp + 2, Fomula.Length - sp - 1)

                        End If
                    End If
                Next
                ' After the loop i equals Xdim+1, so this slot receives the constant term.
                ax(i) = 0
                If sp >= 0 Then
                    ax(i) = Single.Parse(Fomula)
                End If
                Exit Sub

            End If
        Catch ex As Exception

        End Try
ErrorExit:
        MessageBox.Show("Error !  設定をやり直してください。")
    End Sub

    Private Sub PortToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles PortToolStripMenuItem1.Click
        ComboBoxPort.Items.Clear()
        ' Lists every port name and leaves the last one selected.
        For Each sp As String In My.Computer.Ports.SerialPortNames
            ComboBoxPort.Items.Add(sp)
            ComboBoxPort.Text = sp
        Next
    End Sub

    Private Sub ComboBoxPort_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBoxPort.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Stop pauses the unit and writes the CSV only while measuring. Otherwise it just clears the
    ''' flag.
    ''' </summary>
    Private Sub ButtonStop_Click(sender As System.Object, e As System.EventArgs) Handles ButtonStop.Click
        If Measure = 1 Then
            Pause()
            If DataDir <> "" Then SaveData()
        End If

        Measure = 0
    End Sub

    Private Sub TextTime_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextTime.TextChanged
    End Sub

    Private Sub CurveFit_x_Click(sender As System.Object, e As System.EventArgs)
        FitMode = "x"
    End Sub

    ''' <summary>
    ''' While measuring, stores the current index and flags a pending mark, up to 100 marks.
    ''' Timer1_Tick advances MarkP when it consumes the flag. When idle, it clears the mark count.
    ''' </summary>
    Private Sub ButtonMark_Click(sender As System.Object, e As System.EventArgs) Handles ButtonMark.Click
        If Measure = 1 Then
            If MarkP < 100 Then
                Mark(MarkP) = ADi
                TextBoxMark.Text = CStr(MarkP + 1)
                MarkF = "mark"
            End If

        Else
            MarkP = 0
            TextBoxMark.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Example: full 2 and bottom -2 give Yposition 100 and Yzero 200, so value 0 sits on row 200
    ''' and a baseline of 1 on row 100. Only the mapping changes, and points already drawn keep the
    ''' old scale.
    ''' </summary>
    Private Sub ScaleSet()
        Dim Ymin, Ymax, Ybs As Single
        If CheckPara() = "Error" Then Exit Sub
        Ymax = CSng(TextBoxFscale.Text)
        Ymin = CSng(TextBoxBscale.Text)
        Yposition = 400 / (Ymax - Ymin)
        Yzero = -Ymin * Yposition
        If Ymax < Ymin Then
            MessageBox.Show("Error")
        Else
            Ybase = 0
            If TextBoxBase.Text <> "" Then
                Ybs = CSng(TextBoxBase.Text)
                If Ymax < Ybs Then
                    MessageBox.Show("Error")
                    Exit Sub
                Else
                    Ybase = 400 - (Yposition * Ybs + Yzero)
                End If
            End If
            ' Black means the entered scale is applied. Edits to the scale fields turn it red
            ' again.
            ButtonScaleSet.ForeColor = Color.Black
        End If
    End Sub

    Private Sub ButtonScaleSet_Click(sender As System.Object, e As System.EventArgs) Handles ButtonScaleSet.Click
        ScaleSet()
    End Sub

    Private Sub TextBoxFscale_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBoxFscale.TextChanged
        ButtonScaleSet.ForeColor = Color.Red
    End Sub

    Private Sub TextBoxBscale_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBoxBscale.TextChanged
        ButtonScaleSet.ForeColor = Color.Red
    End Sub

    Private Sub CurveFit_AeX_Click(sender As System.Object, e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Reverting the text during a measurement keeps Mean fixed, so averaging and X spacing stay
    ''' consistent.
    ''' </summary>
    Private Sub TextBoxMean_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBoxMean.TextChanged
        If Measure = 0 Then
            Mean = TextBoxMean.Text
        Else
            TextBoxMean.Text = Mean
        End If
    End Sub

    ''' <summary>
    ''' Writes the ini in the same line order Iniset reads, then offers to save the display
    ''' settings.
    ''' </summary>
    Private Sub Form1_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim SaveAns As DialogResult

        Dim Fname As String = System.Windows.Forms.Application.UserAppDataPath & "\Set_Dlog.ini"
        Try
            Using inifile As New System.IO.StreamWriter(Fname, False, System.Text.Encoding.Default)
                inifile.WriteLine(ComboBoxPort.Text)
                inifile.WriteLine(ZeroR0)
                inifile.WriteLine(ZeroR1)
                inifile.WriteLine(ZeroR2)
                inifile.WriteLine(Vref)
                inifile.WriteLine(ParaFile)
                inifile.WriteLine(DataDir)
            End Using
        Catch ex As Exception
            ToolTip1.Show(ex.Message, Me, 100, 44, 300000)
        End Try
        SaveAns = MessageBox.Show("Save setting file ?", "", System.Windows.Forms.MessageBoxButtons.YesNo)
        If SaveAns = Windows.Forms.DialogResult.Yes Then SavePara()

    End Sub


    ''' <summary>
    ''' With the input shorted, stores the averaged raw zero for each of the three ranges.
    ''' </summary>
    Private Sub ZeroToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ZeroToolStripMenuItem.Click
        If Measure = 0 Then
            SerialPort.PortName = ComboBoxPort.Text
            SerialPort.DtrEnable = True
            SerialPort.RtsEnable = True
            SerialPort.Open()

            If MsgBox("Short-circuit Input.  Ready ?", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then  'Zero
                ZeroR0 = GetVin("R0")
                ZeroR1 = GetVin("R1")
                ZeroR2 = GetVin("R2")
                TextBoxComment.Text = "Zero=" & CInt(ZeroR0) - 512
            End If
            SerialPort.Close()

        End If

    End Sub

    ''' <summary>
    ''' Stores the range-1 raw count with the reference voltage applied. Ini_Plot uses it to derive
    ''' Kfactor.
    ''' </summary>
    Private Sub Reference185VToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles Reference185VToolStripMenuItem.Click
        If Measure = 0 Then
            '1.85V
            SerialPort.PortName = ComboBoxPort.Text
            SerialPort.DtrEnable = True
            SerialPort.RtsEnable = True
            SerialPort.Open()
            If MsgBox("Input Standard Voltage.  Ready ?", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then  'Vref
                Vref = GetVin("R1")
                TextBoxComment.Text = "Vref=" & CInt(Vref) - 512
            End If
            SerialPort.Close()
        End If

    End Sub


    ''' <summary>
    ''' Unknown text keeps the current range. While measuring, a real change restarts acquisition
    ''' through Pause and Start so the new R command is sent. That restart also clears the plot.
    ''' </summary>
    Private Sub ComboBoxRange_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBoxRange.SelectedIndexChanged
        Dim Ir = Range
        Dim str = ComboBoxRange.Text
        Select Case str
            Case "0.2V"
                Ir = 0
            Case "2V"
                Ir = 1
            Case "20V"
                Ir = 2
            Case "Auto"
                Ir = 3
        End Select
        If Measure = 0 Then
            Range = Ir
        Else
            If Ir <> Range Then
                Range = Ir
                Pause()
                Start()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Converts the click to plot coordinates using the picture box's own position, then
    ''' inverts the vertical mapping. Example: row 150 with 100 / 200 gives 0.5.
    ''' </summary>
    Private Sub PictureBoxD_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxD.Click
        ' PointToClient gives form coordinates. Subtracting the box's Left and Top is correct only
        ' while the box sits directly on the form.
        Dim p As Point = Me.PointToClient(System.Windows.Forms.Cursor.Position)
        Dim gc As System.Drawing.Graphics = PictureBoxD.CreateGraphics()
        Dim Y As Single
        Dim Ypoint As Integer
        Dim Xpoint As Integer

        Xpoint = p.X
        Xpoint -= PictureBoxD.Left
        Ypoint = p.Y
        Ypoint -= PictureBoxD.Top
        ' Inverse of the row mapping. Example: Yzero 200, Yposition 100 and a click on row 150
        ' give (400 - 200 - 150)/100 = 0.5.
        Y = (400 - Yzero - Ypoint) / Yposition
        Dim S1 As String = " " & Y
        Dim fnt1 As New Font("MS UI Gothic", 10)
        ' Drawn on the control surface, not on the bitmap, so the label disappears at the next
        ' repaint.
        gc.DrawString(S1, fnt1, Brushes.Green, Xpoint, Ypoint)
        gc.DrawLine(Pens.Black, Xpoint - 2, Ypoint, Xpoint + 2, Ypoint)

        fnt1.Dispose()
        gc.Dispose()
    End Sub

    Private Sub ComboBoxTime_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBoxTime.SelectedIndexChanged
    End Sub

    Private Sub PictureBoxZ_Click(sender As System.Object, e As System.EventArgs) Handles PictureBoxZ.Click
        Dim p As Point = Me.PointToClient(System.Windows.Forms.Cursor.Position)
        Dim gc As System.Drawing.Graphics = PictureBoxZ.CreateGraphics()
        Dim Y As Single
        Dim Ypoint As Integer
        Dim Xpoint As Integer

        Xpoint = p.X
        Xpoint -= PictureBoxZ.Left
        Ypoint = p.Y
        Ypoint -= PictureBoxZ.Top
        ' Same inverse mapping applied to the history picture.
        Y = (400 - Yzero - Ypoint) / Yposition
        Dim S1 As String = " " & Y
        Dim fnt1 As New Font("MS UI Gothic", 10)
        gc.DrawString(S1, fnt1, Brushes.Green, Xpoint, Ypoint)
        gc.DrawLine(Pens.Black, Xpoint - 2, Ypoint, Xpoint + 2, Ypoint)

        fnt1.Dispose()
        gc.Dispose()
    End Sub

    Private Sub ComboBoxCfit_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)
        Dim Ix As String = FitMode

        If Measure = 0 Then
            FitMode = Ix
        Else
            If Ix <> FitMode Then
                FitMode = Ix
                Pause()
                Start()
            End If
        End If

    End Sub

    Private Sub CurveFit_Open_Click(sender As System.Object, e As System.EventArgs)
    End Sub

    Private Sub CurveFit_New_Click(sender As System.Object, e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Opens the port only to send MM and show its line reply next to this program's version.
    ''' </summary>
    Private Sub VersionToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles VersionToolStripMenuItem.Click

        SerialPort.PortName = ComboBoxPort.Text
        SerialPort.DtrEnable = True
        SerialPort.RtsEnable = True
        SerialPort.Open()
        Command("MM")
        MsgBox("（株）サンプル計測" & vbLf & "welraRio System version = " & Version & vbLf & "ADunit Version = " + SerialPort.ReadLine)
        SerialPort.Close()
    End Sub

    Private Sub OnLineManualToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles OnLineManualToolStripMenuItem.Click
        Dim strFilePath As String = " http://www.example-labs.example/etc/dlog/help_dlog1.pdf"
        Help.ShowHelp(TextBoxComment, strFilePath)
    End Sub

    ''' <summary>
    ''' Each non-empty entry is sent through Command, which sends only its first two characters, and
    ''' the echoes are shown. QQ and MM also return a line, which is read and appended. An empty
    ''' entry or Cancel ends the loop and closes the port.
    ''' </summary>
    Private Sub ADunitCheckToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ADunitCheckToolStripMenuItem.Click
        Dim CMD, ans As String
        SerialPort.PortName = ComboBoxPort.Text
        SerialPort.DtrEnable = True
        SerialPort.RtsEnable = True
        SerialPort.Open()
        Do
            CMD = InputBox("Input Command ", "", "")
            If CMD <> "" Then
                Command(CMD)
                ans = CMD & " / " & RdChr(0) & RdChr(1)
                If CMD = "QQ" Or CMD = "MM" Then
                    ans = ans + " / " + SerialPort.ReadLine
                End If
                TextBoxComment.Text = ans
            Else
                Exit Do
            End If
        Loop
        SerialPort.Close()
    End Sub

    Private Sub TextBoxSampling_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBoxSampling.TextChanged
    End Sub

    Private Sub ComboBoxADmode_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)
    End Sub

    Private Sub RadioButtonOffline_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButtonOffline.CheckedChanged
    End Sub

    Private Sub RadioButtonNormal_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButtonNormal.CheckedChanged
    End Sub

    ''' <summary>
    ''' Does nothing while measuring. Normal mode replots a saved CSV. Offline mode reads up to 100
    ''' readings stored in the unit, plots them, and optionally saves them.
    ''' </summary>
    Private Sub ButtonRePlay_Click(sender As System.Object, e As System.EventArgs) Handles ButtonRePlay.Click
        Dim fname As String
        Dim ofdSampleDialog As OpenFileDialog


        If CheckPara() = "Error" Then Exit Sub
        If Measure <> 0 Then
            Exit Sub
        Else
            If RadioButtonNormal.Checked Then
                If DataDir = "" Then DataDir = System.Windows.Forms.Application.UserAppDataPath
                ofdSampleDialog = New OpenFileDialog
                ofdSampleDialog.FileName = ""
                ofdSampleDialog.InitialDirectory = DataDir
                ofdSampleDialog.Filter = "全てのファイル(*.*)|*.*|" & _
                                         "CSVファイル(*.csv)|*.csv"
                ofdSampleDialog.FilterIndex = 2
                ofdSampleDialog.Title = "読みだすファイル名を設定してください"
                ofdSampleDialog.CheckFileExists = False
                'If ファイルを読み込む場合は、「True」
                '「True」の場合で、存在しないファイルが選択されれば、エラーになります。
                'If ダイアログボックスを表示する
                If ofdSampleDialog.ShowDialog() = DialogResult.OK Then
                    fname = ofdSampleDialog.FileName
                Else
                    'If 「キャンセル」ボタンがクリックされれば、処理を中止
                    Exit Sub
                End If
                MessageBox.Show("Mean の設定値がファイルの中の値に変更されます。")
                Try
                    Dim Str1 As String
                    Dim sp As Integer
                    Dim Mn As Integer
                    ' Follows SaveData_main's header. Example: "Sampling Time(Sec),0.5" sets Mean
                    ' to 50 through TextChanged, which is allowed because Measure is 0. The count
                    ' line gives the number of rows to read, and two more header lines are
                    ' skipped.
                    Using srfile As New System.IO.StreamReader(fname, System.Text.Encoding.Default)
                    Str1 = srfile.ReadLine
                    Str1 = srfile.ReadLine
                    Str1 = srfile.ReadLine
                    sp = Str1.IndexOf(",")
                    Str1 = Mid(Str1, sp + 2, Str1.Length - sp - 1)
                    TextBoxMean.Text = CSng(Str1) * 100
                    Str1 = srfile.ReadLine
                    sp = Str1.IndexOf(",")
                    Mn = CInt(Mid(Str1, sp + 2, Str1.Length - sp - 1))
                    Str1 = srfile.ReadLine
                    Str1 = srfile.ReadLine
                    Ini_Plot()
                    Start_F = 1
                    While Mn > 0
                        Str1 = srfile.ReadLine
                        sp = Str1.IndexOf(",")
                        ' Only the first column is used. It already holds scaled, soft-zeroed
                        ' volts, and DrawData applies the current curve again.
                        ADr = CSng(Mid(Str1, 1, sp))
                        If DrawData("repaly") = "END" Then
                            srfile.Close()
                            Exit Sub
                        End If
                        Mn -= 1
                    End While
                    End Using
                Catch ex As Exception

                    ToolTip1.Show(ex.Message, Me, 100, 44, 300000)
                End Try

            Else
                '必要な時のADunit Dataー Read
                MessageBox.Show("Time scale と Mean の設定が ADunitから設定されます。")
                SerialPort.PortName = ComboBoxPort.Text
                SerialPort.DtrEnable = True
                SerialPort.RtsEnable = True
                SerialPort.Open()
                Command("KT")
                ' The unit's sampling interval in 10 ms ticks.
                Dim Ticks As Integer = Convert.ToInt32(SerialPort.ReadLine, 16)
                Dim tp As String
                TextBoxMean.Text = CStr(Ticks)
                ' Nt is seconds per stored reading.
                Dim Nt As Decimal = Decimal.Divide(Decimal.Parse(TextBoxMean.Text), 100)
                ' Each branch makes Tscale 20·Nt seconds, so every reading takes 5 px and the 100
                ' readings fill one 500 px page. Example: Nt 2 gives 40 Sec/div, and Nt 120 gives
                ' 40 Min/div.
                If Nt < 60 Then
                    TextTime.Text = CStr(Decimal.Multiply(Nt, 20))
                    ComboBoxTime.Text = "Sec/div"
                ElseIf Nt < 3600 Then
                    TextTime.Text = CStr(Decimal.Divide(Nt, 3))
                    ComboBoxTime.Text = "Min/div"
                ElseIf Nt < 86400 Then
                    TextTime.Text = CStr(Decimal.Divide(Nt, 180))
                    ComboBoxTime.Text = "Hour/div"
                Else
                    TextTime.Text = CStr(Decimal.Divide(Nt, 4320))
                    ComboBoxTime.Text = "Day/div"
                End If

                Ini_Plot()  'Paraー設定

                ADi = 0
                Command("KL")
                ' Reads lines until "FFFF" or 100 readings. The soft zero is not applied here.
                While ADi < 100
                    tp = SerialPort.ReadLine  'kL
                    If tp = "FFFF" Then
                        Exit While
                    End If
                    ADu = ADHex10(tp)
                    ADr = ADu * Kfactor
                    If ADu = 999999 Then
                        MsgBox("Error Port")
                        Exit While
                    End If
                    If ADr > 100000 Then
                        OverF = "over"
                    End If
                    AD(ADi) = ADr
                    If ADi = 0 Then Start_F = 1
                    DrawData("p")
                    Result(ADi) = CStr(ADc)
                    ADi += 1
                End While
                SerialPort.Close()
                If MessageBox.Show("ADunit内のデータを格納しますか ?", "", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    fname = System.Windows.Forms.Application.UserAppDataPath
                    ofdSampleDialog = New OpenFileDialog
                    ofdSampleDialog.FileName = ""
                    ofdSampleDialog.InitialDirectory = fname
                    ofdSampleDialog.Filter = "全てのファイル(*.*)|*.*|" & _
                                             "CSVファイル(*.csv)|*.csv"
                    ofdSampleDialog.FilterIndex = 2
                    ofdSampleDialog.Title = "格納するファイル名を設定してください"
                    ofdSampleDialog.CheckFileExists = False
                    'If ファイルを読み込む場合は、「True」
                    '「True」の場合で、存在しないファイルが選択されれば、エラーになります。
                    'If ダイアログボックスを表示する
                    If ofdSampleDialog.ShowDialog() = DialogResult.OK Then
                        fname = ofdSampleDialog.FileName
                    Else
                        Exit Sub
                    End If

                    ' Saves with Nt as the sampling time, so a later replay restores the same
                    ' Mean.
                    SaveData_main(fname, Nt, ADi)
                End If


            End If
        End If
    End Sub

    Private Sub TextBoxBase_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBoxBase.TextChanged
        ButtonScaleSet.ForeColor = Color.Red
    End Sub

    Private Sub Curve_Fit_Click(sender As System.Object, e As System.EventArgs) Handles Curve_Fit.Click
        Dim MessageText As String = "Input curve fit Fomura as follows." & vbCrLf & _
            "  y=x" & vbCrLf & _
            "  y=2.1x-0.76" & vbCrLf & _
            "  y=-0.3x4+1.08x3-0.2x2+1.9x+0.21" & vbCrLf & _
            "  y=19.1ln(x)-16.7" & vbCrLf & _
            "  y=1.96x1.0055" & vbCrLf & _
            "  y=5.9e0.089x" & vbCrLf & " "
        Dim ix As String
        ix = InputBox(MessageText, "", "")
        ' Cancel or empty input keeps the previous formula, which is parsed again anyway.
        If ix <> "" Then TextBoxCurve.Text = ix
        CurveFitSet()
    End Sub

    Private Sub TextBoxSet_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBoxSet.TextChanged
    End Sub

    Private Sub TextBoxMark_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBoxMark.TextChanged
    End Sub

    Private Sub TextBoxmV_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBoxmV.TextChanged
    End Sub

    Private Sub OpenDataFile_Click(sender As System.Object, e As System.EventArgs) Handles OpenDataFileToolStripMenuItem.Click
        Dim ofdSampleDialog As OpenFileDialog
        Dim st2 As String


        Dim chk As Integer
        Do
            st2 = "File name　の設定" & vbCrLf & _
                 "名前の末尾にアンダーバー（　_　）の記号があるときは、Name_1.csv,　Name_2csv. --のように連続記憶。 " & vbCrLf & _
                 "_　が　無い場合は測定毎に同じファイルに上書き。"
            MessageBox.Show(st2)
            If DataDir = "" Then DataDir = System.Windows.Forms.Application.UserAppDataPath
            ofdSampleDialog = New OpenFileDialog
            ofdSampleDialog.FileName = ""
            ofdSampleDialog.InitialDirectory = DataDir
            ofdSampleDialog.Filter = "全てのファイル(*.*)|*.*|" & _
                                     "CSVファイル(*.csv)|*.csv"
            ofdSampleDialog.FilterIndex = 2
            ofdSampleDialog.Title = "格納するファイル名を設定してください"
            ofdSampleDialog.CheckFileExists = False
            'If ファイルを読み込む場合は、「True」
            '「True」の場合で、存在しないファイルが選択されれば、エラーになります。
            'If ダイアログボックスを表示する
            If ofdSampleDialog.ShowDialog() = DialogResult.OK Then
                ' DataDir also receives the full file path.
                DataFile = ofdSampleDialog.FileName
                TextBoxData.Text = DataFile
                DataDir = DataFile
            Else
                'If 「キャンセル」ボタンがクリックされれば、処理を中止
                Exit Sub
            End If
            ' Asks again until the name contains a "."
            chk = DataFile.LastIndexOf(".")
            If chk >= 0 Then Exit Do
            MessageBox.Show("Error！  .csv としてください")
        Loop
        chk = DataFile.LastIndexOf("_")
        ' Numbered saving is turned on only when "_" is exactly 5 characters from the end.
        ' Example: run_.csv has length 8 and "_" at index 3.
        If chk = DataFile.Length - 5 Then
            DataNo = "0"
        Else
            DataNo = ""
        End If

    End Sub

    Private Sub CloseDataFile_Click(sender As System.Object, e As System.EventArgs) Handles CloseDataFileToolStripMenuItem.Click
        TextBoxData.Text = ""
        ' An empty DataDir stops Stop and auto-stop from writing a CSV. DataFile keeps its value.
        DataDir = ""
    End Sub

    Private Sub SetFile()
        Dim ofdSampleDialog As OpenFileDialog

        ' The setting file's full path is used as the dialog's start location. Cancel keeps the
        ' current ParaFile.
        ParaFileDir = ParaFile
        If ParaFileDir = "" Then ParaFileDir = System.Windows.Forms.Application.UserAppDataPath

        ofdSampleDialog = New OpenFileDialog
        ofdSampleDialog.FileName = ""
        ofdSampleDialog.InitialDirectory = ParaFileDir
        ofdSampleDialog.Filter = "全てのファイル(*.*)|*.*|" & _
                                 "CSVファイル(*.csv)|*.csv"
        ofdSampleDialog.FilterIndex = 2
        ofdSampleDialog.Title = "設定ファイル名を設定してください"
        ofdSampleDialog.CheckFileExists = False
        'If ダイアログボックスを表示する
        If ofdSampleDialog.ShowDialog() = DialogResult.OK Then
            ParaFile = ofdSampleDialog.FileName
            ParaFileDir = ofdSampleDialog.FileName
        End If
        TextBoxSet.Text = ParaFile
    End Sub

    ''' <summary>
    ''' Writes 13 lines whose order LoadPara reads back line for line.
    ''' </summary>
    Private Sub SavePara()

        Try

            Using sw As New System.IO.StreamWriter(ParaFile, False, System.Text.Encoding.Default)

                sw.WriteLine(TextBoxFscale.Text) 'FullScale
                sw.WriteLine(TextBoxUnit.Text) 'Unit
                sw.WriteLine(TextBoxBase.Text) 'BaseLine
                sw.WriteLine(TextBoxBscale.Text) 'BottomScale
                sw.WriteLine(TextBoxCurve.Text) 'Curve
                sw.WriteLine(ComboBoxRange.Text) 'ADunit Input
                sw.WriteLine(TextBoxSampling.Text) 'Sampling
                sw.WriteLine(TextTime.Text) 'TimeScale
                sw.WriteLine(ComboBoxTime.Text) 'TimeScale Unit
                sw.WriteLine(TextBoxMean.Text) 'Point
                sw.WriteLine(TextBoxAutoStop.Text) 'Auto Stop Page
                sw.WriteLine(ParaFile) 'Setting File Name
                sw.WriteLine(DataDir) 'Data file Name
            End Using

        Catch ex As Exception

            ToolTip1.Show(ex.Message, Me, 100, 44, 300000)
        End Try
    End Sub
    Private Sub LoadPara()
        If System.IO.File.Exists(ParaFile) Then
            '設定ファイルのOpen
            Try

                ' Besides the fields, this also replaces ParaFile and DataDir with the paths
                ' stored in the file.
                Using sr As New System.IO.StreamReader(ParaFile, System.Text.Encoding.Default)

                    TextBoxFscale.Text = sr.ReadLine
                    TextBoxUnit.Text = sr.ReadLine
                    TextBoxBase.Text = sr.ReadLine
                    TextBoxBscale.Text = sr.ReadLine
                    TextBoxCurve.Text = sr.ReadLine
                    ComboBoxRange.Text = sr.ReadLine
                    TextBoxSampling.Text = sr.ReadLine
                    TextTime.Text = sr.ReadLine
                    ComboBoxTime.Text = sr.ReadLine
                    TextBoxMean.Text = sr.ReadLine
                    TextBoxAutoStop.Text = sr.ReadLine
                    ParaFile = sr.ReadLine
                    DataDir = sr.ReadLine()
                    DataFile = DataDir
                    TextBoxSet.Text = ParaFile
                    TextBoxData.Text = DataFile
                End Using

            Catch ex As Exception

                ToolTip1.Show(ex.Message, Me, 100, 44, 300000)
            End Try
            ' Applies the loaded scale fields to the plot mapping.
            ScaleSet()
        Else
            MessageBox.Show("設定ファイル" & ParaFile & "がありません。")
        End If
    End Sub

    Private Sub OpenSetFile_Click(sender As System.Object, e As System.EventArgs) Handles OpenSetFileToolStripMenuItem.Click
        SetFile()
        LoadPara()
    End Sub

    Private Sub SaveSetFile_Click(sender As System.Object, e As System.EventArgs) Handles SaveSetFileToolStripMenuItem.Click
        SavePara()

    End Sub

    Private Sub SaveAsSetFile_Click(sender As System.Object, e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
        SetFile()
        SavePara()

    End Sub

    Private Sub TextBoxUnit_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBoxUnit.TextChanged
    End Sub

    Private Sub TextBoxAutoStop_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBoxAutoStop.TextChanged
    End Sub

    Private Sub TextBoxCtime_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBoxCtime.TextChanged

    End Sub

    ''' <summary>
    ''' The soft zero is taken from the next averaged point that Timer1_Tick processes.
    ''' </summary>
    Private Sub ButtonZero_Click(sender As System.Object, e As System.EventArgs) Handles ButtonZero.Click
        If Measure = 0 Then
            MessageBox.Show("Start中動作します。")
        Else
            SoftZero_Req = "req"
            ButtonZero.Text = "Efect"
        End If
    End Sub

    Private Sub ButtonFree_Click(sender As System.Object, e As System.EventArgs) Handles ButtonFree.Click
        If Measure = 0 Then
            MessageBox.Show("Start中動作します。")
        Else
            ' Clearing the offset takes effect on the next processed point.
            SoftZero = 0
            ButtonZero.Text = "Set"
        End If
    End Sub

    Private Sub HelpToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles HelpToolStripMenuItem.Click
    End Sub

    Private Sub ButtonUp_Click(sender As System.Object, e As System.EventArgs) Handles ButtonUp.Click
        Try
            ' Doubling both limits halves Yposition, so traces shrink. Example: 2/-2 becomes 4/-4,
            ' taking Yposition from 100 to 50.
            TextBoxFscale.Text = CSng(TextBoxFscale.Text) * 2
            TextBoxBscale.Text = CSng(TextBoxBscale.Text) * 2
            ScaleSet()
        Catch ex As Exception
            MessageBox.Show("Error! 不適当な設定です。")
        End Try

    End Sub

    Private Sub ButtonDown_Click(sender As System.Object, e As System.EventArgs) Handles ButtonDown.Click
        Try
            ' Halving both limits doubles Yposition, so traces grow.
            TextBoxFscale.Text = CSng(TextBoxFscale.Text) / 2
            TextBoxBscale.Text = CSng(TextBoxBscale.Text) / 2
            ScaleSet()
        Catch ex As Exception
            MessageBox.Show("Error! 不適当な設定です。")
        End Try
    End Sub
End Class
