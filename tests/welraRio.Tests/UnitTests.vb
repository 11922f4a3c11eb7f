''' <summary>
''' The ADunit stand-in (stubs/ADunit) on a pty linked as Port, as stubs/adunit.sh starts it.
''' </summary>
Public Class Unit
    Implements IDisposable

    Public Const Port As String = "/dev/ttyUSB8"
    ReadOnly Vin As String = Path.GetTempFileName()
    ReadOnly Socat As Process

    Public Sub New()
        ' Any old link is removed first, so the wait below ends only once this socat has made a
        ' new one.
        File.Delete(Port)
        ' The file is written before socat starts, so the first reading is 0 V.
        Volts = 0
        Socat = Process.Start("socat", "PTY,link=" & Port & ",raw,echo=0 EXEC:""mono " &
            Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ADunit.exe") & " " & Vin & """")
        ' There is no time limit, so if socat or mono fails to start, construction waits forever.
        While Not File.Exists(Port)
            Threading.Thread.Sleep(50)
        End While
    End Sub

    Public WriteOnly Property Volts As Double
        Set(value As Double)
            File.WriteAllText(Vin, value.ToString(Globalization.CultureInfo.InvariantCulture))
        End Set
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        ' socat is stopped and the link removed, so the next fixture can make the link again.
        Socat.Kill()
        Socat.WaitForExit()
        File.Delete(Port)
    End Sub
End Class

''' <summary>
''' The jobs that talk to the unit, each through Form1's own menus and buttons.
''' </summary>
Public Class UnitTests
    Implements IClassFixture(Of Unit)

    ''' <summary>
    ''' One Unit, and so one socat, serves every test of this class through IClassFixture.
    ''' </summary>
    ReadOnly Unit As Unit

    Public Sub New(Unit As Unit)
        Me.Unit = Unit
    End Sub

    ''' <summary>Form1 on the stand-in's port, calibrated as the Set menu does it.</summary>
    Private Function Calibrated() As Ui
        ' The first "OK" answers the calibration request, and each menu item below shows one more
        ' dialog, answered by the "OK" queued just before it.
        Dim ui As New Ui(Nothing, "OK")
        ui.Ctl("ComboBoxPort").Text = Unit.Port
        Unit.Volts = 0
        ui.Answer("OK")
        ui.Click("ZeroToolStripMenuItem")
        Unit.Volts = 1.85
        ui.Answer("OK")
        ui.Click("Reference185VToolStripMenuItem")
        Return ui
    End Function

    ''' <summary>Starts a normal run at Volts and waits for its first points.</summary>
    Private Sub Start(ui As Ui, Volts As Double)
        Unit.Volts = Volts
        ui.Click("ButtonStart")
        ' This waits up to 5 s for more than two points, so reads of the last point find data.
        Assert.True(ui.Pump(5, Function() ui.Field("ADi") > 2))
    End Sub

    ''' <summary>Presses Mark N times, with points in between.</summary>
    Private Shared Sub Mark(ui As Ui, N As Integer)
        For i = 1 To N
            ui.Click("ButtonMark")
            ' About 0.3 s of points arrive between presses, so each mark falls on its own point.
            ui.Pump(0.3)
        Next
    End Sub

    ''' <summary>The last point of the run, in volts.</summary>
    Private Shared Function Last(ui As Ui) As Double
        ' ADi counts the points stored in AD, so the last one is at ADi - 1.
        Return CDbl(ui.Field("AD")(ui.Field("ADi") - 1))
    End Function

    ''' <summary>The Input(Volt) and Mark columns of a saved CSV.</summary>
    Private Shared Function Rows(F As String) As String()()
        ' The six header lines are skipped. Column 0 is the input, 1 the mark and 2 the result.
        Return File.ReadAllLines(F).Skip(6).Select(Function(l) l.Split(","c)).ToArray()
    End Function

    <Fact>
    Public Sub PortListsTheStandIn()
        Using ui As New Ui(Nothing, "OK")
            ui.Click("PortToolStripMenuItem1")
            Assert.Contains(Unit.Port, CType(ui.Ctl("ComboBoxPort"), ComboBox).Items.Cast(Of String)())
        End Using
    End Sub

    <Fact>
    Public Sub ZeroAndReferenceCalibrate()
        ' Closed before any calibration, the next start reads an empty zero; Cancel keeps it.
        Dim Dir As String
        Using ui As New Ui(Nothing, "OK")
            Dir = ui.Dir
            ' "No" declines saving a settings file, so the next start reads the empty zero that
            ' closing left.
            ui.Close("No")
        End Using
        ' "OK" answers the calibration request and "Cancel" the Zero dialog.
        Using ui As New Ui(Dir, "OK", "Cancel")
            ui.Ctl("ComboBoxPort").Text = Unit.Port
            ui.Click("ZeroToolStripMenuItem")
            Assert.Equal("", ui.Field("ZeroR0"))
        End Using
        Using ui = Calibrated()
            ' 900 - 512 = 388 is the span between the zero and the 1.85 V reference.
            Assert.Equal({"512", "512", "512", "900"}, {"ZeroR0", "ZeroR1", "ZeroR2", "Vref"}.Select(Function(n) CStr(ui.Field(n))))
            Assert.Equal("Vref=388", ui.Ctl("TextBoxComment").Text)
        End Using
    End Sub

    <Fact>
    Public Sub RunFollowsTheInputAndStopsByItselfSavingANumberedCsv()
        Using ui = Calibrated()
            ui.DataFile("run_.csv")
            ' 0.2 Sec/div and Mean 2: a point of two readings every 10 pixels, a page a second.
            ui.Ctl("TextTime").Text = "0.2"
            ui.Ctl("TextBoxMean").Text = "2"
            ui.Ctl("TextBoxAutoStop").Text = "2"
            Start(ui, 0.6)
            ' One count on range 1 is 1.85 / 388 ≈ 4.8 mV, so 0.6 V may read a count or so off
            ' 600.
            Assert.InRange(CDbl(ui.Ctl("TextBoxmV").Text), 595, 606)
            Unit.Volts = 0.3
            Assert.True(ui.Pump(2, Function() CDbl(ui.Ctl("TextBoxmV").Text) < 310))
            ' Measure returning to 0 with no Stop pressed means the auto-stop ended the run.
            Assert.True(ui.Pump(5, Function() ui.Field("Measure") = 0))
            Assert.Equal("1", ui.Ctl("TextBoxCtime").Text)
            Assert.Equal(Path.Combine(ui.Dir, "run_1.csv"), ui.Ctl("TextBoxData").Text)
            Dim Csv = File.ReadAllLines(ui.Ctl("TextBoxData").Text)
            Assert.Equal("Sampling Time(Sec),0.02", Csv(2))
            Dim Volts = Rows(ui.Ctl("TextBoxData").Text).Select(Function(r) CDbl(r(0))).ToArray()
            Assert.Equal("Number of Data," & Volts.Length, Csv(3))
            Assert.InRange(Volts.First(), 0.59, 0.61)
            Assert.InRange(Volts.Last(), 0.29, 0.31)
            Assert.Equal(Color.Red.ToArgb(), CType(ui.Ctl("PictureBoxZ").Image, Bitmap).GetPixel(100, 400 - 30 - 200).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub StopEndsTheRunAndSavesTheCsv()
        Using ui = Calibrated()
            Dim F = ui.DataFile("run.csv")
            Start(ui, 0.6)
            ui.Click("ButtonStop")
            Assert.Equal(New Object() {0, "Start"}, New Object() {ui.Field("Measure"), ui.Ctl("ButtonStart").Text})
            Assert.NotEmpty(Rows(F))
            Assert.All(Rows(F), Sub(r) Assert.InRange(CDbl(r(0)), 0.59, 0.61))

            ' After Data File > Close a run saves nothing.
            Dim Saved = File.ReadAllText(F)
            ui.Click("CloseDataFileToolStripMenuItem")
            Start(ui, 0.3)
            ui.Click("ButtonStop")
            Assert.Equal(Saved, File.ReadAllText(F))
            ' The file is unchanged and no other CSV appeared, so the second run was saved
            ' nowhere.
            Assert.Equal({F}, Directory.GetFiles(ui.Dir, "*.csv"))
        End Using
    End Sub

    <Fact>
    Public Sub MarksAreNumberedInTheCsvAndSetTheScaleInMarkMode()
        Using ui = Calibrated()
            Dim F = ui.DataFile("run.csv")
            Start(ui, 0.6)
            Mark(ui, 2)
            ui.Click("ButtonStop")
            ' Only the two marked rows carry numbers, 1 and 2, in order.
            Assert.Equal({"1", "2"}, Rows(F).Select(Function(r) r(1)).Where(Function(m) m <> ""))

            ' Mark/div: a point only at each mark, 5 marks a division.
            ui.Ctl("ComboBoxTime").Text = "Mark/div"
            ui.Ctl("TextTime").Text = "5"
            Unit.Volts = 0.6
            ' No wait for points follows, because in Mark/div a point is taken only at a mark.
            ui.Click("ButtonStart")
            Mark(ui, 3)
            ui.Click("ButtonStop")
            ' The second run rewrote run.csv, and every row in it is a mark, numbered 1 to 3.
            Assert.Equal({"1", "2", "3"}, Rows(F).Select(Function(r) r(1)))
            Assert.Equal(80.0F, ui.Field("Tpoint"))
        End Using
    End Sub

    <Fact>
    Public Sub SoftZeroTakesTheNextValueOffAndFreeGivesItBack()
        Using ui = Calibrated()
            ui.Answer("OK", "OK")
            ui.Click("ButtonZero")
            ui.Click("ButtonFree")
            ' Skip(3) passes over the calibration request and the Zero and reference dialogs of
            ' Calibrated.
            Assert.Equal({"Start中動作します。", "Start中動作します。"}, ui.Seen.Skip(3))
            Start(ui, 0.6)
            ui.Click("ButtonZero")
            ' SoftZero is taken from the next value to arrive, so it is polled rather than read at
            ' once.
            Assert.True(ui.Pump(2, Function() ui.Field("SoftZero") <> 0))
            ui.Pump(0.3)
            Assert.InRange(Last(ui), -0.01, 0.01)
            ui.Click("ButtonFree")
            ui.Pump(0.3)
            Assert.InRange(Last(ui), 0.59, 0.61)
            ui.Click("ButtonStop")
        End Using
    End Sub

    <Fact>
    Public Sub RangeChangeDuringARunRestartsItOnTheNewRange()
        Using ui = Calibrated()
            Start(ui, 0.6)
            Assert.EndsWith("1", CStr(ui.Ctl("TextBoxX").Text))
            ui.Ctl("ComboBoxRange").SelectedItem = "20V"
            Assert.True(ui.Pump(2, Function() ui.Ctl("TextBoxX").Text.EndsWith("2") AndAlso ui.Field("ADi") > 2))
            Assert.Equal(1, ui.Field("Measure"))
            ' On range 2 one count is 1.85 / 388 × 10 ≈ 0.048 V, hence the wider tolerance.
            Assert.InRange(Last(ui), 0.55, 0.65)
            ui.Click("ButtonStop")
        End Using
    End Sub

    <Fact>
    Public Sub OfflineLoggingIsDownloadedPlottedAndSaved()
        Using ui = Calibrated()
            ui.Ctl("RadioButtonOffline").Checked = True
            ui.Ctl("TextBoxSampling").Text = "0.5"
            Unit.Volts = 0.6
            ui.Answer("OK")
            ui.Click("ButtonStart")
            Threading.Thread.Sleep(1200)
            Dim F = Path.Combine(ui.Dir, "offline.csv")
            ' The answers go to the download's dialogs in turn, ending with the file it is saved
            ' to.
            ui.Answer("OK", "Yes", "Open|" & F)
            ui.Click("ButtonRePlay")
            ' Mean 50 matches 0.5 s in 10 ms steps.
            Assert.Equal({"50", "10.0", "Sec/div"}, {ui.Ctl("TextBoxMean").Text, ui.Ctl("TextTime").Text, ui.Ctl("ComboBoxTime").Text})
            Assert.Equal("Sampling Time(Sec),0.5", File.ReadAllLines(F)(2))
            Assert.Equal(2, Rows(F).Length)
            Assert.All(Rows(F), Sub(r) Assert.InRange(CDbl(r(0)), 0.59, 0.61))
            ' With the start's curve y=x, the result column equals the input.
            Assert.All(Rows(F), Sub(r) Assert.Equal(r(0), r(2)))

            ' A minute or more a sample: TextTime is in Min/div, the file still in seconds.
            ui.Ctl("TextBoxSampling").Text = "90"
            ui.Answer("OK")
            ui.Click("ButtonStart")
            ui.Answer("OK", "Yes", "Open|" & F)
            ui.Click("ButtonRePlay")
            Assert.Equal({"30", "Min/div"}, {ui.Ctl("TextTime").Text, ui.Ctl("ComboBoxTime").Text})
            Assert.Equal("Sampling Time(Sec),90", File.ReadAllLines(F)(2))
        End Using
    End Sub

    <Fact>
    Public Sub VersionShowsTheProgramsAndTheUnitsVersions()
        Using ui As New Ui(Nothing, "OK", "OK")
            ui.Ctl("ComboBoxPort").Text = Unit.Port
            ui.Click("VersionToolStripMenuItem")
            Assert.Equal("（株）サンプル計測" & vbLf & "welraRio System version = d1.03" & vbLf & "ADunit Version = d1.0 ADunit stand-in", ui.Seen.Last())
        End Using
    End Sub

    <Fact>
    Public Sub UnitCheckSendsTypedCommandsUntilAnEmptyOne()
        ' The answers cover the calibration request, "R1" and "QQ" typed as commands, and then an
        ' empty entry that ends the check.
        Using ui As New Ui(Nothing, "OK", "OK|R1", "OK|QQ", "OK")
            ui.Ctl("ComboBoxPort").Text = Unit.Port
            Unit.Volts = 0
            ui.Click("ADunitCheckToolStripMenuItem")
            Assert.Equal("QQ / QQ / 8000", ui.Ctl("TextBoxComment").Text)
        End Using
    End Sub
End Class
