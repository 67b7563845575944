Imports System.Collections.ObjectModel
Imports System.Reflection

''' <summary>
''' Runs the program in this process as a user does: a fresh start with a command line and a
''' settings folder, then its own controls clicked, typed into and read.
''' </summary>
Module App
    Friend ReadOnly Program As [Assembly] = GetType(SPI_Interface.frmSPI_Interface).Assembly
    Private Const Any As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.Instance
    Friend AppData As String

    ''' <summary>The program's main window (its default instance).</summary>
    Friend ReadOnly Property Main As SPI_Interface.frmSPI_Interface
        Get
            Return DirectCast(My_("Forms").GetType().GetProperty("frmSPI_Interface", Any).GetValue(My_("Forms")), SPI_Interface.frmSPI_Interface)
        End Get
    End Property

    Private Function My_(name As String) As Object
        Return Program.GetType("SPI_Interface.My.MyProject").GetProperty(name, Any).GetValue(Nothing)
    End Function

    Private Function Field(name As String) As FieldInfo
        For Each t In Program.GetTypes()
            Dim f = t.GetField(name, Any Xor BindingFlags.Instance)
            If f IsNot Nothing AndAlso t.Name <> "frmSPI_Interface" Then Return f
        Next
        Throw New MissingFieldException(name)
    End Function

    ''' <summary>A module variable of the program.</summary>
    Friend Function Var(name As String) As Object
        Return Field(name).GetValue(Nothing)
    End Function

    Friend Sub SetVar(name As String, value As Object)
        Field(name).SetValue(Nothing, value)
    End Sub

    ''' <summary>Calls a module routine of the program.</summary>
    Friend Function Run(name As String, ParamArray args() As Object) As Object
        For Each t In Program.GetTypes()
            Dim m = t.GetMethod(name, Any Xor BindingFlags.Instance)
            If m IsNot Nothing Then Return m.Invoke(Nothing, args)
        Next
        Throw New MissingMethodException(name)
    End Function

    ''' <summary>Calls a routine of the main window.</summary>
    Friend Function RunForm(name As String, ParamArray args() As Object) As Object
        Return GetType(SPI_Interface.frmSPI_Interface).GetMethod(name, Any).Invoke(Main, args)
    End Function

    ''' <summary>Calls a routine of the main window, started with no drive.</summary>
    Friend Function RunFormStatic(name As String, ParamArray args() As Object) As Object
        If Main.IsDisposed OrElse Not Main.Visible Then Start(True)
        Return RunForm(name, args)
    End Function

    ''' <summary>A control or component of a form, by its name in the designer.</summary>
    Friend Function Ctl(Of T)(name As String, Optional form As Form = Nothing) As T
        Dim f As Form = If(form, Main)
        Return DirectCast(f.GetType().GetProperty(name, Any).GetValue(f), T)
    End Function

    ''' <summary>
    ''' Starts the program anew: module state as a new process has it, the settings folder
    ''' (kept across starts unless fresh), the command line, and the main window shown.
    ''' </summary>
    Friend Sub Start(fresh As Boolean, ParamArray args() As String)
        Reset(fresh, args)
        Main.Show()
        Pump()
    End Sub

    ''' <summary>
    ''' Module state as a new process has it, the settings folder and the command line, for a
    ''' start on this thread.
    ''' </summary>
    Friend Sub Reset(fresh As Boolean, ParamArray args() As String)
        ' The last run's windows close, and no default instance made before the reset below
        ' survives it.
        For Each f In My_("Forms").GetType().GetFields(Any)
            If Not f.Name.StartsWith("m_") Then Continue For
            Dim form = TryCast(f.GetValue(My_("Forms")), Form)
            If form IsNot Nothing AndAlso Not form.IsDisposed Then form.Dispose()
            f.SetValue(My_("Forms"), Nothing)
        Next
        For Each t In Program.GetTypes()
            If t.IsGenericTypeDefinition OrElse t.Namespace <> "SPI_Interface" Then Continue For
            For Each f In t.GetFields(BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic)
                If Not f.IsLiteral AndAlso Not f.IsInitOnly Then f.SetValue(Nothing, Nothing)
            Next
            If t.TypeInitializer IsNot Nothing Then t.TypeInitializer.Invoke(Nothing, Nothing)
        Next
        Answers.Clear()
        If fresh OrElse AppData Is Nothing Then
            AppData = Path.Combine(Path.GetTempPath(), "spi-test-" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(AppData)
        End If
        Environment.SetEnvironmentVariable("APPDATA", AppData)
        My_("Application").GetType().GetProperty("InternalCommandLine", Any).SetValue(My_("Application"), New ReadOnlyCollection(Of String)(args))
    End Sub

    ''' <summary>The program's settings folder.</summary>
    Friend ReadOnly Property Settings As String
        Get
            Return Path.Combine(AppData, "Acme Motion", "SPI Interface")
        End Get
    End Property

    ''' <summary>Lets the window handle what is queued, for ms milliseconds at least.</summary>
    Friend Sub Pump(Optional ms As Integer = 50)
        Dim until = DateTime.Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop While DateTime.Now < until
    End Sub

    ''' <summary>Clicks a button, menu item or label of a form.</summary>
    Friend Sub Click(name As String, Optional form As Form = Nothing)
        Dim c = Ctl(Of Object)(name, form)
        If TypeOf c Is Button Then
            DirectCast(c, Button).PerformClick()
        ElseIf TypeOf c Is ToolStripItem Then
            DirectCast(c, ToolStripItem).PerformClick()
        Else
            c.GetType().GetMethod("OnClick", Any).Invoke(c, {EventArgs.Empty})
        End If
        Pump()
    End Sub

    ''' <summary>Releases the mouse over a menu item (File > Save and Save As act on it).</summary>
    Friend Sub MouseUp(name As String)
        Dim item = Ctl(Of ToolStripItem)(name)
        item.GetType().GetMethod("OnMouseUp", Any).Invoke(item, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
        Pump()
    End Sub

    ''' <summary>
    ''' Stands in for the person at the program's next file dialog: names the file and accepts.
    ''' </summary>
    Friend Sub WhenFileDialog(dialog As String, file As String)
        WhenDialog(Sub(f)
                       Dim fd = Ctl(Of FileDialog)(dialog)
                       Dim part = Function(name As String) GetType(FileDialog).GetField(name, Any).GetValue(fd)
                       DirectCast(part("fileNameComboBox"), ComboBox).Text = file
                       DirectCast(part("openSaveButton"), Button).PerformClick()
                   End Sub)
    End Sub

    ''' <summary>Does act once, ms milliseconds from now, while the program runs.</summary>
    Friend Sub After(ms As Integer, act As Action)
        Dim tmr As New Timer With {.Interval = ms}
        AddHandler tmr.Tick, Sub()
                                 tmr.Dispose()
                                 act()
                             End Sub
        tmr.Start()
    End Sub

    ''' <summary>A fresh start with args, then Connect to the drive stand-in's port.</summary>
    Friend Sub Connect(drive As Drive, ParamArray args() As String)
        Start(True, args)
        PickPort(drive.Port)
        Click("btnConnect")
    End Sub

    ''' <summary>A fresh start with a forced drive type (no drive), then Connect.</summary>
    Friend Sub ConnectOffline(ParamArray args() As String)
        Start(True, args)
        PickPort()
        Click("btnConnect")
    End Sub

    ''' <summary>The program started again with its settings kept, then Connect.</summary>
    Friend Sub Reconnect(drive As Drive)
        Start(False)
        PickPort(drive.Port)
        Click("btnConnect")
    End Sub

    ''' <summary>The text of a control of the main window.</summary>
    Friend Function Text(name As String) As String
        Return Ctl(Of Control)(name).Text
    End Function

    ''' <summary>A spinner of the main window.</summary>
    Friend Function Nud(name As String) As NumericUpDown
        Return Ctl(Of NumericUpDown)(name)
    End Function

    ''' <summary>Picks the first port in the list, as the user does before Connect.</summary>
    Friend Sub PickPort(Optional port As String = Nothing)
        Dim cbo = Ctl(Of ComboBox)("cboUSB")
        If port Is Nothing Then cbo.SelectedIndex = 0 Else cbo.SelectedItem = port
        Pump()
    End Sub

    ''' <summary>
    ''' Answers the next window that opens over the main one (a message box or a dialog of the
    ''' program) with act, while the program waits on it; answers queue up in order, and each
    ''' window answered is kept in Seen.
    ''' </summary>
    Friend Sub WhenDialog(act As Action(Of Form))
        Answers.Enqueue(act)
        If Watcher IsNot Nothing Then Return
        Watcher = New Timer With {.Interval = 50}
        AddHandler Watcher.Tick,
            Sub()
                ' A dialog answered is passed over until it has gone (a file dialog's window comes back).
                If Answered IsNot Nothing AndAlso (Answered.IsDisposed OrElse Not Answered.Visible) Then Answered = Nothing
                For Each f In Application.OpenForms.Cast(Of Form)().ToArray()
                    If Answers.Count > 0 AndAlso f.Modal AndAlso f.Visible AndAlso Not f.IsDisposed AndAlso f IsNot Answered Then
                        Answered = f
                        Seen.Add(f)
                        Answers.Dequeue()(f)
                        Exit For
                    End If
                Next
            End Sub
        Watcher.Start()
    End Sub

    Private Watcher As Timer
    Private Answered As Form
    Private ReadOnly Answers As New Queue(Of Action(Of Form))
    Friend ReadOnly Seen As New List(Of Form)

    ''' <summary>Clicks the button of a window whose caption is text.</summary>
    Friend Sub Press(f As Form, text As String)
        For Each b In AllControls(f).OfType(Of Button)()
            If b.Text.Replace("&", "") = text Then b.PerformClick() : Return
        Next
        Throw New InvalidOperationException("no button " & text & " on " & f.Text)
    End Sub

    Friend Function AllControls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function
End Module
