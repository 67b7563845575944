''' <summary>
''' The packets that iSet_Output builds for each view (checksum and layout) and the unit
''' conversion of sSetForUnits, on the program started offline with a forced drive type.
''' </summary>
<Collection("Program")>
Public Class LayoutTests

    ''' <summary>
    ''' iSet_Output returns the index of the packet's last value, so SPI_Output is cut to last + 1
    ''' values; for example, 53 gives 54 values.
    ''' </summary>
    Private Shared Function Packet(command As Integer) As Integer()
        Dim last = CInt(RunForm("iSet_Output", command, 0))
        Return DirectCast(Var("SPI_Output"), Integer()).Take(last + 1).ToArray()
    End Function

    ''' <summary>
    ''' The checksum rule: values 0 through check must sum to a multiple of 256, so the low byte of
    ''' the sum is zero. The whole packet goes in the failure message.
    ''' </summary>
    Private Shared Sub AssertChecksum(p() As Integer, check As Integer)
        Assert.True(0 = (p.Take(check + 1).Sum() And &HFF), String.Join(",", p))
    End Sub

    <Fact>
    Public Sub SpeedControlPacketsPerView()
        ConnectOffline("-U", "-v3.0.05", "-p")
        Ctl(Of MaskedTextBox)("mskUserID").Text = "ABC"
        Ctl(Of TextBox)("txtVM").Text = "70000"
        ' In the main packet, the user ID "ABC" sits at 1 to 3. txtVM's 70000 (&H011170) sits at
        ' 21 to 23, low byte first. The checksum stops at 51, so the last two values are outside
        ' it.
        Dim main = Packet(&H80)
        Assert.Equal(53, main.Length - 1)
        Assert.Equal({65, 66, 67}, main.Skip(1).Take(3))
        Assert.Equal({&H70, &H11, &H1}, main.Skip(21).Take(3))
        AssertChecksum(main, 51)

        Click("mnuMotor")
        Ctl(Of Control)("txtMSK").Text = "52"
        Dim pwm = Packet(&HA1)
        Assert.Equal(5, pwm.Length - 1)
        Assert.Equal(52, pwm(1))
        AssertChecksum(pwm, 5)

        Click("mnuOptions")
        Dim options = Packet(&HA7)
        Assert.Equal(5, options.Length - 1)
        AssertChecksum(options, 4)

        Click("mnuPN_SN")
        Ctl(Of TextBox)("txtSerialNumber").Text = "S1"
        ' The serial number "S1" starts at 33 and is followed by &HFF. The checksum ends at 49,
        ' short of the packet's last index 54.
        Dim pnsn = Packet(&HA2)
        Assert.Equal(54, pnsn.Length - 1)
        Assert.Equal({AscW("S"), AscW("1"), &HFF}, pnsn.Skip(33).Take(3))
        AssertChecksum(pnsn, 49)

        ' Before version 3 the input range is one byte of its own.
        ConnectOffline("-S", "-v2.0.06")
        ' With version 2.0.06 the input range takes byte 19 alone, and the packet's checksum ends
        ' at 20.
        Ctl(Of RadioButton)("rbtnA1_4_20").Checked = True
        Dim older = Packet(&H80)
        Assert.Equal(12, older(19))
        AssertChecksum(older, 20)
    End Sub

    <Theory>
    <InlineData("-v3.0.05", 13, 4)>
    <InlineData("-v2.0.06", 5, 1)>
    Public Sub MotorInterfaceMainPacket(version As String, check As Integer, mrcAt As Integer)
        ' The row sets both the version and where MRC must land: byte 4 with a checksum through 13
        ' for 3.0.05, and byte 1 through 5 for 2.0.06. The other controls are set so that their
        ' values are in the summed bytes too.
        ConnectOffline("-M", version)
        Ctl(Of NumericUpDown)("nudM_MRC").Value = 61
        Ctl(Of NumericUpDown)("nudS_MRC").Value = 99
        Ctl(Of ComboBox)("cboM_ClockType").SelectedIndex = 1
        Ctl(Of ComboBox)("cboM_ClockIOF").SelectedIndex = 2
        Dim main = Packet(&H80)
        Assert.Equal(61, main(mrcAt))
        AssertChecksum(main, check)
    End Sub

    <Fact>
    Public Sub UnitsConvertCountsToTheSelectedRange()
        ConnectOffline("-U", "-v3.0.05")
        ' The result of sSetForUnits for 512 counts is read through its non-public Value field by
        ' reflection, and each call recomputes it for the current selections.
        Dim units = Function()
                        Dim u = RunForm("sSetForUnits", 0, 0, 512L)
                        Return CSng(u.GetType().GetField("Value", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(u))
                    End Function
        ' With the label at counts, 512 comes back unchanged.
        Assert.Equal(512.0F, units())
        Click("lblFS_Units")
        ' After one click, 512 counts reads 2.5 on the 0-5 range; on 0-10, two more clicks bring a
        ' reading of 5.0.
        Assert.Equal(2.5F, units())
        Ctl(Of RadioButton)("rbtnA1_0_10").Checked = True
        Click("lblFS_Units")
        Click("lblFS_Units")
        Assert.Equal(5.0F, units())

        ' The limits in counts follow the selected input's own 4-20 mA setting.
        Ctl(Of RadioButton)("rbtnA1_4_20").Checked = True
        Ctl(Of RadioButton)("rbtnA2").Checked = True
        Ctl(Of RadioButton)("rbtnA2_0_5").Checked = True
        ' Clicks only when the label is not already Cts, since each click moves the label on to
        ' the next unit.
        If Text("lblFS_Units") <> "Cts" Then Click("lblFS_Units")
        ' A1 is switched to 4-20 mA first, yet A2 on 0-5 still shows a lower limit of 1 count. So
        ' the limits come from the selected input, not from A1.
        Assert.Contains("Fullscale: 1 to 1023 Cts", Ctl(Of ToolTip)("TTP").GetToolTip(Nud("nudFS")))
    End Sub
End Class
