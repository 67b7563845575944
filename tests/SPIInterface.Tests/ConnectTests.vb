''' <summary>Connecting to the drive stand-in over the pty and showing its settings.</summary>
<Collection("Program")>
Public Class ConnectTests


    <Fact>
    Public Sub SpeedControlShowsItsSettings()
        Using drive As New Drive("U", "3.0.05")
            Connect(drive)
            Assert.True(Ctl(Of GroupBox)("gbxSpeedControlInterface").Visible)
            Assert.Equal("DRV", Ctl(Of MaskedTextBox)("mskUserID").Text)
            Assert.Equal("1200", Ctl(Of TextBox)("txtVI").Text)
            Assert.Equal("30000", Ctl(Of TextBox)("txtVM").Text)
            Assert.Equal("500000", Ctl(Of TextBox)("txtA").Text)
            Assert.Equal("400000", Ctl(Of TextBox)("txtD").Text)
            Assert.Equal(40D, Ctl(Of NumericUpDown)("nudS_MRC").Value)
            Assert.Equal(10D, Ctl(Of NumericUpDown)("nudS_MHC").Value)
            Assert.Equal(1000D, Ctl(Of NumericUpDown)("nudFS").Value)
            Assert.Equal(512D, Ctl(Of NumericUpDown)("nudC").Value)
            Assert.Equal(4D, Ctl(Of NumericUpDown)("nudDB").Value)
            Assert.True(Ctl(Of RadioButton)("rbtnA1_0_5").Checked)
            Assert.Equal("None", Ctl(Of ComboBox)("cboFault").Text)
            Assert.Equal(Drawing.Color.Green, Ctl(Of ComboBox)("cboFault").ForeColor)
            Assert.True(CBool(Var("bConnected")))
        End Using
    End Sub

    ''' <summary>
    ''' Runs once per version, and the group caption must carry "(v" followed by that version.
    ''' </summary>
    <Theory>
    <InlineData("3.0.05")>
    <InlineData("2.0.06")>
    Public Sub MotorInterfaceShowsItsSettings(version As String)
        Using drive As New Drive("M", version)
            Connect(drive)
            Assert.True(Ctl(Of GroupBox)("gbxMotorInterface").Visible)
            Assert.Contains("(v" & version, Ctl(Of GroupBox)("gbxMotorInterface").Text)
            Assert.Equal(30D, Ctl(Of NumericUpDown)("nudM_MRC").Value)
            Assert.Equal(8D, Ctl(Of NumericUpDown)("nudM_MHC").Value)
            Assert.Equal("64", Ctl(Of ComboBox)("cboM_MSEL").Text)
            Assert.True(Ctl(Of RadioButton)("rbtnM_CCW").Checked)
            Assert.Equal(700D, Ctl(Of NumericUpDown)("nudM_HCDT").Value)
            Assert.Equal(1, Ctl(Of ComboBox)("cboM_ClockType").SelectedIndex)
            Assert.Equal(3, Ctl(Of ComboBox)("cboM_ClockIOF").SelectedIndex)
            Assert.Equal("None", Ctl(Of ComboBox)("cboFault").Text)

            ' A write with a bad checksum from elsewhere on the cable sets the drive's fault bit.
            Using port As New IO.Ports.SerialPort(drive.Port) With {.ReadTimeout = 2000}
                ' The port is opened by the same pty link path the program uses, so these bytes go
                ' out on its line.
                port.Open()
                port.Write({&H10, 1, 4, &H80, 0, 0, 0, &H10, 4}, 0, 9)
                ' Nine bytes are read back before the port closes. ReadByte throws once the
                ' two-second ReadTimeout passes with nothing to read, which fails the test if
                ' fewer arrive.
                For i = 1 To 9
                    port.ReadByte()
                Next
            End Using
            ' Recall rereads the drive, and the pause gives the fault state time to reach
            ' cboFault.
            Click("mnuRecall")
            Pump(1500)
            Assert.Equal("SPI CkSum", Ctl(Of ComboBox)("cboFault").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ViewsShowTheDriveAndRecallRereadsThem()
        Using drive As New Drive("U", "3.0.05")
            ' The program is started with "-p" on its command line for this test.
            Connect(drive, "-p")
            Click("mnuPN_SN")
            Assert.Equal("PN-1234", Ctl(Of TextBox)("txtPartNumber").Text)
            Assert.Equal("SN0001", Ctl(Of TextBox)("txtSerialNumber").Text)
            Click("mnuMotor")
            Assert.True(Ctl(Of GroupBox)("gbxPWM_Interface").Visible)
            Assert.Equal("87", Ctl(Of Control)("txtMSK").Text)
            Assert.Equal(80D, Ctl(Of NumericUpDown)("nudPER").Value)
            Assert.Equal("38", Ctl(Of Control)("txtCTL").Text)
            ' The spinner changes only in the window, so Recall putting 80 back shows it reads the
            ' drive rather than keeping the window's value.
            Ctl(Of NumericUpDown)("nudPER").Value = 50
            Click("mnuRecall")
            Pump(1500)
            Assert.Equal(80D, Ctl(Of NumericUpDown)("nudPER").Value)
            Click("mnuOptions")
            Assert.Equal(65D, Ctl(Of NumericUpDown)("nudOption_0").Value)
            Assert.Equal(254D, Ctl(Of NumericUpDown)("nudOption_1").Value)
        End Using
    End Sub

    <Fact>
    Public Sub TheMessageLabelTogglesTheLiveReadout()
        Using drive As New Drive("U", "3.0.05")
            Connect(drive)
            ' The first click on the label starts the live readout. Six samples 300 ms apart must
            ' give at least three different texts, and the last must be two comma-grouped numbers
            ' separated by whitespace.
            Click("lblMessages")
            Dim seen As New HashSet(Of String)
            For i = 1 To 6
                Pump(300)
                seen.Add(Ctl(Of Label)("lblMessages").Text)
            Next
            Assert.True(seen.Count >= 3, String.Join(" | ", seen))
            Assert.Matches("^[0-9,]+\s+[0-9,]+$", seen.Last())
            ' A second click stops the readout and shows OFF.
            Click("lblMessages")
            Assert.Equal("OFF", Ctl(Of Label)("lblMessages").Text)
        End Using
    End Sub

    <Fact>
    Public Sub CommunicationsThenConnectAgain()
        Using drive As New Drive("U", "3.0.05")
            Connect(drive)
            ' Communications drops the connection, so bConnected turns false and Recall is
            ' disabled.
            Click("mnuComm")
            Assert.False(CBool(Var("bConnected")))
            Assert.False(Ctl(Of ToolStripMenuItem)("mnuRecall").Enabled)
            ' This edit is overwritten by the drive's 30000 when Connect reads the settings again.
            Ctl(Of TextBox)("txtVM").Text = "1"
            Click("btnConnect")
            Assert.Equal("30000", Ctl(Of TextBox)("txtVM").Text)
            Assert.True(Ctl(Of ToolStripMenuItem)("mnuRecall").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub APortWithNothingAnsweringShowsTheCommunicationFault()
        Using silent As New Drive(Nothing, "sleep 600", {})
            Connect(silent)
            ' After the failure, Recall stays disabled and Connect stays enabled for another try.
            Assert.StartsWith("Could not establish communications", Ctl(Of Label)("lblMessage").Text)
            Assert.False(Ctl(Of ToolStripMenuItem)("mnuRecall").Enabled)
            Assert.True(Ctl(Of Button)("btnConnect").Enabled)
        End Using
    End Sub
End Class
