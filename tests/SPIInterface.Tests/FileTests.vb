''' <summary>Setup files: Save, Save As, Open, Factory and the recent-file list.</summary>
<Collection("Program")>
Public Class FileTests




    <Fact>
    Public Sub SpeedControlSetupRoundTrips()
        Using drive As New Drive("U", "3.0.05")
            Connect(drive)
            ' Save acts on mouse-up, hence MouseUp rather than Click. With no file chosen yet, it
            ' writes SpeedControl.OSC in the settings folder.
            MouseUp("mnuSave")
            Assert.True(File.Exists(Path.Combine(Settings, "SpeedControl.OSC")))

            Ctl(Of RadioButton)("rbtnA1_4_20").Checked = True
            Click("btnSet")
            Ctl(Of TextBox)("txtVM").Text = "35000"
            Nud("nudS_MRC").Value = 60
            Nud("nudC").Value = 300
            Dim mine = Path.Combine(Settings, "mine.osc")
            ' The answer is queued before the menu action, because Save As does not return until
            ' its modal dialog closes.
            WhenFileDialog("sfdSPI", mine)
            MouseUp("mnuSaveAs")
            Assert.Contains("VM=35000", File.ReadAllText(mine))

            ' Every saved value is changed in the window, so Open has something to restore.
            Ctl(Of TextBox)("txtVM").Text = "20000"
            Nud("nudS_MRC").Value = 5
            Nud("nudC").Value = 100
            Ctl(Of RadioButton)("rbtnA1_0_5").Checked = True
            WhenFileDialog("ofdSPI", mine)
            Click("mnuOpen")
            Assert.Equal("35000", Text("txtVM"))
            Assert.Equal(60D, Nud("nudS_MRC").Value)
            Assert.Equal(300D, Nud("nudC").Value)
            Assert.True(Ctl(Of RadioButton)("rbtnA1_4_20").Checked)
            ' After Open, txtVM must be drawn in blue.
            Assert.Equal(Drawing.Color.Blue, Ctl(Of TextBox)("txtVM").ForeColor)

            ' Set writes the loaded values. Reconnect then starts again with the same settings
            ' folder, and the values must still show.
            Click("btnSet")
            Reconnect(drive)
            Assert.Equal("35000", Text("txtVM"))
            Assert.Equal(300D, Nud("nudC").Value)
        End Using
    End Sub

    ''' <summary>
    ''' The same save, change and open round trip for an "M" drive, covering the direction and
    ''' enable radio buttons and nudM_MRC.
    ''' </summary>
    <Fact>
    Public Sub MotorInterfaceSetupRoundTrips()
        Using drive As New Drive("M", "3.0.05")
            Connect(drive)
            Ctl(Of RadioButton)("rbtnM_CW").Checked = True
            Ctl(Of RadioButton)("rbtnM_EN_High").Checked = True
            Nud("nudM_MRC").Value = 44
            Dim mine = Path.Combine(Settings, "mine.mot")
            WhenFileDialog("sfdSPI", mine)
            MouseUp("mnuSaveAs")

            Ctl(Of RadioButton)("rbtnM_CCW").Checked = True
            Ctl(Of RadioButton)("rbtnM_EN_Low").Checked = True
            Nud("nudM_MRC").Value = 10
            WhenFileDialog("ofdSPI", mine)
            Click("mnuOpen")
            Assert.True(Ctl(Of RadioButton)("rbtnM_CW").Checked)
            Assert.True(Ctl(Of RadioButton)("rbtnM_EN_High").Checked)
            Assert.Equal(44D, Nud("nudM_MRC").Value)
        End Using
    End Sub

    <Fact>
    Public Sub FactoryLoadsTheFactoryFileOrTheDefaults()
        Using drive As New Drive("U", "3.0.05")
            Connect(drive)
            ' With no factory.osc in the settings folder, Factory gives the built-in defaults.
            Click("btnFactory")
            Assert.Equal(1023D, Nud("nudFS").Value)
            Assert.Equal("25000", Text("txtVM"))

            ' VM, FullScale, Center, DB and ADC_FILTER land in txtVM, nudFS, nudC, nudDB and
            ' nudInpFilter, as the asserts below show.
            File.WriteAllText(Path.Combine(Settings, "factory.osc"), "[Setup]" & vbCrLf & "Ver=3.0.05" & vbCrLf & "VM=52000" & vbCrLf &
                              "FullScale=900" & vbCrLf & "Center=100" & vbCrLf & "DB=7" & vbCrLf & "ADC_FILTER=3" & vbCrLf)
            Click("btnFactory")
            Assert.Equal("52000", Text("txtVM"))
            Assert.Equal(900D, Nud("nudFS").Value)
            Assert.Equal(100D, Nud("nudC").Value)
            Assert.Equal(7D, Nud("nudDB").Value)
            Assert.Equal(3D, Nud("nudInpFilter").Value)
        End Using

        ' The motor settings defaults of a motor interface of another type.
        ConnectOffline("-H", "-v3.0.05", "-p")
        Click("mnuMotor")
        Click("btnFactory")
        Assert.Equal("32", Text("txtCTL"))
    End Sub

    <Fact>
    Public Sub RecentFilesAreKeptAndReopened()
        Using drive As New Drive("U", "3.0.05")
            Connect(drive)
            Dim a = Path.Combine(Settings, "a.osc"), b = Path.Combine(Settings, "b.osc")
            ' a is saved with the drive's values and b after txtVM is set to 36000, then a is
            ' opened again.
            WhenFileDialog("sfdSPI", a)
            MouseUp("mnuSaveAs")
            Ctl(Of TextBox)("txtVM").Text = "36000"
            WhenFileDialog("sfdSPI", b)
            MouseUp("mnuSaveAs")
            WhenFileDialog("ofdSPI", a)
            Click("mnuOpen")
            ' The recent-file entries follow the first seven items of the File menu, and hidden
            ' ones are left out.
            Dim entries = Function() Ctl(Of ToolStripMenuItem)("mnuFile").DropDownItems.Cast(Of ToolStripItem)().Skip(7).Where(Function(i) i.Available).ToList()
            ' a, opened last, comes first in the list.
            Assert.Equal({a, b}, entries().Select(Function(i) i.Text))
            Click("btnExit")

            ' a is deleted before a restart that keeps the settings folder. The list survives, but
            ' a's entry is disabled while b's stays clickable.
            File.Delete(a)
            Reconnect(drive)
            Assert.Equal({a, b}, entries().Select(Function(i) i.Text))
            Assert.False(entries()(0).Enabled)
            Assert.True(entries()(1).Enabled)
            ' Reopening b loads its 36000 and moves b to the top of the list.
            entries()(1).PerformClick()
            Pump()
            Assert.Equal("36000", Text("txtVM"))
            Assert.Equal(b, entries()(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub ASetupOfAnotherDriveTypeAsksBeforeLoading()
        Using drive As New Drive("U", "3.0.05")
            Connect(drive)
            Dim other = Path.Combine(Settings, "other.osc")
            File.WriteAllText(other, "[Setup]" & vbCrLf & "DrvType=3" & vbCrLf & "Ver=3.0.05" & vbCrLf & "VM=51000" & vbCrLf)
            ' Two answers queue in order: the file dialog names other.osc, then the next window
            ' that opens gets Yes.
            WhenFileDialog("ofdSPI", other)
            WhenDialog(Sub(f) Press(f, "Yes"))
            Click("mnuOpen")
            ' The file carries DrvType=3. The window answered must be captioned Load Setup, and
            ' txtVM must still show the drive's 30000 rather than the file's 51000.
            Assert.Equal("Load Setup", Seen.Last().Text)
            Assert.Equal("30000", Text("txtVM"))
        End Using
    End Sub

    <Fact>
    Public Sub BackupFileRenamesToBak()
        ' Backup_File is called directly through Run on a temporary folder, with no program start.
        Dim dir = Path.Combine(Path.GetTempPath(), "spi-bak-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "setup.mot"), "new")
        File.WriteAllText(Path.Combine(dir, "setup.bak"), "old")
        File.WriteAllText(Path.Combine(dir, "plain"), "x")
        Run("Backup_File", Path.Combine(dir, "setup.mot"))
        Run("Backup_File", Path.Combine(dir, "plain"))
        ' setup.mot replaces the older setup.bak, and a name with no extension gets .bak appended.
        Assert.Equal("new", File.ReadAllText(Path.Combine(dir, "setup.bak")))
        Assert.False(File.Exists(Path.Combine(dir, "setup.mot")))
        Assert.True(File.Exists(Path.Combine(dir, "plain.bak")))
    End Sub
End Class
