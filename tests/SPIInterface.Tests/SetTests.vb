''' <summary>Editing settings and sending them to the drive stand-in with Set.</summary>
<Collection("Program")>
Public Class SetTests




    <Fact>
    Public Sub SpeedControlSetSendsTheEditedSettings()
        ' The drive reports type "U" at 3.0.05, and Using disposes it when the test ends.
        Using drive As New Drive("U", "3.0.05")
            Connect(drive)
            Ctl(Of TextBox)("txtVM").Text = "45000"
            Ctl(Of NumericUpDown)("nudS_MRC").Value = 55
            Ctl(Of RadioButton)("rbtnA1_0_10").Checked = True
            Ctl(Of CheckBox)("chkInvDir").Checked = True
            Pump()
            ' Blue marks an edited value that has not been sent, and Set is enabled only while
            ' edits are in range. After Set the colour goes back to black.
            Assert.Equal(Drawing.Color.Blue, Ctl(Of TextBox)("txtVM").ForeColor)
            Assert.Equal(Drawing.Color.Blue, Ctl(Of NumericUpDown)("nudS_MRC").ForeColor)
            Assert.True(Ctl(Of Button)("btnSet").Enabled)
            Click("btnSet")
            Assert.Equal(Drawing.Color.Black, Ctl(Of TextBox)("txtVM").ForeColor)
            Assert.Equal("45000", Text("txtVM"))
            Assert.Equal(55D, Nud("nudS_MRC").Value)
            Assert.True(Ctl(Of RadioButton)("rbtnA1_0_10").Checked)
            Assert.Equal("None", Text("cboFault"))

            ' Connecting again reads every value back from the drive. The edits that reappear
            ' prove that Set sent them, and txtA and nudFS keep the 500000 and 1000 that were
            ' never edited.
            Connect(drive)
            Assert.Equal("45000", Text("txtVM"))
            Assert.Equal(55D, Nud("nudS_MRC").Value)
            Assert.Equal("500000", Text("txtA"))
            Assert.Equal(1000D, Nud("nudFS").Value)
            Assert.True(Ctl(Of RadioButton)("rbtnA1_0_10").Checked)
            Assert.True(Ctl(Of CheckBox)("chkInvDir").Checked)
            ' A drive whose invert bits are set can be edited and set again.
            Ctl(Of NumericUpDown)("nudS_MHC").Value = 20
            Pump()
            Assert.True(Ctl(Of Button)("btnSet").Enabled)
        End Using
    End Sub

    <Theory>
    <InlineData("3.0.05")>
    <InlineData("2.0.06")>
    Public Sub MotorInterfaceSetSendsTheEditedSettings(version As String)
        ' Both versions are run because their main packets place MRC at different bytes.
        Using drive As New Drive("M", version)
            Connect(drive)
            Ctl(Of NumericUpDown)("nudM_MRC").Value = 45
            Ctl(Of NumericUpDown)("nudM_MHC").Value = 12
            Ctl(Of RadioButton)("rbtnM_CW").Checked = True
            Pump()
            Assert.Equal(Drawing.Color.Blue, Ctl(Of NumericUpDown)("nudM_MRC").ForeColor)
            Click("btnSet")
            Assert.Equal(45D, Nud("nudM_MRC").Value)

            Connect(drive)
            Assert.Equal(45D, Nud("nudM_MRC").Value)
            Assert.Equal(12D, Nud("nudM_MHC").Value)
            Assert.True(Ctl(Of RadioButton)("rbtnM_CW").Checked)
            ' HCDT was not edited and still reads 700 after the round trip, so Set keeps the
            ' fields it did not change.
            Assert.Equal(700D, Nud("nudM_HCDT").Value)
        End Using
    End Sub

    <Fact>
    Public Sub ALoneWarningTemperatureEditIsSent()
        Using drive As New Drive("M", "3.0.05")
            Connect(drive)
            ' Only the warning temperature is edited. After a reconnect it must read 60, while the
            ' unedited MRC stays black.
            Ctl(Of NumericUpDown)("nudM_WTemp").Value = 60
            Pump()
            Assert.Equal(Drawing.Color.Blue, Ctl(Of NumericUpDown)("nudM_WTemp").ForeColor)
            Click("btnSet")
            Connect(drive)
            Assert.Equal(60D, Nud("nudM_WTemp").Value)
            Assert.Equal(Drawing.Color.Black, Ctl(Of NumericUpDown)("nudM_MRC").ForeColor)
        End Using
    End Sub

    <Fact>
    Public Sub MotorSettingsOptionsAndSerialNumberAreSet()
        Using drive As New Drive("U", "3.0.05")
            Connect(drive, "-p", "-P")
            Click("mnuMotor")
            Ctl(Of Control)("txtMSK").Text = "52"
            Ctl(Of NumericUpDown)("nudPER").Value = 70
            Pump()
            Click("btnSet")
            ' Each value is changed again after Set, so Recall showing the set value proves that
            ' it came from the drive.
            Ctl(Of NumericUpDown)("nudPER").Value = 20
            Click("mnuRecall")
            Assert.Equal("52", Text("txtMSK"))
            Assert.Equal(70D, Nud("nudPER").Value)

            Click("mnuOptions")
            ' &H33 is 51, the value Recall must show. nudOption_0 was not touched and reads 65.
            Ctl(Of NumericUpDown)("nudOption_1").Value = &H33
            Pump()
            Click("btnSet")
            Ctl(Of NumericUpDown)("nudOption_1").Value = 1
            Click("mnuRecall")
            Assert.Equal(51D, Nud("nudOption_1").Value)
            Assert.Equal(65D, Nud("nudOption_0").Value)

            Click("mnuPN_SN")
            Ctl(Of TextBox)("txtSerialNumber").Text = "SN7777"
            Pump()
            Click("btnSet")
            Ctl(Of TextBox)("txtSerialNumber").Text = "x"
            Click("mnuRecall")
            Assert.Equal("SN7777", Text("txtSerialNumber"))
            ' The part number was not edited and comes back as PN-1234 next to the new serial
            ' number.
            Assert.Equal("PN-1234", Text("txtPartNumber"))

            ' Connected again, the main view's Set sends the main layout.
            Click("mnuComm")
            Click("btnConnect")
            Ctl(Of TextBox)("txtVM").Text = "33000"
            Pump()
            Click("btnSet")
            Click("mnuRecall")
            Assert.Equal("33000", Text("txtVM"))
            Assert.Equal("DRV", Text("mskUserID"))
        End Using
    End Sub

    <Fact>
    Public Sub TheFullScaleUnitLabelSwitchesCountsAndVolts()
        Using drive As New Drive("U", "3.0.05")
            Connect(drive)
            Click("lblFS_Units")
            Assert.Equal(4.883D, Math.Round(Nud("nudFS").Value, 3))
            Assert.Equal("Volts", Text("lblFS_Units"))
            Click("lblFS_Units")
            Assert.Equal(1000D, Nud("nudFS").Value)
            Assert.Equal("Cts", Text("lblFS_Units"))
            Assert.Equal(Drawing.Color.Black, Ctl(Of NumericUpDown)("nudFS").ForeColor)
        End Using
    End Sub

    <Fact>
    Public Sub AnOutOfRangeValueIsRedAndBlocksSet()
        Using drive As New Drive("U", "3.0.05")
            Connect(drive)
            Ctl(Of TextBox)("txtVM").Text = "9000000"
            Pump()
            Assert.Equal(Drawing.Color.Red, Ctl(Of TextBox)("txtVM").ForeColor)
            Assert.False(Ctl(Of Button)("btnSet").Enabled)
            Ctl(Of TextBox)("txtVM").Text = "40000"
            Pump()
            Assert.Equal(Drawing.Color.Blue, Ctl(Of TextBox)("txtVM").ForeColor)
            Assert.True(Ctl(Of Button)("btnSet").Enabled)
            Nud("nudDB").Value = 300
            Pump()
            Assert.Equal(Drawing.Color.Red, Nud("nudDB").ForeColor)
        End Using
    End Sub

    <Fact>
    Public Sub SetAsksTheDefaultsQuestionAndKeepsItsAnswer()
        Using drive As New Drive("U", "3.0.05")
            Start(True)
            Click("btnExit")
            ' The first start and exit leave a settings file; it is overwritten so that the next
            ' start reads SP_DFLTMSG=-1 and asks the defaults question on Set.
            File.WriteAllText(Path.Combine(Settings, "SPI_Interface.INI"), "[Setup]" & vbCrLf & "SP_DFLTMSG=-1" & vbCrLf)
            Start(False)
            PickPort(drive.Port)
            Click("btnConnect")
            Ctl(Of TextBox)("txtVM").Text = "41000"
            ' The answer is set up before the click that brings the dialog. With No, the last
            ' dialog seen is frmDefaults and txtVM shows 30000 instead of the edit.
            WhenDialog(Sub(f) Press(f, "No"))
            Click("btnSet")
            Assert.Equal("frmDefaults", Seen.Last().GetType().Name)
            Assert.Equal("30000", Text("txtVM"))

            Ctl(Of TextBox)("txtVM").Text = "41000"
            ' This time the dialog's checkbox is ticked and Yes is pressed, so the edit 41000
            ' stays. Exit then writes SP_DFLTMSG=0 to the file.
            WhenDialog(Sub(f)
                           Ctl(Of CheckBox)("chkDefaults", f).Checked = True
                           Press(f, "Yes")
                       End Sub)
            Click("btnSet")
            Assert.Equal("41000", Text("txtVM"))
            Click("btnExit")
            Assert.Contains("SP_DFLTMSG=0", File.ReadAllText(Path.Combine(Settings, "SPI_Interface.INI")))
        End Using
    End Sub

    <Fact>
    Public Sub AnotherDriveFamilyOnTheCableAsksFirst()
        ' The port is kept after the first drive is disposed, so that a drive of the other family
        ' answers on the same cable.
        Dim port As String
        Using drive As New Drive("U", "3.0.05")
            Connect(drive)
            port = drive.Port
        End Using
        Using motor As New Drive(port, Nothing, {"M", "3.0.05"})
            ' Answering No to the "Drive Type Changed" question keeps the speed-control view and
            ' its 30000, with the main window enabled and the motor group hidden.
            WhenDialog(Sub(f) Press(f, "No"))
            Click("mnuRecall")
            Assert.Equal("Drive Type Changed", Seen.Last().Text)
            Assert.True(Main.Enabled)
            Assert.False(Ctl(Of GroupBox)("gbxMotorInterface").Visible)
            Assert.Equal("30000", Text("txtVM"))
        End Using
    End Sub

    <Fact>
    Public Sub CopyAndPasteBetweenPartAndSerialNumber()
        Using drive As New Drive("U", "3.0.05")
            Connect(drive, "-P")
            Click("mnuPN_SN")
            ' Part number to serial number through the Select All, Copy and Paste menu items. The
            ' pasted value counts as an edit and turns blue.
            Dim pn = Ctl(Of TextBox)("txtPartNumber"), sn = Ctl(Of TextBox)("txtSerialNumber")
            pn.Focus()
            Click("tsmSelectAll")
            Click("tsmCopy")
            sn.Focus()
            sn.SelectAll()
            Click("tsmPaste")
            Assert.Equal("PN-1234", sn.Text)
            Assert.Equal(Drawing.Color.Blue, sn.ForeColor)
        End Using
    End Sub
End Class
