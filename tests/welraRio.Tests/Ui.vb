' Form1 on one thread at a time: the tests share Application.OpenForms and the stand-in's port.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Form1 as a person meets it: shown with a settings folder of its own (Mono puts
''' Application.UserAppDataPath under XDG_CONFIG_HOME), its modal dialogs answered from a queue,
''' and its messages handled while a run goes on.
''' </summary>
Public Class Ui
    Implements IDisposable

    Public ReadOnly Form As welraRio.Form1
    Public ReadOnly Dir As String
    ''' <summary>The text of each dialog seen: a message box's message, else the title.</summary>
    Public ReadOnly Seen As New List(Of String)
    ReadOnly Answers As New Queue(Of String)
    ReadOnly Clock As New Timer With {.Interval = 50}

    ''' <summary>
    ''' Dir Nothing is a new folder. Each answer is the button to press, after "|" the text to type
    ''' first; a dialog with no answer left is closed.
    ''' </summary>
    Public Sub New(Dir As String, ParamArray Answers() As String)
        Me.Dir = If(Dir, Path.Combine(Path.GetTempPath(), "welraRio" & Guid.NewGuid().ToString("N")))
        IO.Directory.CreateDirectory(Me.Dir)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Me.Dir)
        Answer(Answers)
        AddHandler Clock.Tick, AddressOf Tick
        Clock.Start()
        Form = New welraRio.Form1()
        Form.Show()
        Pump(0.2)
    End Sub

    Public Sub Answer(ParamArray Answers() As String)
        For Each a In Answers
            Me.Answers.Enqueue(a)
        Next
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        Dim Dialog = Application.OpenForms.Cast(Of Form).LastOrDefault(
            Function(f) f.Visible AndAlso Not TypeOf f Is welraRio.Form1)
        If Dialog Is Nothing Then Exit Sub
        Dim Message = Dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Seen.Add(If(Message Is Nothing, Dialog.Text, Message.GetValue(Dialog)))
        If Answers.Count = 0 Then
            Dialog.Close()
            Exit Sub
        End If
        Dim A = Answers.Dequeue().Split("|"c)
        Dim Controls = All(Dialog)
        If A.Length > 1 Then
            Controls.First(Function(c) TypeOf c Is TextBox OrElse (c.GetType() Is GetType(ComboBox) AndAlso
                CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)).Text = A(1)
        End If
        Dim Press = Controls.OfType(Of Button).FirstOrDefault(Function(c) c.Text.Replace("&", "") = A(0))
        If Press Is Nothing Then Dialog.Close() Else Press.PerformClick()
    End Sub

    Private Shared Function All(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(k) {k}.Concat(All(k)))
    End Function

    ''' <summary>
    ''' Handles messages, Timer1's among them, until Done is true (then True) or the time is up.
    ''' </summary>
    Public Function Pump(Seconds As Double, Optional Done As Func(Of Boolean) = Nothing) As Boolean
        Dim Until = Now.AddSeconds(Seconds)
        While Now < Until
            Application.DoEvents()
            If Done IsNot Nothing AndAlso Done() Then Return True
            Threading.Thread.Sleep(10)
        End While
        Return Done Is Nothing
    End Function

    ''' <summary>A control or menu item of Form1, by name.</summary>
    Public Function Ctl(Name As String) As Object
        Return GetType(welraRio.Form1).GetProperty(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Form)
    End Function

    ''' <summary>
    ''' A click on a button or menu item. Mono does not click an item of a menu that is not open,
    ''' so an item's Click is raised as the open menu would raise it.
    ''' </summary>
    Public Sub Click(Name As String)
        Dim c = Ctl(Name)
        If TypeOf c Is ToolStripItem Then
            GetType(ToolStripItem).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
        Else
            c.PerformClick()
        End If
    End Sub

    ''' <summary>Chooses the data file Name in Dir with Data File > Open.</summary>
    Public Function DataFile(Name As String) As String
        DataFile = Path.Combine(Dir, Name)
        Answer("OK", "Open|" & DataFile)
        Click("OpenDataFileToolStripMenuItem")
    End Function

    ''' <summary>A private field of Form1.</summary>
    Public Property Field(Name As String) As Object
        Get
            Return GetType(welraRio.Form1).GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Form)
        End Get
        Set(value As Object)
            GetType(welraRio.Form1).GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Form, value)
        End Set
    End Property

    ''' <summary>Closes Form1 as its window's close box does, answering its question.</summary>
    Public Sub Close(ParamArray Answers() As String)
        Answer(Answers)
        Form.Close()
        Pump(0.1)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Form.Visible Then Close()
        Clock.Dispose()
        Form.Dispose()
    End Sub

    ''' <summary>A CSV as SaveData_main writes it, of these inputs.</summary>
    Public Function Csv(Name As String, Sampling As String, ParamArray Volts() As Double) As String
        Dim F = Path.Combine(Dir, Name)
        File.WriteAllLines(F, {"Data with welraRio", "Date,1/1/2026 0:00", "Sampling Time(Sec)," & Sampling,
            "Number of Data," & Volts.Length, "Curve fit,,y=x", "Input(Volt),Mark,Result"}.Concat(
            Volts.Select(Function(v) v & ",," & v)))
        Return F
    End Function
End Class
