''' <summary>The firmware upgrade wizard against the drive stand-in's bootloader.</summary>
<Collection("Program")>
Public Class UpgradeTests

    ''' <summary>An Intel HEX record with its checksum.</summary>
    Private Shared Function Record(type As Integer, address As Integer, data As String) As String
        ' Byte count is half the hex length of data, followed by a four-digit address and the
        ' type. The checksum is the two's complement of the low byte of the byte sum. Example:
        ' type 2, address 0, data "1000" sums 02+00+00+02+10+00 = 20, giving ":020000021000EC";
        ' the final And &HFF turns a sum of 0 into 00, not 100.
        Dim body = String.Format("{0:X2}{1:X4}{2:X2}{3}", data.Length \ 2, address, type, data)
        Dim sum = 0
        For i = 0 To body.Length - 2 Step 2
            sum += Convert.ToInt32(body.Substring(i, 2), 16)
        Next
        Return ":" & body & ((256 - (sum And &HFF)) And &HFF).ToString("X2")
    End Function

    ''' <summary>An upgrade file for version (as "3006") of the family of letter.</summary>
    Private Shared Function UpgradeFile(version As String, letter As Char) As String
        ' The file is always written to the same path, replacing the last one. It has an extended
        ' address record, data at &H4000, the version digits at &HFF60, the letter's character
        ' code at &HFF70, and the end record.
        Dim file = Path.Combine(Settings, "upgrade.ims")
        IO.File.WriteAllLines(file, {Record(2, 0, "1000"), Record(0, &H4000, "0102030405060708"),
                                     Record(0, &HFF60, version), Record(0, &HFF70, Hex(AscW(letter))), ":00000001FF"})
        Return file
    End Function


    ''' <summary>Next through the wizard to the Upgrade button, picking file.</summary>
    Private Shared Sub ToUpgradeStep(file As String)
        ' The answer for the ofdSPI file dialog is registered before the clicks. Four Next clicks
        ' reach the step where btnUpgd_Cncl reads Upgrade.
        WhenFileDialog("ofdSPI", file)
        Click("btnNext")
        Click("btnNext")
        Click("btnNext")
        Click("btnNext")
    End Sub

    <Fact>
    Public Sub UpgradeBringsTheNewVersionAndRestoresThePwmValues()
        Using drive As New Drive("U", "3.0.05")
            Start(True)
            ' The saved Motor Settings are for another serial, SN9999, while the drive reports
            ' SN0001.
            File.WriteAllText(Path.Combine(Settings, "UPGD_PWM_Info.INI"), "[SN9999]" & vbCrLf & "PWMMSK=11" & vbCrLf)
            PickPort(drive.Port)
            Click("btnConnect")
            WhenDialog(Sub(f) Press(f, "Yes"))
            Click("mnuUpgrade")
            Assert.True(Ctl(Of GroupBox)("gbxUpgrade_Interface").Visible)
            Assert.False(Ctl(Of GroupBox)("gbxSpeedControlInterface").Visible)
            ToUpgradeStep(UpgradeFile("3006", "U"c))
            ' Version digits "3006" are shown as 3.0.06 beside the drive's current 3.0.05.
            Assert.Equal("3.0.06", Text("txtUpgdVer"))
            Assert.Equal("3.0.05", Text("txtPrevVer"))
            Assert.Equal("SN0001", Text("txtSer_Num"))
            Assert.Equal("Upgrade", Text("btnUpgd_Cncl"))
            Click("btnUpgd_Cncl")
            Assert.Contains("Done", Text("txtUpgdMsg"))
            Assert.Equal("DONE", Text("btnUpgd_Cncl"))
            Click("btnUpgd_Cncl")
            Assert.False(Ctl(Of GroupBox)("gbxUpgrade_Interface").Visible)
            Assert.Equal("3.0.06", Var("strSPCVersion"))
            Assert.Contains("v3.0.06", Ctl(Of GroupBox)("gbxPWM_Interface").Text)
            ' Erased to 102/90 by the upgrade, the saved 87/80 are back in the fields for Set.
            Assert.Equal("87", Text("txtMSK"))
            Assert.Equal(Drawing.Color.Blue, Ctl(Of Control)("txtMSK").ForeColor)
            ' Set, then Recall from the drive, must still show 87. The info file keeps SN9999 and
            ' gains a section for SN0001.
            Click("btnSet")
            Click("mnuRecall")
            Assert.Equal("87", Text("txtMSK"))
            Dim saved = File.ReadAllText(Path.Combine(Settings, "UPGD_PWM_Info.INI"))
            Assert.Contains("[SN9999]", saved)
            Assert.Contains("[SN0001]", saved)
        End Using
    End Sub

    <Fact>
    Public Sub ABlankBoardGoesStraightToTheWizard()
        ' With the "blank" option there is no previous version, so Connect opens the wizard at
        ' once and txtPrevVer stays empty.
        Using drive As New Drive("U", "3.0.05", "blank")
            Connect(drive)
            Assert.True(Ctl(Of GroupBox)("gbxUpgrade_Interface").Visible)
            ToUpgradeStep(UpgradeFile("3006", "U"c))
            Assert.Equal("", Text("txtPrevVer"))
            Click("btnUpgd_Cncl")
            Click("btnUpgd_Cncl")
            Assert.False(Ctl(Of GroupBox)("gbxUpgrade_Interface").Visible)
            Assert.Equal(2, Var("iMDrive_Type"))
            ' Nothing saved for its serial: the Motor Settings fields get the defaults for Set.
            Assert.True(Ctl(Of GroupBox)("gbxPWM_Interface").Visible)
            Assert.Contains("v3.0.06", Ctl(Of GroupBox)("gbxPWM_Interface").Text)
            ' With no saved section for this serial, the fields get 102, 90, 170 and 46 ready for
            ' Set.
            Assert.Equal({"102", "90", "170", "46"}, {Text("txtMSK"), Nud("nudPER").Value.ToString(), Text("txtSFRQ"), Text("txtCTL")})
        End Using
    End Sub

    <Fact>
    Public Sub AFileForTheOtherFamilyIsRefusedThenTheRightOneGoesThrough()
        Using drive As New Drive("M", "3.0.05")
            Connect(drive)
            WhenDialog(Sub(f) Press(f, "Yes"))
            Click("mnuUpgrade")
            Assert.True(Ctl(Of GroupBox)("gbxUpgrade_Interface").Visible)
            Assert.False(Ctl(Of GroupBox)("gbxMotorInterface").Visible)
            ' A "U" file on an "M" drive is refused, and Next is hidden. Previous brings Next
            ' back, so the right file can be chosen and the new 3.0.07 shows in the motor title.
            WhenFileDialog("ofdSPI", UpgradeFile("3006", "U"c))
            Click("btnNext")
            Assert.Contains("Illegal Upgrade File!", Text("txtUpgdMsg"))
            Assert.False(Ctl(Of Button)("btnNext").Visible)
            Click("btnPrevious")
            Assert.True(Ctl(Of Button)("btnNext").Visible)
            ToUpgradeStep(UpgradeFile("3007", "M"c))
            Click("btnUpgd_Cncl")
            Assert.Contains("Done", Text("txtUpgdMsg"))
            Click("btnUpgd_Cncl")
            Assert.Contains("Motor Interface (v3.0.07", Ctl(Of GroupBox)("gbxMotorInterface").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ABoardThatStopsAnsweringEndsInTheErrorMessage()
        ' With the "stopafter=2" option the upgrade must end in the failure message and never
        ' report Done.
        Using drive As New Drive("U", "3.0.05", "stopafter=2")
            Connect(drive)
            WhenDialog(Sub(f) Press(f, "Yes"))
            Click("mnuUpgrade")
            ToUpgradeStep(UpgradeFile("3006", "U"c))
            Click("btnUpgd_Cncl")
            Assert.StartsWith("UPGRADE Failed!", Text("txtUpgdMsg"))
            Assert.DoesNotContain("Done", Text("txtUpgdMsg"))
        End Using
    End Sub

    <Fact>
    Public Sub HexDigitsAndTheUpgradePacketChecksum()
        ' Hex digits are read in either case, and an empty string gives 0.
        Assert.Equal(26L, RunFormStatic("lHex2Dec", "1A"))
        Assert.Equal(65376L, RunFormStatic("lHex2Dec", "ff60"))
        Assert.Equal(0L, RunFormStatic("lHex2Dec", ""))
        ' While bUpgrading is set, iSet_Output builds the packet from strComm_Str. Its layout is
        ' command &H80, the characters ":", ":" and "e", then &H27, which brings 58+58+101+39 to
        ' 256, then a carriage return and two &HFF. Its return value 7 is the last index. The flag
        ' is cleared afterwards so later calls build normal packets.
        SetVar("bUpgrading", True)
        SetVar("strComm_Str", "::e")
        Assert.Equal(7, RunFormStatic("iSet_Output", &H80, 4))
        Assert.Equal({&H80, &H3A, &H3A, &H65, &H27, &HD, &HFF, &HFF}, DirectCast(Var("SPI_Output"), Integer()).Take(8))
        SetVar("bUpgrading", False)
    End Sub
End Class
