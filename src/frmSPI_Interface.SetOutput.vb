' Builds one outgoing SPI packet in the shared SPI_Output array from a command byte, and returns
' how many bytes follow the command byte in slot 0. The top bits of the command pick the path.
' Commands with the top three bits set get a fixed seven-byte payload, and bUpgrading switches to
' filler or strComm_Str text. Commands whose top two bits are 01 get only &HFF filler, while the
' rest are filled slot by slot from form controls and the lFS, lCtr, lDBd and lAVG arrays. Layouts
' depend on iMDrive_Type, iMDType, sVer, sRev, SPI_Input(1) and several menu and flag fields. The
' speed-control write path also sets bPWM_Settings, bOPTNS_Settings or bPNSN_Settings, which later
' calls read when choosing a layout.
Partial Public Class frmSPI_Interface
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills SPI_Output from index 1 upward and returns iPos - 1, the number of bytes after the
    ''' command byte, so the caller sends iCommand plus that many bytes. iLen is only read in the
    ''' upgrading filler case, where it has just been set to 5, so the result never depends on the
    ''' value passed in.
    ''' </summary>
    Private Function iSet_Output(ByVal iCommand As Integer, Optional ByVal iLen As Integer = 0) As Integer
        Dim iChkSum As Integer
        Dim iT As Integer
        Dim iPos As Integer
        Dim iC As Integer
        Dim iChr As Integer
        Dim Byte_Val As Int64
        Dim b As Integer
        ' Running byte sum for the checksum slot; in the paths that use it, it starts from the
        ' command byte.
        Dim lChkSum As Int64

        ' The command always goes out first in slot 0; every path below starts writing at slot 1.
        SPI_Output(0) = iCommand

        'Actuator protocol
        If (iCommand And &HE0) = &HE0 Then
            ' Commands whose top three bits are all set take this branch before the bUpgrading and
            ' drive-type tests, so &HE0 to &HFF never reach those. Slots 1 to 7 get fixed byte
            ' values, and the sum starts from the command byte.
            lChkSum = SPI_Output(0)
            SPI_Output(1) = 50
            SPI_Output(2) = 57
            SPI_Output(3) = 53
            SPI_Output(4) = 54
            SPI_Output(5) = 49
            SPI_Output(6) = 48
            SPI_Output(7) = 50
            For iPos = 1 To 7
                lChkSum = lChkSum + SPI_Output(iPos)
            Next
            ' After the loop iPos is 8, so the checksum lands in slot 8 and the function returns
            ' 8. Negating the sum and keeping the low byte makes the total of slots 0 to 8 a
            ' multiple of 256: a sum of &H1A3 gives &H5D, and &HA3 + &H5D = &H100.
            SPI_Output(iPos) = lChkSum * -1 And &HFF
            iPos += 1
        ElseIf bUpgrading Then
            ' While bUpgrading is set, only the top two command bits matter; 00 in those bits
            ' matches no case and writes nothing past slot 0.
            Select Case iCommand And &HC0
                Case &H40
                    ' Five &HFF filler bytes; after the loop iPos is 6, so the function returns 5.
                    iLen = 5
                    For iPos = 1 To iLen
                        SPI_Output(iPos) = &HFF
                    Next
                Case &H80, &HC0
                    ' Copies strComm_Str as one character code per slot, starting at slot 1.
                    ' Unlike the other checksums, iChkSum starts at zero here, so the command byte
                    ' is not part of the sum.
                    For iPos = 1 To Len(strComm_Str)
                        SPI_Output(iPos) = Asc(Mid(strComm_Str, iPos, 1))
                        iChkSum += SPI_Output(iPos)
                    Next
                    ' For a 3-character string the loop leaves iPos at 4. Slot 4 gets the
                    ' checksum, slot 5 gets 13 and slots 6 and 7 get &HFF. iPos then becomes 8, so
                    ' the function returns 7, the string length plus 4.
                    SPI_Output(iPos) = 0 - iChkSum And &HFF
                    SPI_Output(iPos + 1) = 13
                    SPI_Output(iPos + 2) = &HFF
                    SPI_Output(iPos + 3) = &HFF
                    iPos += 4
            End Select
        ElseIf (iCommand And &HC0) = &H40 Then
            ' Top two bits 01: the packet carries no data, only iT bytes of &HFF. Drive type, bit
            ' &H20, the low nibble and the firmware fields choose iT.
            If iMDrive_Type = SPEED Then
                If (iCommand And &H20) Then
                    ' Any low nibble not listed leaves iT at 0, so only the command byte goes out
                    ' and the function returns 0.
                    Select Case iCommand And &HF
                        Case 1
                            If sRev > 30 Then
                                iT = 10
                            Else
                                iT = 10
                            End If
                        Case 7
                            iT = 8
                        Case 2
                            iT = &H36
                        Case 4
                            iT = 20
                        Case 3
                            iT = 6
                    End Select
                Else
                    Select Case iCommand And &HF
                        Case 1 'Motor Auto
                            iT = 8
                        Case 8 'Condition A1, A2, and DB
                            iT = 6
                        Case 0
                            ' Nibble 0 asks for the full settings block: 25 bytes below version 3,
                            ' otherwise 42. A device whose first input byte is &H75 or &H55 adds
                            ' more.
                            If sVer < 3 Then
                                iT = 25
                            Else
                                iT = 42
                                If SPI_Input(1) = &H75 Or SPI_Input(1) = &H55 Then
                                    ' The revision is scaled to hundredths before comparing. With
                                    ' version 3 or later, 30.03 becomes 3003 and adds 7 (49 in
                                    ' all), while 30.04 becomes 3004 and adds 14 (56).
                                    If CInt(sRev * 100) < 3004 Then
                                        iT += 7
                                    Else
                                        iT += 14
                                    End If
                                End If
                            End If
                            ' The joystick adds 8 in both version branches; sVer 2 with bJoyStick
                            ' set gives 25 + 8 = 33.
                            If bJoyStick Then
                                iT += 8
                            End If
                    End Select
                End If
            ElseIf iMDrive_Type = MDRIVE Then
                ' With bit &H20 set, MDrive nibbles 1 and 7 depend on whether sRev is at most
                ' 30.02, and nibble 2 uses &H39.
                If iCommand And &H20 Then
                    Select Case iCommand And &HF
                        Case 1, 7
                            If sRev <= 30.02 Then
                                iT = 15
                            Else
                                iT = 8
                            End If
                        Case 2
                            iT = &H39
                    End Select
                Else
                    ' Nibble 0 starts at 15. Version 3 or later raises it to 19, and an MDALV at
                    ' exactly version 2 lowers it to 9.
                    If (iCommand And &HF) = 0 Then
                        iT = 15
                        If sVer >= 3 Then
                            iT = 19
                        ElseIf iMDType = eMDTypes.MDALV And sVer = 2 Then
                            iT = 9
                        End If
                    Else
                        ' Nibble 1 yields 8 only when bMForce is set. That and every other
                        ' unlisted case leave iT at 0, so the function returns 0.
                        If (iCommand And &HF) = 1 And bMForce Then
                            iT = 8
                        Else
                        End If
                    End If
                End If
            Else 'AllMotion
                ' Any drive type other than SPEED or MDRIVE reads 15 filler bytes.
                iT = 15
            End If
            ' Writes &HFF into slots 1 to iT; iPos ends at iT + 1, so the return value equals iT.
            For iPos = 1 To iT
                SPI_Output(iPos) = &HFF
            Next
        ElseIf iMDrive_Type = SPEED Then
            ' Speed-control write: iC and iT are the first and last layout slots walked by the
            ' loop below. The settings flags set in the bit-&H20 cases are fields that this
            ' function never clears, so they also steer later calls that reach the version 3
            ' layout selection.
            If iCommand = &HE0 Then
                iT = 10
            Else
                If (iCommand And &H20) Then
                    iC = 1
                    Select Case iCommand And &HF
                        Case 1
                            ' Nibble 1 stops at slot 5 when sRev is above 30, otherwise at slot 8.
                            ' Which layout fills those slots depends on whether sRev is exactly 30
                            ' further down.
                            If sRev > 30 Then
                                iT = 5
                            Else
                                iT = 8
                            End If
                            bPWM_Settings = True
                        Case 7
                            ' Slots 5 to 9 give five bytes: with version 3 or later, the three
                            ' option values in 5 to 7, the checksum in 8 and &HFF in 9, so the
                            ' function returns 5.
                            iC = 5
                            iT = iC + 4
                            bOPTNS_Settings = True
                        Case 2
                            ' From version 3, slots 1 to &H36 (54) hold 32 part-number bytes, 16
                            ' serial bytes, the checksum in slot 49 and &HFF in 50 to 54.
                            iT = &H36
                            bPNSN_Settings = True
                    End Select
                Else
                    Select Case iCommand And &HF
                        Case 1 'Motor Auto
                            iC = 1
                            iT = 8
                        Case 0
                            iC = 1
                            iT = 39 '31 + 8
                            ' In the version 3 default layout, the slot count decides where the
                            ' checksum lands, because that layout tests the same input byte and
                            ' revision. iT 39 puts the checksum in 37 with zeros in 38 and 39.
                            ' &H2E (46) puts it in 44, and &H35 (53) puts it in 51, each followed
                            ' by two zeros.
                            If SPI_Input(1) = &H75 Or SPI_Input(1) = &H55 Then
                                If sRev > 30.03 Then
                                    iT = &H35
                                Else
                                    iT = &H2E '46
                                End If
                            ElseIf SPI_Input(1) = &H73 Or SPI_Input(1) = &H53 Then
                                If sRev >= 20.06 Then
                                    iT = 20
                                End If
                            End If
                    End Select
                End If
            End If
            ' Output starts at slot 1 whatever iC is, so layout slot b goes to SPI_Output(b - iC +
            ' 1); with iC = 5, slot 5 is written to SPI_Output(1).
            iPos = 1
            lChkSum = SPI_Output(0)
            For b = iC To iT
                ' Firmware below version 3 uses this fixed layout, with multi-byte values high
                ' byte first; the settings flags are not consulted here.
                If sVer < 3 Then
                    Select Case b
                        Case 1
                            ' For txtA = 1000 (&H3E8), slot 1 gets 3 and slot 2 gets &HE8. Val
                            ' returns 0 for text that does not start with a number.
                            Byte_Val = Val(txtA.Text) \ &H100
                        Case 2
                            Byte_Val = Val(txtA.Text) And &HFF
                        Case 3
                            Byte_Val = nudDB.Value And &HFF
                        Case 4
                            ' The range is sent one lower than the control shows, so a displayed 1
                            ' goes out as 0.
                            Byte_Val = nudRange.Value - 1
                        Case 5
                            Byte_Val = Val(txtVI.Text) \ &H10000
                        Case 6
                            Byte_Val = Val(txtVI.Text) \ &H100 And &HFF
                        Case 7
                            Byte_Val = Val(txtVI.Text) And &HFF
                        Case 8
                            Byte_Val = Val(txtVM.Text) \ &H10000
                        Case 9
                            Byte_Val = Val(txtVM.Text) \ &H100 And &HFF
                        Case 10
                            Byte_Val = Val(txtVM.Text) And &HFF
                        Case 11
                            Byte_Val = nudFS.Value \ &H100
                        Case 12
                            Byte_Val = nudFS.Value And &HFF
                        Case 13
                            Byte_Val = nudC.Value \ &H100
                        Case 14
                            Byte_Val = nudC.Value And &HFF
                        Case 15
                            Byte_Val = nudS_MRC.Value
                        Case 16
                            Byte_Val = nudS_MHC.Value
                        Case 17
                            If rbtnDecel.Checked Then
                                Byte_Val = 0
                            Else
                                Byte_Val = 1
                            End If
                        Case 18
                            Select Case iDrvType
                                ' Only drive types 3 and 4 carry a value from the full-step button
                                ' here; every other iDrvType sends &HFF in this slot.
                                Case 3, 4
                                    If rbtnFullStp.Checked Then
                                        Byte_Val = 0
                                    Else
                                        Byte_Val = 1
                                    End If
                                Case Else
                                    Byte_Val = &HFF
                            End Select
                        Case 19
                            ' rbtnA1_0_5 checked gives 0. Otherwise bit 2 is set, and rbtnA1_4_20
                            ' adds bit 3, giving 4 or 12.
                            If rbtnA1_0_5.Checked Then
                                Byte_Val = 0
                            Else
                                Byte_Val = 4
                                If rbtnA1_4_20.Checked Then
                                    Byte_Val += 8
                                End If
                            End If
                        Case 20
                            Byte_Val = (lChkSum * -1) And &HFF
                        Case Else
                    End Select
                Else
                    ' From version 3, the layout is picked by the first true flag in the order
                    ' bPWM_Settings, bOPTNS_Settings, bPNSN_Settings, bUPGRADE. The default
                    ' settings layout applies only when all four are false, so a flag left true by
                    ' an earlier call selects its own layout instead.
                    If (bPWM_Settings = False) And (bOPTNS_Settings = False) And (bPNSN_Settings = False) And (bUPGRADE = False) Then
                        Select Case b 'Set Default Position and Velocity
                            Case 1
                                ' The three user ID characters fill slots 1 to 3, padded with a
                                ' space (&H20) when the text is shorter; an ID of AB gives A, B
                                ' and a space.
                                If Len(mskUserID.Text) Then
                                    Byte_Val = Asc(Mid(mskUserID.Text, 1, 1))
                                Else
                                    Byte_Val = &H20
                                End If
                            Case 2
                                If Len(mskUserID.Text) > 1 Then
                                    Byte_Val = Asc(Mid(mskUserID.Text, 2, 1))
                                Else
                                    Byte_Val = &H20
                                End If
                            Case 3
                                If Len(mskUserID.Text) > 2 Then
                                    Byte_Val = Asc(Mid(mskUserID.Text, 3, 1))
                                Else
                                    Byte_Val = &H20
                                End If
                            Case 4
                                ' From here on, multi-byte values go low byte first: lFS(0) =
                                ' &H1234 puts &H34 in slot 4 and &H12 in slot 5.
                                Byte_Val = lFS(0) And &HFF
                            Case 5
                                Byte_Val = (lFS(0) \ &H100) And &HFF
                            Case 6
                                Byte_Val = lCtr(0) And &HFF
                            Case 7
                                Byte_Val = (lCtr(0) \ &H100) And &HFF
                            Case 8
                                Byte_Val = lDBd(0) And &HFF
                            Case 9
                                ' Packs the input options into one byte. Bit 0 is set when
                                ' rbtnA1_A2 is unchecked, bits 1 to 3 follow the A1 buttons, bits
                                ' 4, 5 and 7 the A2 buttons, and bit 6 rbtnS_CCW. For example,
                                ' rbtnA1_A2 unchecked (1), A1 on 4-20 (4 + 8), CCW (64) and A2 on
                                ' 0-5 (0) give 77, &H4D.
                                If rbtnA1_A2.Checked Then
                                    Byte_Val = 0
                                Else
                                    Byte_Val = 1
                                End If
                                If Not rbtnA1_0_5.Checked Then
                                    If rbtnA1_0_10.Checked Then
                                        Byte_Val += 2
                                    Else
                                        Byte_Val += 4
                                        If rbtnA1_4_20.Checked Then Byte_Val += 8
                                    End If
                                End If
                                If rbtnS_CCW.Checked Then Byte_Val += 64
                                If Not rbtnA2_0_5.Checked Then
                                    If rbtnA2_0_10.Checked Then
                                        Byte_Val += 16
                                    Else
                                        Byte_Val += 32
                                        If rbtnA2_4_20.Checked Then Byte_Val += &H80
                                    End If
                                End If
                            Case 13
                                ' The cases are listed high byte first, but their slot numbers run
                                ' low to high, so txtA = 1000 gives &HE8, 3, 0, 0 in slots 10 to
                                ' 13. txtD, txtVI and txtVM follow the same order in slots 14-17,
                                ' 18-20 and 21-23.
                                Byte_Val = Val(txtA.Text) \ &H1000000 And &HFF
                            Case 12
                                Byte_Val = Val(txtA.Text) \ &H10000 And &HFF
                            Case 11
                                Byte_Val = Val(txtA.Text) \ &H100 And &HFF
                            Case 10
                                Byte_Val = Val(txtA.Text) And &HFF
                            Case 17
                                Byte_Val = Val(txtD.Text) \ &H1000000 And &HFF
                            Case 16
                                Byte_Val = Val(txtD.Text) \ &H10000 And &HFF
                            Case 15
                                Byte_Val = Val(txtD.Text) \ &H100 And &HFF
                            Case 14
                                Byte_Val = Val(txtD.Text) And &HFF
                            Case 20
                                Byte_Val = Val(txtVI.Text) \ &H10000 And &HFF
                            Case 19
                                Byte_Val = Val(txtVI.Text) \ &H100 And &HFF
                            Case 18
                                Byte_Val = Val(txtVI.Text) And &HFF
                            Case 23
                                Byte_Val = Val(txtVM.Text) \ &H10000 And &HFF
                            Case 22
                                Byte_Val = Val(txtVM.Text) \ &H100 And &HFF
                            Case 21
                                Byte_Val = Val(txtVM.Text) And &HFF
                            Case 24
                                Byte_Val = nudS_MRC.Value
                            Case 25
                                Byte_Val = nudS_MHC.Value
                            Case 27
                                Byte_Val = nudS_HCDT.Value \ &H100 And &HFF
                            Case 26
                                Byte_Val = nudS_HCDT.Value And &HFF
                            Case 28
                                ' A selection of 256 does not fit in a byte, so it is sent as 0;
                                ' other selections go as their numeric value.
                                Byte_Val = Val(cboS_MSEL.Text)
                                If Byte_Val = 256 Then
                                    Byte_Val = 0
                                End If
                            Case 29
                                Byte_Val = nudS_MSDT.Value And &HFF
                            Case 30
                                Byte_Val = nudS_MSDT.Value \ &H100 And &HFF
                            Case 31
                                ' SelectedIndex is -1 when nothing is selected, which is sent as
                                ' 0, and index 4 is sent as 3. Bits 7 and 6 then flag chkInvDir
                                ' and chkInvStep, so index 2 with both checked gives &HC2.
                                Byte_Val = cboS_OC_TYP.SelectedIndex
                                If Byte_Val < 0 Then
                                    Byte_Val = 0
                                ElseIf Byte_Val = 4 Then
                                    Byte_Val -= 1
                                End If
                                If chkInvDir.Checked Then Byte_Val += &H80
                                If chkInvStep.Checked Then Byte_Val += &H40
                            Case 32
                                Byte_Val = nudS_OC_StepW.Value
                            Case 33
                                Byte_Val = nudSwDebounce.Value
                            Case 34
                                Byte_Val = nudS_WTemp.Value

                            Case 35
                                Byte_Val = lAVG(0) And &HFF
                            Case 36
                                Byte_Val = (lAVG(0) \ &H100) And &HFF
                            Case 37
                                ' Slots 37 to 43 carry the second lFS, lCtr, lDBd and lAVG entries
                                ' only when the first input byte is &H75 or &H55. For other
                                ' devices, slot 37 becomes the checksum and slots 38 to 43 are
                                ' zero.
                                If (SPI_Input(1) = &H75) Or (SPI_Input(1) = &H55) Then
                                    Byte_Val = lFS(1) And &HFF
                                Else
                                    Byte_Val = (lChkSum * -1) And &HFF
                                End If
                            Case 38
                                If (SPI_Input(1) = &H75) Or (SPI_Input(1) = &H55) Then
                                    Byte_Val = lFS(1) \ &H100 And &HFF
                                Else
                                    Byte_Val = 0
                                End If
                            Case 39
                                If (SPI_Input(1) = &H75) Or (SPI_Input(1) = &H55) Then
                                    Byte_Val = lCtr(1) And &HFF
                                Else
                                    Byte_Val = 0
                                End If
                            Case 40
                                If (SPI_Input(1) = &H75) Or (SPI_Input(1) = &H55) Then
                                    Byte_Val = lCtr(1) \ &H100 And &HFF
                                Else
                                    Byte_Val = 0
                                End If
                            Case 41
                                If (SPI_Input(1) = &H75) Or (SPI_Input(1) = &H55) Then
                                    Byte_Val = lDBd(1) And &HFF
                                Else
                                    Byte_Val = 0
                                End If
                            Case 42
                                If (SPI_Input(1) = &H75) Or (SPI_Input(1) = &H55) Then
                                    Byte_Val = lAVG(1) And &HFF
                                Else
                                    Byte_Val = 0
                                End If
                            Case 43
                                If (SPI_Input(1) = &H75) Or (SPI_Input(1) = &H55) Then
                                    Byte_Val = lAVG(1) \ &H100 And &HFF
                                Else
                                    Byte_Val = 0
                                End If
                            Case 44
                                ' Slots 44 to 50 carry the third entries, which also need sRev
                                ' above 30.03; otherwise slot 44 is the checksum and 45 to 50 are
                                ' zero. With the iT values 39, 46 and 53 chosen earlier, the walk
                                ' ends two slots after whichever checksum applies.
                                If ((SPI_Input(1) = &H75) Or (SPI_Input(1) = &H55)) And (sRev > 30.03) Then
                                    Byte_Val = lFS(2) And &HFF
                                Else
                                    Byte_Val = (lChkSum * -1) And &HFF
                                End If
                            Case 45
                                If ((SPI_Input(1) = &H75) Or (SPI_Input(1) = &H55)) And (sRev > 30.03) Then
                                    Byte_Val = lFS(2) \ &H100 And &HFF
                                Else
                                    Byte_Val = 0
                                End If

                            Case 46
                                If ((SPI_Input(1) = &H75) Or (SPI_Input(1) = &H55)) And (sRev > 30.03) Then
                                    Byte_Val = lCtr(2) And &HFF
                                Else
                                    Byte_Val = 0
                                End If

                            Case 47
                                If ((SPI_Input(1) = &H75) Or (SPI_Input(1) = &H55)) And (sRev > 30.03) Then
                                    Byte_Val = lCtr(2) \ &H100 And &HFF
                                Else
                                    Byte_Val = 0
                                End If


                            Case 48
                                If ((SPI_Input(1) = &H75) Or (SPI_Input(1) = &H55)) And (sRev > 30.03) Then
                                    Byte_Val = lDBd(2) And &HFF
                                Else
                                    Byte_Val = 0
                                End If


                            Case 49
                                If ((SPI_Input(1) = &H75) Or (SPI_Input(1) = &H55)) And (sRev > 30.03) Then
                                    Byte_Val = lAVG(2) And &HFF
                                Else
                                    Byte_Val = 0
                                End If

                            Case 50
                                If ((SPI_Input(1) = &H75) Or (SPI_Input(1) = &H55)) And (sRev > 30.03) Then
                                    Byte_Val = lAVG(2) \ &H100 And &HFF
                                Else
                                    Byte_Val = 0
                                End If

                            Case 51
                                ' Last checksum position, used when both the input byte and
                                ' revision conditions hold; slots 52 and 53 then fall to the zero
                                ' default.
                                Byte_Val = (lChkSum * -1) And &HFF
                            Case Else
                                Byte_Val = 0
                        End Select
                    ElseIf bPWM_Settings Then
                        ' At sRev exactly 30, the three option values follow in slots 5 to 7 and
                        ' the checksum is slot 8. Any other revision puts the checksum in slot 5,
                        ' with &HFF in any slot after it.
                        If sRev = 30 Then
                            Select Case b
                                Case 1
                                    Byte_Val = Val(txtMSK.Text)
                                Case 2
                                    Byte_Val = CLng(nudPER.Value)
                                    ' chkNoSave adds bit 7 to the period value, so a period of 20
                                    ' with it checked goes out as &H94.
                                    If chkNoSave.Checked Then Byte_Val += &H80
                                Case 3
                                    Byte_Val = Val(txtSFRQ.Text)
                                Case 4
                                    Byte_Val = Val(txtCTL.Text)
                                Case 5
                                    Byte_Val = nudOption_0.Value
                                Case 6
                                    Byte_Val = nudOption_1.Value
                                Case 7
                                    Byte_Val = nudOption_2.Value
                                Case 8
                                    Byte_Val = (lChkSum * -1) And &HFF
                                Case Else
                                    Byte_Val = 0
                            End Select
                        Else
                            Select Case b
                                Case 1
                                    Byte_Val = Val(txtMSK.Text)
                                Case 2
                                    Byte_Val = CLng(nudPER.Value)
                                    If chkNoSave.Checked Then Byte_Val += &H80
                                Case 3
                                    Byte_Val = Val(txtSFRQ.Text)
                                Case 4
                                    Byte_Val = Val(txtCTL.Text)
                                Case 5
                                    Byte_Val = (lChkSum * -1) And &HFF
                                Case Else
                                    Byte_Val = &HFF
                            End Select
                        End If
                    ElseIf bOPTNS_Settings Then
                        Select Case b
                            Case 5
                                Byte_Val = nudOption_0.Value
                            Case 6
                                Byte_Val = nudOption_1.Value
                            Case 7
                                Byte_Val = nudOption_2.Value
                            Case 8
                                Byte_Val = (lChkSum * -1) And &HFF
                            Case Else
                                Byte_Val = &HFF
                        End Select
                    ElseIf bPNSN_Settings Then
                        ' Slots 1 to 32 take part-number characters and 33 to 48 serial-number
                        ' characters, each padded with &HFF past the end of its text; a
                        ' 10-character part number leaves slots 11 to 32 at &HFF.
                        Select Case b
                            Case Is <= 32
                                If txtPartNumber.Text.Length >= b Then
                                    Byte_Val = Asc(Mid(txtPartNumber.Text, b, 1))
                                Else
                                    Byte_Val = &HFF
                                End If
                            Case Is <= 48
                                If txtSerialNumber.Text.Length >= (b - 32) Then
                                    Byte_Val = Asc(Mid(txtSerialNumber.Text, b - 32, 1))
                                Else
                                    Byte_Val = &HFF
                                End If
                            Case Is < 49 ' Start Password
                                Byte_Val = &HFF
                            Case 49 'Start Password
                                Byte_Val = (lChkSum * -1) And &HFF
                            Case Else
                                Byte_Val = &HFF
                        End Select
                    ElseIf bUPGRADE Then
                        ' Slots below 9 take the digit at that position of the fixed string, slot
                        ' 9 takes the checksum, and any later slot takes 0.
                        Select Case b
                            Case Is < 9
                                Byte_Val = Val(Mid("2956102", b, 1))
                            Case 9
                                Byte_Val = (lChkSum * -1) And &HFF
                            Case Else
                                Byte_Val = 0
                        End Select
                    End If
                End If
                ' Every byte, the checksum included, is added after it is chosen, so each checksum
                ' covers the command byte and all slots before it.
                lChkSum += Byte_Val
                SPI_Output(iPos) = Byte_Val
                iPos += 1
            Next
        Else
            ' Write path for every drive type other than SPEED. Low nibble 0 is the default
            ' settings block; its slot window depends on the version and on whether the three user
            ' ID bytes go first.
            If (iCommand And &HF) = 0 Then
                If sVer < 3 Then
                    iC = 1
                    iT = 8
                    ' Below version 3, the user ID is prefixed only when bDFLT_Settings is set, by
                    ' starting the walk at slot 0 with iChr on the first character.
                    If bDFLT_Settings Then
                        iC -= 1
                        iChr = 1
                    End If
                Else
                    ' From version 3 the user ID always leads, followed by 11 slots, or 13 for a
                    ' LIM type, so the function returns 14 or 16.
                    iC = 0
                    iT = &HB
                    If iMDType = eMDTypes.LIM Then iT += 2
                    iChr = 1
                End If
            Else
                If (iCommand And &HF) = 1 Then
                    iC = 1
                    ' Nibble 1 walks 15 slots up to revision 30.02 and 8 slots after that.
                    If sRev <= 30.02 Then
                        iT = &HF
                    Else
                        iT = 8
                    End If
                ElseIf (iCommand And &HF) = 7 Then
                    ' Nibble 7 walks slots 5 to 8, so the function returns 4.
                    iC = 5
                    iT = 8
                Else
                    iC = 1
                    ' Any other nibble walks &H31 (49) slots.
                    iT = &H31
                End If
            End If
            iPos = 1
            lChkSum = SPI_Output(0)
            For b = iC To iT
                ' Slot 0 is visited three times to send the user ID. Each visit emits character
                ' iChr of mskUserID, or a space when the text is not exactly 3 characters long.
                If b = 0 Then
                    If mskUserID.Text.Length = 3 Then
                        Byte_Val = Asc(Mid(mskUserID.Text, iChr, 1))
                    Else
                        Byte_Val = &H20
                    End If
                    If iChr < 3 Then
                        iChr += 1
                        ' Setting b to -1 makes Next bring it back to 0, so slot 0 repeats for
                        ' iChr 1, 2 and 3; the third visit leaves b at 0 and the walk moves on to
                        ' slot 1. With iC = 0 and iT = 8, this emits 3 + 8 = 11 bytes.
                        b = -1
                    End If
                Else
                    ' Only iMDType values 2 and 5 have slot layouts in this select.
                    Select Case iMDType 'Set Default Position and Velocity
                        Case 2, 5
                            ' MIAVOption below version 3 sends four settings and puts the checksum
                            ' in slot 5; later slots up to iT get &HFF.
                            If (iMDType = eMDTypes.MIAVOption) And (sVer < 3) Then
                                Select Case b
                                    Case 1
                                        Byte_Val = nudM_MRC.Value
                                    Case 2
                                        Byte_Val = nudM_MHC.Value
                                    Case 3
                                        Byte_Val = Val(cboM_MSEL.Text)
                                        If Byte_Val = 256 Then
                                            Byte_Val = 0
                                        End If
                                    Case 4
                                        If Not rbtnM_CW.Checked Then Byte_Val = 1 Else Byte_Val = 0
                                    Case 5
                                        Byte_Val = (lChkSum * -1) And &HFF
                                    Case Else
                                        Byte_Val = &HFF
                                End Select
                            Else

                                ' The checked menu item picks the layout: mnuMain for the drive
                                ' settings block, mnuPN_SN for part and serial numbers, and
                                ' otherwise the PWM or option layouts.
                                If mnuMain.Checked Then
                                    Select Case sVer
                                        ' Versions from 3 to 3.001 stop at the checksum in slot
                                        ' 10, leaving slot 11 at &HFF. Any other version adds a
                                        ' byte from rbtnM_EN_High in slot 10 and moves the
                                        ' checksum to slot 11, the last slot of the &HB window.
                                        Case 3 To 3.001
                                            Select Case b
                                                Case 1
                                                    Byte_Val = nudM_MRC.Value
                                                Case 2
                                                    Byte_Val = nudM_MHC.Value
                                                Case 3
                                                    Byte_Val = Val(cboM_MSEL.Text)
                                                    If Byte_Val = 256 Then
                                                        Byte_Val = 0
                                                    End If
                                                Case 4
                                                    If Not rbtnM_CW.Checked Then Byte_Val = 1 Else Byte_Val = 0
                                                Case 5
                                                    ' The 16-bit nudM_HCDT value goes high byte first
                                                    ' here, while nudS_HCDT in the speed-control layout
                                                    ' goes low byte first.
                                                    Byte_Val = nudM_HCDT.Value \ &H100
                                                Case 6
                                                    Byte_Val = nudM_HCDT.Value And &HFF
                                                Case 7
                                                    Byte_Val = cboM_ClockType.SelectedIndex
                                                Case 8
                                                    Byte_Val = cboM_ClockIOF.SelectedIndex
                                                Case 9
                                                    Byte_Val = nudM_WTemp.Value
                                                Case 10
                                                    Byte_Val = (lChkSum * -1) And &HFF
                                                Case Else
                                                    Byte_Val = &HFF
                                            End Select
                                        Case Else
                                            Select Case b
                                                Case 1
                                                    Byte_Val = nudM_MRC.Value
                                                Case 2
                                                    Byte_Val = nudM_MHC.Value
                                                Case 3
                                                    Byte_Val = Val(cboM_MSEL.Text)
                                                    If Byte_Val = 256 Then
                                                        Byte_Val = 0
                                                    End If
                                                Case 4
                                                    If Not rbtnM_CW.Checked Then Byte_Val = 1 Else Byte_Val = 0
                                                Case 5
                                                    Byte_Val = nudM_HCDT.Value \ &H100
                                                Case 6
                                                    Byte_Val = nudM_HCDT.Value And &HFF
                                                Case 7
                                                    Byte_Val = cboM_ClockType.SelectedIndex
                                                Case 8
                                                    Byte_Val = cboM_ClockIOF.SelectedIndex
                                                Case 9
                                                    Byte_Val = nudM_WTemp.Value
                                                Case 10
                                                    If rbtnM_EN_High.Checked Then Byte_Val = 1 Else Byte_Val = 0
                                                Case 11
                                                    Byte_Val = (lChkSum * -1) And &HFF
                                                Case Else
                                                    Byte_Val = &HFF
                                            End Select
                                    End Select
                                ElseIf mnuPN_SN.Checked Then
                                    ' Same part/serial number layout as the speed control packet. With
                                    ' iT = &H31 the packet ends at the checksum in slot 49.
                                    Select Case b
                                        Case Is <= 32
                                            If txtPartNumber.Text.Length >= b Then
                                                Byte_Val = Asc(Mid(txtPartNumber.Text, b, 1))
                                            Else
                                                Byte_Val = &HFF
                                            End If
                                        Case Is <= 48
                                            If txtSerialNumber.Text.Length >= (b - 32) Then
                                                Byte_Val = Asc(Mid(txtSerialNumber.Text, b - 32, 1))
                                            Else
                                                Byte_Val = &HFF
                                            End If
                                        Case Is < 49 'Password
                                            Byte_Val = &HFF
                                        Case 49 'Password
                                            Byte_Val = (lChkSum * -1) And &HFF
                                        Case Else
                                            Byte_Val = &HFF
                                    End Select
                                Else
                                    ' Up to revision 30.02, the PWM bytes and the three option
                                    ' values share one packet with the checksum in slot 8. With
                                    ' the 15-slot count chosen for nibble 1, slots 9 to 15 get
                                    ' &HFF.
                                    If sRev <= 30.02 Then
                                        Select Case b
                                            Case 1
                                                Byte_Val = Val(txtMSK.Text)
                                            Case 2
                                                Byte_Val = CLng(nudPER.Value)
                                                If chkNoSave.Checked Then Byte_Val += &H80
                                            Case 3
                                                Byte_Val = Val(txtSFRQ.Text)
                                            Case 4
                                                Byte_Val = Val(txtCTL.Text)
                                            Case 5
                                                Byte_Val = nudOption_0.Value
                                            Case 6
                                                Byte_Val = nudOption_1.Value
                                            Case 7
                                                Byte_Val = nudOption_2.Value
                                            Case 8
                                                Byte_Val = (lChkSum * -1) And &HFF
                                            Case Else
                                                Byte_Val = &HFF
                                        End Select
                                    Else
                                        ' Later revisions split them: mnuMotor sends the four PWM
                                        ' bytes with the checksum in slot 5; otherwise the option
                                        ' values go in slots 5 to 7, with the checksum in slot 8.
                                        If mnuMotor.Checked Then
                                            Select Case b
                                                Case 1
                                                    Byte_Val = Val(txtMSK.Text)
                                                Case 2
                                                    Byte_Val = CLng(nudPER.Value)
                                                    If chkNoSave.Checked Then Byte_Val += &H80
                                                Case 3
                                                    Byte_Val = Val(txtSFRQ.Text)
                                                Case 4
                                                    Byte_Val = Val(txtCTL.Text)
                                                Case 5
                                                    Byte_Val = (lChkSum * -1) And &HFF
                                                Case Else
                                                    Byte_Val = &HFF
                                            End Select
                                        Else
                                            Select Case b
                                                Case 5
                                                    Byte_Val = nudOption_0.Value
                                                Case 6
                                                    Byte_Val = nudOption_1.Value
                                                Case 7
                                                    Byte_Val = nudOption_2.Value
                                                Case 8
                                                    Byte_Val = (lChkSum * -1) And &HFF
                                                Case Else
                                                    Byte_Val = &HFF
                                            End Select
                                        End If
                                    End If
                                End If
                            End If
                    End Select
                End If
                lChkSum += Byte_Val
                SPI_Output(iPos) = Byte_Val
                iPos += 1
            Next
        End If
        ' iPos points one past the last written slot, so this is the count of bytes after the
        ' command byte. In the write loops every pass counts, including the three user ID passes
        ' at slot 0.
        Return iPos - 1
    End Function

End Class
