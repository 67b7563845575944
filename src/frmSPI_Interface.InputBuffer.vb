' Builds the shared SPI_Input byte buffer from form controls and module values, and shows or hides
' speed-panel controls by firmware version. Set_Input_Buffer writes byte 1 as the command
' character and bytes 2–3 as a packed version, then fills the remaining bytes according to the
' request type and the menu page or group box that is active. Display_Drv_Settings reads the motor
' drive fields back from SPI_Input, at the same offsets the "M" branch writes them, into module
' fields and optionally into the controls. Values wider than a byte are split by integer division
' by 256 and the remainder. The shared state is SPI_Input together with strForceType, sVer and
' sRev.
Imports System.Xml.Serialization

Partial Public Class frmSPI_Interface
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only "S", "s", "U" and "u" reach the speed branch, and only "M" and "MF" reach the motor
    ''' branch, because the Select is case-sensitive. Any other string sets bytes 1 to 3 and nothing
    ''' more.
    ''' </summary>
    Private Sub Set_Input_Buffer(ByVal strTyp As String) ' Case "s" refreshes everyting, "m" resets motor too

        Dim i As Integer
        Dim x As Integer
        ' y is the byte offset in the motor branch. It is 0, or 3 when the "IMS" marker fills
        ' bytes 4–6, and it grows by one when the EN byte is inserted.
        Dim y As Integer
        Dim n As Integer
        Dim iDelay As Integer
        Dim lTmp As Long
        Dim lTmpFS As Long
        Dim sTmp As String

        Select Case strTyp
            Case "S", "s", "U", "u"
                ' Motor Interface parameters, show if motor type selected
                SPI_Input(1) = Asc(strForceType) 'Command
                ' The version string is read by character position, with a digit at 1, a digit at
                ' 3 and hex digits from 5 onward. For "3.2.1F", byte 2 = 3*16+2 = 50 and byte 3 =
                ' Val("&H1F") = 31.
                If Len(strSPCVersion) <> 0 Then
                    SPI_Input(2) = Val(Mid(strSPCVersion, 1, 1)) * &H10& + Val(Mid(strSPCVersion, 3, 1)) 'SPC Major / Minor version
                    SPI_Input(3) = Val("&H" & Mid(strSPCVersion, 5)) 'SPC Other version
                Else
                    ' When no version string is known, a fixed version byte is sent instead: &H10
                    ' for "S" and &H13 for every other command.
                    If UCase(strForceType) = "S" Then
                        SPI_Input(2) = &H10&
                    Else
                        SPI_Input(2) = &H13  ' For DST
                    End If
                    SPI_Input(3) = 0
                End If

                ' Below protocol 3.0, bytes 4–24 are always the same constants and ignore the
                ' controls entirely.
                If sVer < 3.0# Then
                    ' Default values for Older Versions

                    SPI_Input(4) = 7    ' Control Word - See table and details in instruction manual
                    SPI_Input(5) = &HD0 ' Voltage Control
                    SPI_Input(6) = 1    ' Waveform
                    SPI_Input(7) = 2    ' FWD CW
                    SPI_Input(8) = 0    ' See table for complete list
                    SPI_Input(9) = 1
                    SPI_Input(10) = &H90 'Numbers shown are with low byte first
                    SPI_Input(11) = 0
                    SPI_Input(12) = 78
                    SPI_Input(13) = 32
                    SPI_Input(14) = 3
                    SPI_Input(15) = &HFF
                    SPI_Input(16) = 0
                    SPI_Input(17) = 0
                    SPI_Input(18) = 25
                    SPI_Input(19) = 5
                    SPI_Input(20) = 0
                    SPI_Input(21) = 1
                    SPI_Input(22) = 3 'F/S control (high byte) Not used in DST
                    SPI_Input(23) = 0 'F/S control (middle byte) Not used in DST
                    SPI_Input(24) = 0 ' F/S control (low byte) Not used in DST

                Else
                    n = 4
                    iDelay = 40
                    ' The test uses the command byte written above, so a lower-case "s" or "u" is
                    ' classed the same as upper case.
                    If UCase(Chr(SPI_Input(1))) = "S" Then
                        iDelay = iDelay
                    ElseIf UCase(Chr(SPI_Input(1))) = "U" And CInt(sRev * 100) < 3004 Then
                        iDelay = iDelay + 7
                    Else
                        iDelay = iDelay + 14
                    End If
                    ' Each pass writes at most one field, so the upper bound decides how many
                    ' fields are sent. 40 stops at case 36 for "S", 47 stops at case 43 for "U"
                    ' before revision 30.04, and 54 runs through the terminator at case 50. Passes
                    ' must run in order, because lTmp is set in one case and used in the next.
                    ' The part number page always runs to its terminator at byte 52.
                    If mnuPN_SN.Checked Then iDelay = 4 + 32 + 16
                    ' Each value of i selects at most one field in the active page's Select. Any i
                    ' without a matching Case leaves the buffer unchanged.
                    For i = n To iDelay
                        If mnuMain.Checked = True Then 'Show main panel
                            ' The Case number is not the byte index. Case 3 writes the high byte
                            ' at 8 and case 4 then writes the low byte at 7, so every two-byte
                            ' pair is stored low byte first.
                            Select Case i - 4 ' Drop first 4 bytes
                                Case 0
                                    SPI_Input(4) = AscW("I")
                                Case 1
                                    SPI_Input(5) = AscW("M")
                                Case 2
                                    SPI_Input(6) = Asc("S")
                                Case 3
                                    ' Example: lFS(0) = 1000 gives byte 8 = 1000\256 = 3, and the
                                    ' next pass gives byte 7 = 1000-768 = 232.
                                    lTmp = lFS(0)
                                    SPI_Input(8) = lTmp \ 256
                                Case 4
                                    SPI_Input(7) = (lTmp - SPI_Input(8) * 256)
                                Case 5
                                    lTmp = lCtr(0)
                                    SPI_Input(10) = lTmp \ 256
                                Case 6
                                    SPI_Input(9) = lTmp - (SPI_Input(10) * 256)
                                Case 7
                                    lTmp = lDBd(0)    ' High then Low byte
                                    ' Only one byte position is reserved for this value, so the
                                    ' whole of lDBd(0) goes into byte 11 without being split.
                                    SPI_Input(11) = lTmp
                                Case 8
                                    ' The flag byte is built from the radio buttons. Bit 0 is
                                    ' clear only for A2, &H4 is set for 0–20, &H4+&H8 for 4–20,
                                    ' and &H40 for CCW. For example, A1 with 4–20 and CCW gives
                                    ' 1+4+8+64 = 77.
                                    If rbtnA1_A2.Checked = True Then ' A2
                                        lTmp = 0
                                    Else
                                        lTmp = 1
                                    End If
                                    If rbtnA1_4_20.Checked = True Then
                                        lTmp = lTmp + &H4& + &H8&
                                    ElseIf rbtnA1_0_20.Checked = True Then
                                        lTmp = lTmp + &H4&
                                    End If
                                    If rbtnS_CCW.Checked = True Then
                                        lTmp = lTmp + &H40&
                                    End If
                                    SPI_Input(12) = lTmp
                                Case 9
                                    ' The four-byte value is stored most significant first from
                                    ' byte 16 down to byte 13. Example: 70000 gives byte 16 = 0,
                                    ' byte 15 = 1, remainder 4464, byte 14 = 17 and byte 13 = 112.
                                    lTmp = Val(txtA.Text)
                                    SPI_Input(16) = lTmp \ &H1000000  ' Hex 22uS to 11,450 S
                                Case 10
                                    lTmp = lTmp - (SPI_Input(16) * 16777216#)
                                    SPI_Input(15) = lTmp \ 65536
                                Case 11
                                    lTmp = lTmp - SPI_Input(15) * 65536#
                                    SPI_Input(14) = lTmp \ 256
                                Case 12
                                    lTmp = lTmp - (SPI_Input(14) * 256)
                                    SPI_Input(13) = lTmp
                                Case 13
                                    ' This field uses the same four-byte layout as the one before
                                    ' it, from byte 20 down to byte 17.
                                    lTmp = Val(txtD.Text)
                                    SPI_Input(20) = lTmp \ 16777216  ' Hex 22uS to 11,450 S
                                Case 14
                                    lTmp = lTmp - (SPI_Input(20) * 16777216#)
                                    SPI_Input(19) = lTmp \ 65536
                                Case 15
                                    lTmp = lTmp - SPI_Input(19) * 65536#
                                    SPI_Input(18) = lTmp \ 256
                                Case 16
                                    lTmp = lTmp - (SPI_Input(18) * 256)
                                    SPI_Input(17) = lTmp
                                Case 17
                                    ' This three-byte value runs from byte 23 down to byte 21. The
                                    ' next field, at case 20, uses bytes 26 down to 24 in the same
                                    ' way.
                                    lTmp = Val(txtVI.Text)
                                    SPI_Input(23) = lTmp \ 65536
                                Case 18
                                    lTmp = lTmp - (SPI_Input(23) * 65536#)
                                    SPI_Input(22) = lTmp \ 256
                                Case 19
                                    lTmp = lTmp - (SPI_Input(22) * 256)
                                    SPI_Input(21) = lTmp
                                Case 20
                                    lTmp = Val(txtVM.Text)
                                    SPI_Input(26) = lTmp \ 65536
                                Case 21
                                    lTmp = lTmp - (SPI_Input(26) * 65536#)
                                    SPI_Input(25) = lTmp \ 256
                                Case 22
                                    lTmp = lTmp - (SPI_Input(25) * 256)
                                    SPI_Input(24) = lTmp
                                Case 23
                                    ' Numeric-up-down values in these cases go into one byte each,
                                    ' so they are expected to fit in 0–255.
                                    SPI_Input(27) = nudS_MRC.Value
                                Case 24
                                    SPI_Input(28) = nudS_MHC.Value
                                Case 25
                                    ' The high byte goes to 30 and the low byte to 29.
                                    lTmp = nudS_HCDT.Value
                                    SPI_Input(30) = lTmp \ 256
                                Case 26
                                    lTmp = lTmp - (SPI_Input(30) * 256)
                                    SPI_Input(29) = lTmp
                                Case 27
                                    ' 256 cannot be held in a byte, so it is sent as 0.
                                    ' Display_Drv_Settings turns a received 0 back into 256.
                                    lTmp = Val(cboS_MSEL.Text)
                                    If lTmp = 256 Then
                                        lTmp = 0
                                    End If
                                    SPI_Input(31) = lTmp
                                Case 28
                                    lTmp = nudS_MSDT.Value
                                    SPI_Input(33) = lTmp \ 256
                                Case 29
                                    lTmp = lTmp - (SPI_Input(33) * 256)
                                    SPI_Input(32) = lTmp
                                Case 30
                                    ' The list position of the selected item is sent, not its
                                    ' text, so the list order must match the byte codes the device
                                    ' expects.
                                    SPI_Input(34) = cboS_OC_TYP.SelectedIndex
                                Case 31
                                    SPI_Input(35) = nudS_OC_StepW.Value
                                Case 32
                                    SPI_Input(36) = nudInpFilter.Value
                                Case 33
                                    SPI_Input(37) = nudS_WTemp.Value
                                Case 34 ' Shared with speed control
                                    ' The existing comment says this average is shared with speed
                                    ' control. Its high byte goes to 39 and its low byte to 38.
                                    lTmp = lAVG(0)
                                    SPI_Input(39) = lTmp \ 256 ' check for >15 bits
                                Case 35
                                    lTmp = lTmp - (SPI_Input(39) * 256)
                                    SPI_Input(38) = lTmp
                                Case 36
                                    ' For "U", lFS(1) is split across bytes 41 and 40, with the
                                    ' low byte written in the next pass from lTmp. For other
                                    ' commands, byte 40 is zeroed here.
                                    If UCase(Chr(SPI_Input(1))) = "U" Then ' S Class SPCs ignore Cruise speed
                                        lTmp = lFS(1)
                                        SPI_Input(41) = lTmp \ 256
                                    Else
                                        SPI_Input(40) = 0
                                    End If
                                Case 37
                                    SPI_Input(40) = (lTmp - (SPI_Input(41) * 256))
                                Case 38
                                    ' The second speed set mirrors the first. lCtr(1) goes to
                                    ' bytes 43 and 42, lDBd(1) to byte 44, and lAVG(1) to bytes 46
                                    ' and 45.
                                    lTmp = lCtr(1)
                                    SPI_Input(43) = lTmp \ 256
                                Case 39
                                    SPI_Input(42) = (lTmp - (SPI_Input(43) * 256))
                                Case 40
                                    lTmp = lDBd(1)    ' High then Low byte
                                    SPI_Input(44) = lTmp
                                Case 41
                                    lTmp = lAVG(1)
                                    SPI_Input(46) = lTmp \ 256
                                Case 42
                                    SPI_Input(45) = (lTmp - (SPI_Input(46) * 256))
                                Case 43
                                    If UCase(Chr(SPI_Input(1))) = "U" And CInt(sRev * 100) >= 3004 Then ' S Class SPCs ignore Pre-Cruise speed, motor versions before 3.04 used 00 for Cruise speed
                                        lTmp = lFS(2)
                                        SPI_Input(48) = lTmp \ 256
                                    Else
                                        SPI_Input(47) = 0
                                    End If
                                Case 44
                                    SPI_Input(47) = (lTmp - (SPI_Input(48) * 256))
                                Case 45
                                    ' The third set continues the same pattern. lCtr(2) goes to
                                    ' bytes 50 and 49, lDBd(2) to byte 51, and lAVG(2) to bytes 53
                                    ' and 52.
                                    lTmp = lCtr(2)
                                    SPI_Input(50) = lTmp \ 256
                                Case 46
                                    SPI_Input(49) = (lTmp - (SPI_Input(50) * 256))
                                Case 47
                                    lTmp = lDBd(2)    ' High then Low byte
                                    SPI_Input(51) = lTmp
                                Case 48
                                    lTmp = lAVG(2)
                                    SPI_Input(53) = lTmp \ 256
                                Case 49
                                    SPI_Input(52) = (lTmp - (SPI_Input(53) * 256))
                                Case 50
                                    ' Byte 54 is written as zero and ends the longest speed
                                    ' buffer.
                                    SPI_Input(54) = 0
                            End Select
                        ElseIf mnuPN_SN.Checked = True Then  'show part number page
                            ' A read-only part number box is filled with fixed text before it is
                            ' sent, so the device always receives characters there.
                            If txtPartNumber.ReadOnly Then
                                strPartNumber = "MDO123456"
                                txtPartNumber.Text = strPartNumber
                            End If
                            If txtSerialNumber.ReadOnly Then
                                strSerialNumber = "Serial Number"
                                txtSerialNumber.Text = strSerialNumber
                            End If
                            ' Bytes 4–36 carry characters 1–33 of the part number (i-3), and bytes
                            ' 37–51 carry characters 1–15 of the serial number (i-36). A byte
                            ' whose character lies past the end of the text is left as it was.
                            If i >= 4 Then
                                Select Case i
                                    Case Is <= 4 + 32
                                        If (i - 3) <= Len(txtPartNumber.Text) Then
                                            SPI_Input(i) = Asc(Mid(txtPartNumber.Text, i - 3, 1))
                                        End If
                                    Case Is < 4 + 32 + 16
                                        If (i - 36) <= Len(txtSerialNumber.Text) Then
                                            SPI_Input(i) = Asc(Mid(txtSerialNumber.Text, i - 36, 1))
                                        End If
                                    Case Is = 4 + 32 + 16
                                        SPI_Input(i) = 0
                                End Select
                            End If
                        ElseIf mnuMotor.Checked = True Then
                            ' Only revision 30.0 exactly sends the three option bytes, which fill
                            ' bytes 8–10 with a zero at 11. Every other revision ends with a zero
                            ' at byte 8.
                            If sRev = 30.0 Then
                                Select Case i
                                    Case 4
                                        SPI_Input(i) = Val(txtMSK.Text)
                                    Case 5
                                        SPI_Input(i) = nudPER.Value.ToString
                                    Case 6
                                        SPI_Input(i) = Val(txtSFRQ.Text)
                                    Case 7
                                        SPI_Input(i) = Val(txtCTL.Text)
                                    Case 8
                                        SPI_Input(i) = nudOption_0.Value
                                    Case 9
                                        SPI_Input(i) = nudOption_1.Value
                                    Case 10
                                        SPI_Input(i) = nudOption_2.Value
                                    Case 11
                                        SPI_Input(i) = 0
                                End Select
                            Else
                                Select Case i
                                    Case 4
                                        SPI_Input(i) = Val(txtMSK.Text)
                                    Case 5
                                        SPI_Input(i) = nudPER.Value
                                    Case 6
                                        SPI_Input(i) = Val(txtSFRQ.Text)
                                    Case 7
                                        SPI_Input(i) = Val(txtCTL.Text)
                                    Case 8
                                        SPI_Input(i) = 0
                                End Select
                            End If
                        ElseIf mnuOptions.Checked = True Then
                            ' Here the option values are shifted down by four, so passes 8–11
                            ' write bytes 4–7.
                            Select Case i
                                Case 8
                                    SPI_Input(4) = nudOption_0.Value
                                Case 9
                                    SPI_Input(5) = nudOption_1.Value
                                Case 10
                                    SPI_Input(6) = nudOption_2.Value
                                Case 11
                                    SPI_Input(7) = 0
                            End Select
                        End If
                    Next
                End If
            Case "M", "MF"
                y = 0
                SPI_Input(1) = Asc(strForceType) 'Command
                ' bMForce replaces the command with "F" but leaves the field layout unchanged.
                If bMForce = True Then SPI_Input(1) = Asc("F") 'Command Force Motor
                sTmp = strForceType
                ' The branch is chosen by strForceType, not strTyp. "L"/"l" from 3.0 and "M" from
                ' 2.0 use the new format, which puts "IMS" in bytes 4–6 and shifts every later
                ' field by y = 3.
                Select Case sTmp
                    Case "L", "l"
                        If sVer >= 3.0 Then y = 3
                    Case "M"
                        If sVer >= 2.0 Then y = 3
                End Select
                ' Any nonzero y counts as True here.
                If y Then ' new format
                    SPI_Input(4) = Asc("I")
                    SPI_Input(5) = Asc("M")
                    SPI_Input(6) = Asc("S")
                End If
                ' These two bytes are written for every "M"/"MF" call. The remaining fields are
                ' filled only under the "M" with 3.0+ condition that follows.
                lTmp = nudM_MRC.Value
                SPI_Input(4 + y) = lTmp
                lTmp = nudM_MHC.Value
                SPI_Input(5 + y) = lTmp

                If strForceType = "M" And sVer >= 3.0 Then
                    ' This packs the version differently from the speed branch. The major digit
                    ' comes from its character code minus 48, and bytes 5–6 become two nibbles.
                    ' For "3.2.14", byte 2 = 16*3+2 = 50 and byte 3 = 1*16+4 = 20.
                    SPI_Input(2) = 16 * (Asc(Mid(strSPCVersion, 1, 1)) - 48) + Val(Mid(strSPCVersion, 3, 2)) ' SPC Major / Minor version
                    SPI_Input(3) = Val(Mid(strSPCVersion, 5, 1)) * 16 + Val(Mid(strSPCVersion, 6, 1)) ' SPC Other version
                    ' Which visible group box is found first decides the payload. The order
                    ' checked is motor interface, options, part/serial number, and then the motor
                    ' drive settings.
                    If gbxMotorInterface.Visible = True Then
                        lTmp = Val(txtMSK.Text)
                        SPI_Input(4) = lTmp
                        lTmp = nudPER.Value
                        SPI_Input(5) = lTmp
                        lTmp = Val(txtSFRQ.Text)
                        SPI_Input(6) = lTmp
                        lTmp = 0
                        ' The control byte is assembled from text boxes holding bit values. Each
                        ' box is weighted by 2^x, and position 6 is never added. Example: B0 = 1,
                        ' B2 = 1 and B7 = 1 gives 1+4+128 = 133.
                        For x = 0 To 7
                            If x <> 6 Then ' Deleted reserved bit
                                Select Case x
                                    Case 0
                                        lTmpFS = Val(txtCTL_B0.Text) * 2 ^ x
                                    Case 1
                                        lTmpFS = Val(txtCTL_B1.Text) * 2 ^ x
                                    Case 2
                                        lTmpFS = Val(txtCTL_B2.Text) * 2 ^ x
                                    Case 3
                                        lTmpFS = Val(txtCTL_B3.Text) * 2 ^ x
                                    Case 4
                                        lTmpFS = Val(txtCTL_B4.Text) * 2 ^ x
                                    Case 5
                                        lTmpFS = Val(txtCTL_B5.Text) * 2 ^ x
                                    Case 7
                                        lTmpFS = Val(txtCTL_B7.Text) * 2 ^ x
                                End Select
                                lTmp = lTmp + lTmpFS
                            End If
                        Next
                        SPI_Input(7) = lTmp
                        SPI_Input(8) = 0
                    ElseIf gbxOptions_Interface.Visible = True Then
                        ' The option texts are parsed as hexadecimal, so the text "1A" is sent as
                        ' 26.
                        lTmp = Val("&H" & nudOption_0.Text)
                        SPI_Input(4) = lTmp
                        lTmp = Val("&H" & nudOption_1.Text)
                        SPI_Input(5) = lTmp
                        lTmp = Val("&H" & nudOption_2.Text)
                        SPI_Input(6) = lTmp
                        SPI_Input(7) = 0
                    ElseIf gbxPN_SN_Interface.Visible = True Then
                        If txtPartNumber.ReadOnly Then
                            strPartNumber = "MDM123456"
                            txtPartNumber.Text = strPartNumber
                        End If
                        ' Before revision 30.02 the "IMS" offset is dropped for this page. The
                        ' part number then starts at byte 4 and the serial at byte 37, with the
                        ' terminator at 52 instead of 55.
                        If sRev < 30.02 Then
                            y = 0
                        End If  ' Controls total length of SPI_Input
                        ' Every character of the text is copied, with no length check against the
                        ' serial number area.
                        For x = 1 To txtPartNumber.TextLength
                            SPI_Input(x + y + 3) = Asc(Mid(txtPartNumber.Text, x, 1))
                        Next x
                        If txtSerialNumber.ReadOnly Then
                            strSerialNumber = "Serial Number"
                            txtSerialNumber.Text = strSerialNumber
                        End If
                        For x = 1 To txtSerialNumber.TextLength
                            SPI_Input(x + 36 + y) = Asc(Mid(txtSerialNumber.Text, x, 1))
                        Next x
                        If sRev < 30.02 Then
                            SPI_Input(52) = 0
                        Else
                            SPI_Input(55) = 0
                        End If
                    Else ' Motor Interface
                        ' 256 is sent as 0, the same encoding Display_Drv_Settings reverses when
                        ' it reads the buffer.
                        lTmp = Val(cboM_MSEL.Text)
                        If lTmp = 256 Then
                            SPI_Input(6 + y) = 0
                        Else
                            SPI_Input(6 + y) = lTmp
                        End If
                        ' The direction is sent as 0 for CW and 1 for CCW.
                        If rbtnM_CW.Checked Then
                            SPI_Input(7 + y) = 0
                        Else
                            SPI_Input(7 + y) = 1
                        End If
                        lTmp = nudM_HCDT.Value
                        ' This branch sends the high byte first, the reverse of the speed page.
                        ' Display_Drv_Settings reads it in the same order. Example: 1000 gives
                        ' bytes 3 and 232.
                        SPI_Input(8 + y) = lTmp \ 256
                        SPI_Input(9 + y) = lTmp And &HFF
                        SPI_Input(10 + y) = cboM_ClockType.SelectedIndex
                        SPI_Input(11 + y) = cboM_ClockIOF.SelectedIndex

                        lTmp = nudM_WTemp.Value
                        SPI_Input(12 + y) = lTmp
                        ' And binds before Or. The EN byte is inserted when sVer is above 3.0, or
                        ' when sVer is below 3.1 and version byte 3 is at least 2. Because y then
                        ' grows by one, the trailing zero moves one byte later.
                        If sVer < 3.1 And SPI_Input(3) >= 2 Or sVer > 3.0 Then
                            SPI_Input(13 + y) = If(rbtnM_EN_High.Checked, 1, 0) 'EN_High
                            y = y + 1
                        End If
                        SPI_Input(13 + y) = 0 ' Option byte is just dummy for compatability with older versions
                    End If
                End If
            ' Any other type sends only the command, a fixed version byte of 19 and a zero.
            Case Else
                SPI_Input(1) = Asc(strForceType) 'Command
                SPI_Input(2) = 19
                SPI_Input(3) = 0
        End Select
    End Sub
    ''' <summary>
    ''' Reads the motor settings of a motor interface below version 3 from SPI_Input, starting at
    ''' byte 4 + iOffset, and shows them when bChgVals is set. The caller reads the fault.
    ''' </summary>
    Private Sub Display_Drv_Settings(ByVal iOffset As Integer, ByVal bChgVals As Boolean)
        ' With Resume Next, an assignment that fails, such as a value outside a control's range or
        ' an index past the buffer, is skipped and the rest still run.
        On Error Resume Next
        iMRC = SPI_Input(4 + iOffset)
        iMHC = SPI_Input(5 + iOffset)
        iMSEL = SPI_Input(6 + iOffset)
        ' A received 0 means 256, matching how Set_Input_Buffer encodes 256.
        If iMSEL = 0 Then iMSEL = 256
        iDIR = SPI_Input(7 + iOffset)
        ' The high byte comes first, matching the motor branch of Set_Input_Buffer. Bytes 3 and
        ' 232 give 1000.
        lHCDT = SPI_Input(8 + iOffset) * 256 + SPI_Input(9 + iOffset)
        iCLKTYP = SPI_Input(10 + iOffset)
        iCLKIOF = SPI_Input(11 + iOffset)
        If bChgVals Then
            nudM_MRC.Value = iMRC
            nudM_MHC.Value = iMHC
            cboM_MSEL.Text = iMSEL.ToString
            ' Any nonzero direction byte selects CCW.
            If iDIR = 0 Then rbtnM_CW.Checked = True Else rbtnM_CCW.Checked = True
            nudM_HCDT.Value = lHCDT
            cboM_ClockType.SelectedIndex = iCLKTYP
            cboM_ClockIOF.SelectedIndex = iCLKIOF
        End If
    End Sub

    ''' <summary>
    ''' This is called when we are going to activate the Speed interface. It checks to see if the SPC is high enough revision to support such things.
    ''' </summary>
    Friend Sub SetupForSpeedControl()
        Dim bV3PlusCap As Boolean

        ' Protocol 3.0 is the single threshold. At or above it the newer speed fields are shown,
        ' and below it they are hidden.
        If sVer < 3.0 Then
            bV3PlusCap = False
        Else
            bV3PlusCap = True
        End If

        rbtnA1_0_10.Enabled = bV3PlusCap
        lblDecel.Visible = bV3PlusCap
        txtD.Visible = bV3PlusCap
        lblD_Units.Visible = bV3PlusCap

        ' Added for newer protocols

        lblMSEL.Visible = bV3PlusCap
        cboS_MSEL.Visible = bV3PlusCap
        lblMSDT.Visible = bV3PlusCap
        nudS_MSDT.Visible = bV3PlusCap
        lblMSDT_Units.Visible = bV3PlusCap

        lblHCDT.Visible = bV3PlusCap
        nudS_HCDT.Visible = bV3PlusCap
        lblHCDT_Units.Visible = bV3PlusCap

        gbxDir.Visible = bV3PlusCap

        lblIn_Debnc.Visible = bV3PlusCap
        nudSwDebounce.Visible = bV3PlusCap
        lblSwDebnce_Units.Visible = bV3PlusCap

        lblS_WTmp.Visible = bV3PlusCap
        nudS_WTemp.Visible = bV3PlusCap
        lblS_WTemp_Units.Visible = bV3PlusCap

        lblInpFltr.Visible = bV3PlusCap
        nudInpFilter.Visible = bV3PlusCap
        lblInpFltr_Units.Visible = bV3PlusCap

        ' The drive mode and DCLT group boxes work the opposite way to the controls above: they
        ' show only for protocols below 3.0.
        gbxDrvMode.Visible = Not bV3PlusCap
        gbxDCLT.Visible = Not bV3PlusCap

    End Sub


End Class
