''' <summary>Start, exit, the About box, the offline drive types and the settings file.</summary>
<Collection("Program")>
Public Class StartTests

    <Fact>
    Public Sub ExitKeepsTheWindowPositionForTheNextStart()
        ' On a start with no saved position the window is centred, and the port list offers
        ' /dev/ttyS0.
        Start(True)
        Assert.Equal(FormStartPosition.CenterScreen, Main.StartPosition)
        Assert.True(Ctl(Of Button)("btnConnect").Visible)
        Assert.Contains("/dev/ttyS0", Ctl(Of ComboBox)("cboUSB").Items.Cast(Of String)())
        Main.Location = New Drawing.Point(123, 77)
        Pump()
        ' The position is read after the move so that it matches what Exit writes as Left and Top.
        Dim left = Main.Left, top = Main.Top
        Click("btnExit")
        Dim ini = File.ReadAllText(Path.Combine(Settings, "SPI_Interface.INI"))
        Assert.Contains("Left=" & left, ini)
        Assert.Contains("Top=" & top, ini)

        ' A start that finds the saved Left and Top switches to manual placement and puts the
        ' window back there.
        Start(False)
        Assert.Equal(FormStartPosition.Manual, Main.StartPosition)
        Assert.Equal(left, Main.Left)
        Assert.Equal(top, Main.Top)
        Click("mnuExit")
        ' Either outcome of File > Exit counts, a disposed window or a hidden one.
        Assert.True(Main.IsDisposed OrElse Not Main.Visible)
    End Sub

    <Fact>
    Public Sub FileExitEndsTheMessageLoop()
        ' The program's own Main on a thread of its own; once its window is up, File > Exit.
        Dim loopThread As New Threading.Thread(
            Sub()
                Reset(True)
                Dim tmr As New Timer With {.Interval = 100}
                AddHandler tmr.Tick, Sub()
                                         ' The timer polls every 100 ms for a visible main form
                                         ' owned by this thread. It disposes itself before the
                                         ' click so that Exit is pressed once only.
                                         Dim form = Application.OpenForms.OfType(Of SPI_Interface.frmSPI_Interface)().FirstOrDefault(Function(f) Not f.InvokeRequired)
                                         If form Is Nothing OrElse Not form.Visible Then Return
                                         tmr.Dispose()
                                         Ctl(Of ToolStripItem)("mnuExit", form).PerformClick()
                                     End Sub
                tmr.Start()
                Program.EntryPoint.Invoke(Nothing, Nothing)
            End Sub) With {.IsBackground = True}
        loopThread.SetApartmentState(Threading.ApartmentState.STA)
        loopThread.Start()
        ' Join waits at most 15 seconds for Main to return. The settings file with Left= shows
        ' that the menu exit still saves.
        Assert.True(loopThread.Join(15000), "File > Exit left the message loop running")
        Assert.Contains("Left=", File.ReadAllText(Path.Combine(Settings, "SPI_Interface.INI")))
    End Sub

    <Fact>
    Public Sub AMalformedOrMissingSettingStartsWithItsDefault()
        Start(True)
        Click("btnExit")
        ' "Left" has no value and MD_DFLTMSG holds a word, not a number. The next start must fall
        ' back to centring, a false flag, and -1 for the top.
        File.WriteAllText(Path.Combine(Settings, "SPI_Interface.INI"), "[Setup]" & vbCrLf & "Left" & vbCrLf & "MD_DFLTMSG=yes" & vbCrLf)
        Start(False)
        Assert.Equal(FormStartPosition.CenterScreen, Main.StartPosition)
        Assert.False(CBool(Var("bShowMD_DfltMsg")))
        Assert.Equal(-1L, Var("lSPI_Top"))
    End Sub

    <Fact>
    Public Sub AboutShowsTheProgramAndCloses()
        Start(True)
        Dim name = "", version = "", picture As Drawing.Image = Nothing
        ' The handler runs while About is open. It reads the labels and picture, right-clicks the
        ' data folder label through its protected OnMouseClick by reflection, and then closes the
        ' box.
        WhenDialog(Sub(f)
                       name = Ctl(Of Label)("lblName", f).Text
                       version = Ctl(Of Label)("lblVersion", f).Text
                       picture = Ctl(Of PictureBox)("PictureBox9", f).Image
                       Dim label = Ctl(Of Label)("lblDataDir", f)
                       label.GetType().GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(label, {New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)})
                       Click("cmdClose", f)
                   End Sub)
        Click("mnuAbout")
        Assert.Equal("SPI Interface", name)
        Assert.Contains(GetType(SPI_Interface.frmSPI_Interface).Assembly.GetName().Version.ToString(), version)
        Assert.Equal(New Drawing.Size(128, 128), picture.Size)
        ' A right click on a location copies the path alone.
        Assert.Equal(Var("strStart_Dir"), Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub OfflineSpeedControlShowsItsDefaults()
        ' Offline as type -U, the speed-control group shows 3.0.05 in its title and its default
        ' currents 25 and 5.
        ConnectOffline("-U", "-v3.0.05")
        Assert.True(Ctl(Of GroupBox)("gbxSpeedControlInterface").Visible)
        Assert.False(Ctl(Of GroupBox)("gbxMotorInterface").Visible)
        Assert.Contains("v3.0.05", Ctl(Of GroupBox)("gbxSpeedControlInterface").Text)
        Assert.Equal(25D, Ctl(Of NumericUpDown)("nudS_MRC").Value)
        Assert.Equal(5D, Ctl(Of NumericUpDown)("nudS_MHC").Value)

        ' Type -S uses the same speed-control view, and with -p the serial number field shows its
        ' "Serial Number" prompt.
        ConnectOffline("-S", "-v3.0.05", "-p")
        Click("mnuPN_SN")
        Assert.Contains("Serial Number", Text("txtSerialNumber"))
    End Sub

    <Fact>
    Public Sub OfflineMotorInterfaceShowsTheMotorView()
        ConnectOffline("-M", "-v3.0.05")
        Assert.True(Ctl(Of GroupBox)("gbxMotorInterface").Visible)
        Assert.False(Ctl(Of GroupBox)("gbxSpeedControlInterface").Visible)
        Assert.Contains("Motor Interface (v3.0.05", Ctl(Of GroupBox)("gbxMotorInterface").Text)
    End Sub
End Class
