''' <summary>
''' The jobs that need no unit, each through Form1's own menus and buttons.
''' </summary>
Public Class FormTests

    ''' <summary>
    ''' The message a start with no saved calibration shows. Tests that begin in a new folder answer
    ''' it with their first "OK", which is why later checks of Seen skip one entry.
    ''' </summary>
    Const Calibrate As String = "最初にSetメニューの中の calibration （Zero と 1.85V veference）の設定を行ってください。"

    <Fact>
    Public Sub FirstStartAsksForCalibrationAndDrawsTheGrid()
        ' A new folder holds no settings, so the calibration request must be the only dialog at
        ' start.
        Using ui As New Ui(Nothing, "OK")
            Assert.Equal({Calibrate}, ui.Seen)
            ' The grid is checked at two pixels of row 50: x 100 lies on a blue grid line, and x
            ' 50 lies between lines.
            Dim Plot = CType(ui.Ctl("PictureBoxD").Image, Bitmap)
            Assert.Equal(Color.Blue.ToArgb(), Plot.GetPixel(100, 50).ToArgb())
            Assert.NotEqual(Color.Blue.ToArgb(), Plot.GetPixel(50, 50).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub ClosingWritesTheIniThatTheNextStartRestores()
        Dim Dir As String
        Dim SetFile, DataFile As String
        Using ui As New Ui(Nothing, "OK")
            Dir = ui.Dir
            SetFile = Path.Combine(Dir, "set.csv")
            ui.Ctl("ComboBoxPort").Text = "/dev/ttyUSB8"
            ' Fields are set directly, as calibration would leave them, so the second start has
            ' zeros to restore and asks nothing.
            ui.Field("ZeroR0") = "510"
            ui.Field("ZeroR1") = "512"
            ui.Field("ZeroR2") = "513"
            ui.Field("Vref") = "900"
            ' DataFile queues its own two answers, so the settings path is queued only after it
            ' returns, for the Save As dialog.
            DataFile = ui.DataFile("run.csv")
            ui.Answer("Open|" & SetFile)
            ui.Click("SaveAsToolStripMenuItem")
            ' Fscale is changed after Save As, so a restored "3" can only come from what closing
            ' writes, not from set.csv.
            ui.Ctl("TextBoxFscale").Text = "3"
            ui.Close("Yes")
            Assert.Equal("Save setting file ?", ui.Seen.Last())
        End Using
        ' No answers are queued here, because with the saved calibration the start must show no
        ' dialog.
        Using ui As New Ui(Dir)
            Assert.Empty(ui.Seen)
            Assert.Equal("/dev/ttyUSB8", ui.Ctl("ComboBoxPort").Text)
            Assert.Equal({"510", "512", "513", "900"}, {"ZeroR0", "ZeroR1", "ZeroR2", "Vref"}.Select(Function(n) CStr(ui.Field(n))))
            Assert.Equal("3", ui.Ctl("TextBoxFscale").Text)
            Assert.Equal(SetFile, ui.Ctl("TextBoxSet").Text)
            Assert.Equal(DataFile, ui.Ctl("TextBoxData").Text)
        End Using
    End Sub

    <Fact>
    Public Sub SettingFileSavedWithSaveAsLoadsBackWithOpen()
        Using ui As New Ui(Nothing, "OK")
            Dim F = Path.Combine(ui.Dir, "set.csv")
            ui.Ctl("TextBoxCurve").Text = "y=2.1x-0.76"
            ui.Ctl("TextBoxAutoStop").Text = "3"
            ui.Answer("Open|" & F)
            ui.Click("SaveAsToolStripMenuItem")
            Assert.Equal(13, File.ReadAllLines(F).Length)

            ' Both fields are changed before Open, so the checks below pass only if the file's
            ' values replace them.
            ui.Ctl("TextBoxCurve").Text = "y=x"
            ui.Ctl("TextBoxAutoStop").Text = ""
            ui.Answer("Open|" & F)
            ui.Click("OpenSetFileToolStripMenuItem")
            Assert.Equal("y=2.1x-0.76", ui.Ctl("TextBoxCurve").Text)
            Assert.Equal("3", ui.Ctl("TextBoxAutoStop").Text)
            Assert.Equal(F, ui.Ctl("TextBoxSet").Text)

            ui.Ctl("TextBoxUnit").Text = "mV"
            ' Save writes to the path in TextBoxSet without a dialog, so nothing is queued.
            ui.Click("SaveSetFileToolStripMenuItem")
            Assert.Equal("mV", File.ReadAllLines(F)(1))

            ui.Answer("Open|" & Path.Combine(ui.Dir, "none.csv"))
            ui.Click("OpenSetFileToolStripMenuItem")
            Assert.Equal("設定ファイル" & Path.Combine(ui.Dir, "none.csv") & "がありません。", ui.Seen.Last())
        End Using
    End Sub

    <Fact>
    Public Sub CurveFitParsesEachFormAndRejectsABadOne()
        Using ui As New Ui(Nothing, "OK")
            ' Each case is the text typed into Curve_Fit's dialog and the FitMode it must select,
            ' then the expected ax(1) and ax(2) to four decimals. For the polynomial, only its
            ' first two coefficients are checked.
            For Each c In {({"y=x", "x"}, 0.0, 0.0), ({"y=2.1x-0.76", "ax+b"}, 2.1, -0.76),
                           ({"y = 19.1ln(x)-16.7", "aLog(x)"}, 19.1, -16.7), ({"y=1.96x1.0055", "ax*(b)"}, 1.96, 1.0055),
                           ({"y=5.9e0.089x", "ae*(bx)"}, 5.9, 0.089), ({"y=-0.3x4+1.08x3-0.2x2+1.9x+0.21", "ax*(n)"}, -0.3, 1.08)}
                ' A fresh array of eleven zeros is used, so a form that sets no coefficients, such
                ' as "y=x", reads 0 and 0 rather than the previous case's values.
                ui.Field("ax") = New Single(10) {}
                ui.Answer("OK|" & c.Item1(0))
                ui.Click("Curve_Fit")
                Assert.Equal(c.Item1(1), ui.Field("FitMode"))
                Assert.Equal(c.Item2, CDbl(ui.Field("ax")(1)), 4)
                Assert.Equal(c.Item3, CDbl(ui.Field("ax")(2)), 4)
            Next
            ' After the calibration request, all six accepted forms show dialogs with one and the
            ' same text.
            Assert.Single(ui.Seen.Skip(1).Distinct())
            ui.Answer("OK|y=abc")
            ui.Click("Curve_Fit")
            Assert.Equal("Error !  設定をやり直してください。", ui.Seen.Last())
        End Using
    End Sub

    <Fact>
    Public Sub PolynomialCurveFitPairsEachCoefficientWithItsPower()
        Using ui As New Ui(Nothing, "OK")
            ui.Ctl("TextBoxCurve").Text = "y=-0.3x4+1.08x3-0.2x2+1.9x+0.21"
            ' This is one row of 2 V. The curve gives -0.3·16 + 1.08·8 - 0.2·4 + 1.9·2 + 0.21 =
            ' 7.05, so any coefficient paired with the wrong power gives another result.
            ui.Answer("Open|" & ui.Csv("two.csv", "0.01", 2), "OK")
            ui.Click("ButtonRePlay")
            Assert.Equal(7.05, CDbl(ui.Field("ADc")), 3)
        End Using
    End Sub

    <Fact>
    Public Sub DataFileWithAnUnderscoreIsNumberedAndCloseClearsIt()
        Using ui As New Ui(Nothing, "OK")
            ' The underscore name is kept as chosen and DataNo starts at "0"; a run then saves it
            ' with a number appended.
            Assert.Equal(ui.DataFile("run_.csv"), ui.Ctl("TextBoxData").Text)
            Assert.Equal("0", ui.Field("DataNo"))
            ui.Click("CloseDataFileToolStripMenuItem")
            Assert.Equal("", ui.Ctl("TextBoxData").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ScaleSetUpDownAndTheirErrors()
        Using ui As New Ui(Nothing, "OK")
            ui.Ctl("TextBoxFscale").Text = "4"
            ui.Ctl("TextBoxBscale").Text = "-4"
            ui.Ctl("TextBoxBase").Text = "2"
            ui.Click("ButtonScaleSet")
            ' Scale 4 to -4 gives 50 pixels a unit, which puts zero four units below the top at
            ' row 200 and base 2 at row 100.
            Assert.Equal(New Object() {50.0F, 200, 100}, New Object() {ui.Field("Yposition"), ui.Field("Yzero"), ui.Field("Ybase")})
            ' Up doubles both limits to 8 and -8 and halves Yposition to 25; Down undoes it.
            ui.Click("ButtonUp")
            Assert.Equal(New Object() {"8", "-8", 25.0F}, New Object() {ui.Ctl("TextBoxFscale").Text, ui.Ctl("TextBoxBscale").Text, ui.Field("Yposition")})
            ui.Click("ButtonDown")
            Assert.Equal(50.0F, ui.Field("Yposition"))

            ' Each of the four bad steps adds exactly one message, in this order, after the
            ' calibration request that Skip(1) drops.
            ui.Ctl("TextBoxBase").Text = "5"
            ui.Click("ButtonScaleSet")
            ui.Ctl("TextBoxBscale").Text = "5"
            ui.Click("ButtonScaleSet")
            ui.Ctl("TextBoxFscale").Text = "x"
            ui.Click("ButtonScaleSet")
            ui.Click("ButtonUp")
            Assert.Equal({"Error", "Error", "Error! 設定が不適当です。", "Error! 不適当な設定です。"}, ui.Seen.Skip(1))
        End Using
    End Sub

    <Fact>
    Public Sub ReplayPlotsASavedCsvAndAsksAtEachPageEnd()
        Using ui As New Ui(Nothing, "OK")
            ' 0.02 s a point gives Mean 2, 2 pixels a point at 1 Sec/div: a page is 250 points.
            ui.Answer("Open|" & ui.Csv("half.csv", "0.02", Enumerable.Repeat(0.5, 300).ToArray()), "OK", "Yes")
            ' At the end of the first 250-point page, replay asks "Next Page ?", which the queued
            ' "Yes" answers.
            ui.Click("ButtonRePlay")
            Assert.Equal("Next Page ?", ui.Seen.Last())
            Assert.Equal("2", ui.Ctl("TextBoxMean").Text)
            ' 0.5 is row 150 on the scale 2 / -2: the history pane holds the page's end, the plot
            ' the points after it.
            Assert.Equal(Color.Red.ToArgb(), CType(ui.Ctl("PictureBoxZ").Image, Bitmap).GetPixel(100, 150).ToArgb())
            ' The 50 points left after the page take 2 pixels each, from x 0 to 100, so x 50 is
            ' red and x 150 is not.
            Assert.Equal(Color.Red.ToArgb(), CType(ui.Ctl("PictureBoxD").Image, Bitmap).GetPixel(50, 150).ToArgb())
            Assert.NotEqual(Color.Red.ToArgb(), CType(ui.Ctl("PictureBoxD").Image, Bitmap).GetPixel(150, 150).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub ClickOnThePlotOrTheHistoryPaneWritesTheValueThere()
        Using ui As New Ui(Nothing, "OK")
            For Each Pane In {"PictureBoxD", "PictureBoxZ"}
                ' A click where the pane stands on the screen, however the form is scaled:
                ' row 150 of the scale 2 / -2 is 0.5, written at the click beside a black tick.
                Dim Box As PictureBox = ui.Ctl(Pane)
                ' The handler gets EventArgs.Empty with no coordinates, so the cursor is put on
                ' the pane's point (100, 150) in screen coordinates.
                Cursor.Position = Box.PointToScreen(New Point(100, 150))
                GetType(welraRio.Form1).GetMethod(Pane & "_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ui.Form, {Box, EventArgs.Empty})
                ' The same drawn by the test 100 rows lower must look the same.
                Using g = Box.CreateGraphics()
                    ' The test draws the value and tick it expects, in the same font and layout,
                    ' 100 rows below the handler's.
                    g.DrawString(" 0.5", New Font("MS UI Gothic", 10), Brushes.Green, 100, 250)
                    g.DrawLine(Pens.Black, 98, 250, 102, 250)
                End Using
                ' Both 60 × 30 areas start 5 rows above their text. They are read from the screen,
                ' so the window must be shown and uncovered.
                Dim Seen = Shot(Box, 145), Expected = Shot(Box, 245)
                Dim Diff = 0
                For x = 0 To 59
                    For y = 0 To 29
                        If Expected.GetPixel(x, y) <> Seen.GetPixel(x, y) Then Diff += 1
                    Next
                Next
                Assert.Equal(0, Diff)
            Next
        End Using
    End Sub

    ''' <summary>What the screen shows of a pane from x = 95 and Row down.</summary>
    Private Shared Function Shot(Box As PictureBox, Row As Integer) As Bitmap
        Shot = New Bitmap(60, 30)
        Using g = Graphics.FromImage(Shot)
            g.CopyFromScreen(Box.PointToScreen(New Point(95, Row)), Point.Empty, Shot.Size)
        End Using
    End Function

    <Fact>
    Public Sub OnLineManualHandsItsAddressToTheHelpViewer()
        Using ui As New Ui(Nothing, "OK")
            Dim Viewer = Path.Combine(ui.Dir, "viewer.sh")
            Dim Out = Path.Combine(ui.Dir, "viewer.out")
            ' A shell script that writes its arguments to viewer.out acts as the help viewer, and
            ' MONO_HELP_VIEWER makes it the program that opens the manual.
            File.WriteAllText(Viewer, "#!/bin/sh" & vbLf & "echo ""$@"" > " & Out & vbLf)
            Process.Start("chmod", "+x " & Viewer).WaitForExit()
            Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", Viewer)
            ui.Click("OnLineManualToolStripMenuItem")
            ' The viewer runs as its own process, so the file is polled for up to 10 seconds until
            ' it has text.
            Assert.True(ui.Pump(10, Function() File.Exists(Out) AndAlso File.ReadAllText(Out) <> ""))
            Assert.Equal("http://www.example-labs.example/etc/dlog/help_dlog1.pdf", File.ReadAllText(Out).Trim())
        End Using
    End Sub
End Class
