' Reads a settings buffer from the SPI device and spreads it across the form's controls and the
' shared StartUpModule fields. iGetSettings fetches the buffer, and the character in byte 1 of
' SPI_Input picks the layout: '$' starts an upgrade, U/u/S/s is a speed control layout, and
' M/H/L/l/h/F is a motion layout. Within a layout, the checked view menu (main, motor, options,
' part/serial number, defaults) and the firmware numbers sVer and sRev decide which byte offsets
' are read. Each decoding branch works out the index of the drive fault byte and then calls
' ShowFault. Every path ends by clearing bProcessing.
Option Strict Off
Option Explicit On

Partial Public Class frmSPI_Interface
    Inherits System.Windows.Forms.Form

#Region "Display Device Setup Information"

    ''' <summary>
    ''' Decodes whatever iGetSettings returns for iSPI_Cmd. In the motion layout, bChangeValues
    ''' decides whether the main-view values, the part/serial number text and the user ID are
    ''' reloaded from the buffer; when it is False those controls keep their current contents. The
    ''' speed control and PWM views reload their values every time.
    ''' </summary>
    Private Sub Display_Device(ByVal bChangeValues As Boolean, ByVal iSPI_Cmd As Integer)

        Dim iIndx As Integer
        ' Index of the drive fault byte in the motion layout; each motion view sets it before the
        ' fault byte is read.
        Dim iCtlHighStartPos As Integer
        ' First byte of the part number in the motion layout: 7 on newer firmware, 4 on older.
        Dim iCtlLowStartPos As Integer
        ' Index of the drive fault byte in the speed control layout; it stays 0 if no view branch
        ' assigns it.
        Dim iEndPos As Integer
        ' Index where the three option bytes begin, or the base index handed to
        ' Display_Drv_Settings.
        Dim iArrayNum As Integer
        ' Leading zeros that pad a hex option value to two characters.
        Dim strExtra As String
        Dim strValue As String

        ' A statement that raises an error is skipped and the next one runs. An out-of-range byte
        ' given to a NumericUpDown Value or a combo SelectedIndex therefore leaves that control as
        ' it was, while the matching StartUpModule field already holds the new byte.
        On Error Resume Next
        ' Passes NO_FAULT to Comm_Fault before the new read, so the communication state starts out
        ' clear for this exchange.
        Comm_Fault(NO_FAULT)
        ' The return code goes into the shared iFault. Everything after this reads SPI_Input, so
        ' decoding depends on this call having filled that buffer.
        StartUpModule.iFault = iGetSettings(True, iSPI_Cmd)
        ' Both a good read (0) and NOT_PROGRAMMED go on to decode byte 1. Only a good read also
        ' sets the PWM tooltips below.
        If StartUpModule.iFault = 0 Or StartUpModule.iFault = NOT_PROGRAMMED Then   'Got buffer or user requested
            If StartUpModule.iFault = 0 Then
                'Set Tool tip text
                With TTP
                    ' The 0–15 ranges in these tooltips match the nibble split used later: the
                    ' high nibble of the mask byte goes to reverse time and the low nibble to
                    ' forward time.
                    .SetToolTip(nudMSK_REV, "Reverse Time - 0 to 15 (600nSec to 3.4 uSec)")
                    .SetToolTip(nudMSK_FOR, "Forward Time - 0 to 15 (600nSec to 3.4 uSec)")
                    .SetToolTip(nudPER, "Maximum PWM duty cycle (Max. 95%)")
                    .SetToolTip(nudSFRQ_MAX, "Maximum Bridge PWM Frequency - 40 kHz to 70 kHz with 2 kHz resolution")
                    .SetToolTip(nudSFRQ_MIN, "Initial Bridge PWM Frequency - 10 kHz to 25 kHz with 1 kHz resolution")
                    .SetToolTip(txtCTL_B7, "QUIET Bit")
                    .SetToolTip(txtCTL_B5, "SYNC ENable Bit")
                    .SetToolTip(txtCTL_B4, "RECIRculate Bit")
                    .SetToolTip(txtCTL_B3, "TODLY - TurnOnDeLaY Bit 2")
                    .SetToolTip(txtCTL_B2, "TODLY - TurnOnDeLaY Bit 1")
                    .SetToolTip(txtCTL_B1, "TODLY - TurnOnDeLaY Bit 0")
                    .SetToolTip(txtCTL_B0, "ENABLE Bit (Set/Cleared in Application)")
                End With
            End If  'iFault = 0
            ' Byte 1 holds a mode character and Chr turns it back into text for the cases below. A
            ' character that no case lists decodes nothing and shows no fault.
            Select Case Chr(SPI_Input(1))
                Case "$"    'Upgrade required
                    With TTP
                        ' In upgrade mode, blank previous-version and serial fields mean the
                        ' device is already upgrading, so no settings bytes are read on this path.
                        .SetToolTip(txtPrevVer, "Previous Version, if blank then already in Upgrade mode")
                        .SetToolTip(txtUpgdVer, "Version Upgrading to. May be an older version.")
                        .SetToolTip(txtSer_Num, "Serial Number of drive, if blank then already in Upgrade mode")
                        .SetToolTip(txtUpgdMsg, "Upgrade prompt messages")
                    End With
                    ' The flag is set first, so it is already True while Start_Upgrade runs.
                    StartUpModule.bUPGRADE = True
                    Start_Upgrade()
                ' Upper and lower case are treated the same. U/u adds the input source choices and
                ' the output clock group; S/s hides them and fixes the source to A1.
                Case "U", "u", "S", "s"   'Device is set for Speed Control
                    With TTP        'Manage tool tip text updates
                        .SetToolTip(nudInpFilter, "ADC Input Filter (Cts = 1 to 1000): new = (((prev * (cts -1)) + ADC) / cts) ")
                        .SetToolTip(nudS_HCDT, "Hold Current Delay Time: HCDT + MSDT <= 65535")
                        .SetToolTip(nudS_MSDT, "Motor Settling Delay Time: MSDT + HCDT <= 65535")
                        .SetToolTip(nudS_MHC, "Hold Current: 0 to 100 percent")
                        .SetToolTip(nudS_MRC, "Run Current: 1 to 100 percent")
                        .SetToolTip(txtVM, "Maximum Velocity: VI to 5,000,000 steps/sec")
                        .SetToolTip(txtVI, "Initial Velocity: 0 to < VM steps/sec")
                        .SetToolTip(txtA, "Acceleration: 91 to 1.5 x10^9 steps/sec^2")
                        .SetToolTip(txtD, "Deceleration: 91 to 1.5 x10^9 steps/sec^2")
                        .SetToolTip(nudSwDebounce, "Start/Stop,  Direction  and Speed Select Inp. Debounce Time: 0 to 255 mSec")
                        .SetToolTip(nudS_WTemp, "Set Warning Temp. 0 to < Over Temp (85 °C).")
                        .SetToolTip(nudS_OC_StepW, "Step Pulse Width: 0 (Square Wave), 1 to 255 * 50nSec")
                    End With
                    ' Firmware version 3 and above uses the little-endian layout with three input
                    ' sets, and below 3 uses the older big-endian layout. The same version split
                    ' chooses the group titles here.
                    If StartUpModule.sVer >= 3 Then
                        btnFactory.Text = "Factory"
                        gbxSpeedControlInterface.Text = "Analog Speed Control (v" + StartUpModule.strSPCVersion + " " + StartUpModule.strUSER_ID + ") Settings:"
                        ' This test appears again for the motion titles and the part number
                        ' offset. Above version 9 it needs sRev ≥ 90.06, below version 9 it needs
                        ' sRev ≥ 30.02, and version exactly 9 takes the Else. For example, sVer 3
                        ' with sRev 30.02 puts the user ID in the title, and sRev 30.01 leaves it
                        ' out.
                        If (StartUpModule.sVer > 9 And StartUpModule.sRev >= 90.06) Or (StartUpModule.sVer < 9 And StartUpModule.sRev >= 30.02) Then
                            gbxPN_SN_Interface.Text = "Analog Speed Control (v" + StartUpModule.strSPCVersion + " " + StartUpModule.strUSER_ID + ") PN and SN:"
                        Else
                            gbxPN_SN_Interface.Text = "Analog Speed Control (v" + StartUpModule.strSPCVersion + ") PN and SN:"
                        End If
                        If StartUpModule.bShow_PWMs Then    'Do both controller code
                            gbxPWM_Interface.Text = "Analog Speed Control (v" + StartUpModule.strSPCVersion + " " + StartUpModule.strUSER_ID + ") Motor Settings:"
                            gbxOptions_Interface.Text = "Analog Speed Control (v" + StartUpModule.strSPCVersion + " " + StartUpModule.strUSER_ID + ") Options:"
                        End If
                    Else    'Version 2.0
                        ' Versions from 2.006 up to just under 3 get a normal title. Anything
                        ' lower is labelled illegal, but its bytes are still decoded below.
                        If StartUpModule.sVer >= 2.006 Then
                            gbxSpeedControlInterface.Text = "Analog Speed Control (v" + StartUpModule.strSPCVersion + ") Settings:"
                        Else
                            gbxSpeedControlInterface.Text = "Analog Speed Control (Illegal Version) Settings:"
                        End If    'sVer >= 2.006
                    End If  'sVer
                    ' Only the main view decodes the full speed control settings. The motor,
                    ' options and part/serial views below read shorter layouts from the same
                    ' buffer.
                    If mnuMain.Checked Then
                        gbxMotorInterface.Visible = False
                        gbxSpeedControlInterface.Visible = True
                        mnuAnalog.Visible = True
                        ' The panel is hidden while its position and contents change, and shown
                        ' again once the source controls are set. Top 13 with Height 319 and the S
                        ' layout's Top 28 with Height 304 both end at 332, so the S layout only
                        ' moves the top edge down by 15.
                        pnlSpeedControlInterface.Visible = False
                        pnlSpeedControlInterface.Top = 13
                        pnlSpeedControlInterface.Height = 319
                        Select Case Chr(SPI_Input(1))
                            Case "U", "u"
                                gbxSources.Visible = True
                                ' Bit 0 of byte 12 marks PWM input. The version 3 decode below
                                ' reads the same bit of the same byte as the input mode, so both
                                ' places agree about the source.
                                If SPI_Input(12) And 1 Then
                                    StartUpModule.iADC_Src = ADC_SRC_PWM
                                    rbtnA1.Visible = False  'ADC Source Selections choices
                                    rbtnA2.Visible = False
                                    gbxA1.Visible = False   'Generic source parameters
                                    gbxA2.Visible = False
                                Else
                                    rbtnA1.Visible = True
                                    rbtnA2.Visible = True
                                    gbxA1.Visible = True
                                    gbxA2.Visible = True
                                End If  'SPI_Input(12)
                                gbxOutputClock.Visible = True
                                ' These radio buttons still hold the state left by the last decode
                                ' or by the user. The version 3 decode sets them from the new
                                ' buffer only further down, so iADC_Src here follows the previous
                                ' selection, and can replace the PWM value set just above.
                                If rbtnA1_A2.Checked Then
                                    If rbtnA1.Checked Then
                                        StartUpModule.iADC_Src = ADC_SRC_A1
                                    Else
                                        StartUpModule.iADC_Src = ADC_SRC_A2
                                    End If
                                Else
                                    ' If neither source radio is checked, iADC_Src keeps whatever
                                    ' value it already had.
                                    If rbtnPWM.Checked Then
                                        StartUpModule.iADC_Src = ADC_SRC_PWM
                                    End If
                                End If
                            ' The S variant has a single analog input, so the source choice, A2
                            ' and the output clock are hidden and A1 is forced.
                            Case "S", "s"
                                gbxSources.Visible = False
                                rbtnA1.Visible = False
                                rbtnA2.Visible = False
                                gbxA2.Visible = False
                                gbxOutputClock.Visible = False
                                StartUpModule.iADC_Src = ADC_SRC_A1
                                pnlSpeedControlInterface.Top = 28
                                pnlSpeedControlInterface.Height = 304
                        End Select  'Chr(SPI_Input(1))
                        pnlSpeedControlInterface.Visible = True
                        ' Runs after the panel layout and visibility are settled but before any
                        ' values are loaded into the controls.
                        SetupForSpeedControl()
                        ' The version 2 layout stores multi-byte values high byte first. For
                        ' example, byte 14 = 3 and byte 15 = 255 give a full scale of 3 × 256 +
                        ' 255 = 1023. Any larger result is capped at 1023.
                        If StartUpModule.sVer < 3 Then 'Version 2
                            StartUpModule.lFullScale(0) = SPI_Input(14) * 256 + SPI_Input(15)
                            If StartUpModule.lFullScale(0) > 1023 Then StartUpModule.lFullScale(0) = 1023
                            ' lFS, lCtr and lDBd are kept equal to the decoded values, so both
                            ' sets of arrays hold the same numbers after every decode.
                            StartUpModule.lFS(0) = StartUpModule.lFullScale(0)
                            StartUpModule.lCenter(0) = SPI_Input(16) * 256 + SPI_Input(17)
                            If StartUpModule.lCenter(0) > 1023 Then StartUpModule.lCenter(0) = 1023
                            StartUpModule.lCtr(0) = StartUpModule.lCenter(0)
                            StartUpModule.iDB(0) = SPI_Input(6)
                            If StartUpModule.iDB(0) > 1023 Then StartUpModule.iDB(0) = 1023
                            StartUpModule.lDBd(0) = StartUpModule.iDB(0)
                            ' The byte is stored minus one, and only modes 0, 4 and 12 select a
                            ' range radio; any other mode leaves the radios unchanged. 4 and 12
                            ' match the version 3 bit flags: 4 alone means 0–20 and 4 + 8 means
                            ' 4–20.
                            StartUpModule.iINP_Mode = SPI_Input(23) - 1
                            Select Case StartUpModule.iINP_Mode
                                Case 0
                                    rbtnA1_0_5.Checked = True
                                Case 4
                                    rbtnA1_0_20.Checked = True
                                Case 12
                                    rbtnA1_4_20.Checked = True
                            End Select
                            Show_ADC_Settings()
                            ' Version 2 has only a 16-bit acceleration and no deceleration field,
                            ' so txtD is not refreshed in this layout.
                            StartUpModule.lACCL = CDbl(SPI_Input(4) * 256 + SPI_Input(5))
                            txtA.Text = StartUpModule.lACCL.ToString
                            ' The & suffix makes 65536 a Long, so the 24-bit sum is computed as
                            ' Long. For example, bytes 11–13 = 1, 134, 160 give 65536 + 34304 +
                            ' 160 = 100000 steps/sec.
                            StartUpModule.lVM = CDbl(SPI_Input(11) * 65536& + SPI_Input(12) * 256 + SPI_Input(13))
                            txtVM.Text = StartUpModule.lVM.ToString
                            StartUpModule.lVI = CDbl(SPI_Input(8) * 65536& + SPI_Input(9) * 256 + SPI_Input(10))
                            txtVI.Text = StartUpModule.lVI.ToString
                            StartUpModule.iMRC = SPI_Input(18)
                            nudS_MRC.Value = StartUpModule.iMRC
                            StartUpModule.iMHC = SPI_Input(19)
                            nudS_MHC.Value = StartUpModule.iMHC
                            ' The range is stored one less than shown, so a byte of 0 displays as
                            ' 1.
                            StartUpModule.iRange = SPI_Input(7) + 1
                            nudRange.Value = StartUpModule.iRange
                            ' 0 selects the deceleration radio and any non-zero byte selects no
                            ' deceleration.
                            StartUpModule.iWith_DCLT = SPI_Input(20)    'Disabled or enabled
                            If StartUpModule.iWith_DCLT = 0 Then
                                rbtnDecel.Checked = True
                            Else
                                rbtnNoDecel.Checked = True
                            End If  'iWith_DCLT
                            ' The half/full step radios are set only when the drive type byte is
                            ' 3. For other drive types the step radios keep their previous state.
                            StartUpModule.iDrvType = SPI_Input(22)      '0,1, or 2
                            StartUpModule.iMSEL = StartUpModule.iDrvType
                            StartUpModule.iHalfFull = SPI_Input(21)     'Half or Full step resolution
                            If StartUpModule.iMSEL = 3 Then '0 = MN12, 1 = MN3, 2 = MN4 only selects
                                If StartUpModule.iHalfFull = 1 Then     'Half Step
                                    rbtnHalfStp.Checked = True
                                Else
                                    rbtnFullStp.Checked = True
                                End If
                            End If  'iMSEL = 3
                            ' In the version 2 layout the drive fault byte follows the 24 settings
                            ' bytes.
                            iEndPos = 24
                        Else
                            ' The version 3 layout stores values low byte first and carries three
                            ' input sets, indexed 0 to 2. Set 0 is spread over bytes 7–12 and
                            ' 38–39, set 1 over bytes 40–46, and set 2 over bytes 47–53. For
                            ' example, byte 7 = 232 and byte 8 = 3 give a full scale of 3 × 256 +
                            ' 232 = 1000.
                            StartUpModule.lFullScale(0) = SPI_Input(8) * 256 + SPI_Input(7)
                            If StartUpModule.lFullScale(0) > 1023 Then StartUpModule.lFullScale(0) = 1023
                            StartUpModule.lFS(0) = StartUpModule.lFullScale(0)
                            StartUpModule.lFullScale(1) = SPI_Input(41) * 256 + SPI_Input(40)
                            If StartUpModule.lFullScale(1) > 1023 Then StartUpModule.lFullScale(1) = 1023
                            StartUpModule.lFS(1) = StartUpModule.lFullScale(1)
                            StartUpModule.lFullScale(2) = SPI_Input(48) * 256 + SPI_Input(47)
                            If StartUpModule.lFullScale(2) > 1023 Then StartUpModule.lFullScale(2) = 1023
                            StartUpModule.lFS(2) = StartUpModule.lFullScale(2)

                            StartUpModule.lCenter(0) = SPI_Input(10) * 256 + SPI_Input(9)
                            If StartUpModule.lCenter(0) > 1023 Then StartUpModule.lCenter(0) = 1023
                            StartUpModule.lCtr(0) = StartUpModule.lCenter(0)
                            StartUpModule.lCenter(1) = SPI_Input(43) * 256 + SPI_Input(42)
                            If StartUpModule.lCenter(1) > 1023 Then StartUpModule.lCenter(1) = 1023
                            StartUpModule.lCtr(1) = StartUpModule.lCenter(1)
                            StartUpModule.lCenter(2) = SPI_Input(50) * 256 + SPI_Input(49)
                            If StartUpModule.lCenter(2) > 1023 Then StartUpModule.lCenter(2) = 1023
                            StartUpModule.lCtr(2) = StartUpModule.lCenter(2)

                            ' Deadband is a single byte, so it never actually reaches the 1023
                            ' cap.
                            StartUpModule.iDB(0) = SPI_Input(11)
                            If StartUpModule.iDB(0) > 1023 Then StartUpModule.iDB(0) = 1023
                            StartUpModule.lDBd(0) = StartUpModule.iDB(0)
                            StartUpModule.iDB(1) = SPI_Input(44)
                            If StartUpModule.iDB(1) > 1023 Then StartUpModule.iDB(1) = 1023
                            StartUpModule.lDBd(1) = StartUpModule.iDB(1)
                            StartUpModule.iDB(2) = SPI_Input(51)
                            If StartUpModule.iDB(2) > 1023 Then StartUpModule.iDB(2) = 1023
                            StartUpModule.lDBd(2) = StartUpModule.iDB(2)

                            ' Averages are copied without the 1023 cap used for full scale, center
                            ' and deadband.
                            StartUpModule.lAverage(0) = SPI_Input(39) * 256 + SPI_Input(38)
                            StartUpModule.lAVG(0) = StartUpModule.lAverage(0)
                            StartUpModule.lAverage(1) = SPI_Input(46) * 256 + SPI_Input(45)
                            StartUpModule.lAVG(1) = StartUpModule.lAverage(1)
                            StartUpModule.lAverage(2) = SPI_Input(53) * 256 + SPI_Input(52)
                            StartUpModule.lAVG(2) = StartUpModule.lAverage(2)

                            ' Byte 12 is a bit field. Bit 0 means PWM input; bits 1–3 give the A1
                            ' range; bits 4, 5 and 7 give the A2 range; bit 6 gives the direction.
                            ' For example, 76 (64 + 8 + 4) selects the A1_A2 source, A1 at 4–20,
                            ' A2 at 0–5, and CCW.
                            StartUpModule.iINP_Mode = SPI_Input(12)     'Input Selection
                            If StartUpModule.iINP_Mode And 1 Then       'bit 1 (LSB) = 1 then PWM Input
                                StartUpModule.iADC_Src = ADC_SRC_PWM
                                rbtnPWM.Checked = True
                            Else                                        'ADC Input
                                rbtnA1_A2.Checked = True    'Clear PWM Input
                            End If  'iInpMode
                            ' With Option Strict Off, a non-zero result of And counts as True. Bit
                            ' 2 (4) chooses the ranges above 5 V, and bit 3 (8) then picks 4–20
                            ' over 0–20. Without bit 2, bit 1 (2) picks 0–10 over 0–5.
                            If StartUpModule.iINP_Mode And 4 Then       'more than 5V Input
                                If StartUpModule.iINP_Mode And 8 Then       'input range is 4 - 20V
                                    rbtnA1_4_20.Checked = True
                                Else    'Range is 0 - 20
                                    rbtnA1_0_20.Checked = True

                                End If
                            Else    'Input range is 0 or 5 V
                                If StartUpModule.iINP_Mode And 2 Then       'Input is 0 to 10 V
                                    rbtnA1_0_10.Checked = True
                                Else    'Input is 0 to 5 Volts
                                    rbtnA1_0_5.Checked = True
                                End If
                            End If  'iINP_Mode

                            ' A2 follows the same scheme with different bits: 32 for above 5 V,
                            ' 128 for 4–20, and 16 for 0–10.
                            If StartUpModule.iINP_Mode And 32 Then       'Array #2 More than 5V
                                If StartUpModule.iINP_Mode And 128 Then       'input range is 4 - 20V
                                    rbtnA2_4_20.Checked = True
                                Else    'Range is 0 - 20
                                    rbtnA2_0_20.Checked = True

                                End If
                            Else    'Input range is 0 or 5 V
                                If StartUpModule.iINP_Mode And 16 Then       'Input is 0 to 10 V
                                    rbtnA2_0_10.Checked = True
                                Else    'Input is 0 to 5 Volts
                                    rbtnA2_0_5.Checked = True
                                End If
                            End If  'iINP_Mode

                            ' Bit 6 clear means CW, so a mode byte of 0 decodes as CW, 0–5 V on
                            ' both inputs, and the A1_A2 source.
                            If StartUpModule.iINP_Mode And 64 Then      'Velocity Valuess are for CCW
                                rbtnS_CCW.Checked = True
                            Else    'Velocity values are for CW
                                rbtnS_CW.Checked = True
                            End If
                            ' Called only after all three input sets and the range radios hold the
                            ' new buffer's values.
                            Show_Analog_Settings()
                            ' Acceleration and deceleration are 32-bit, low byte first. The #
                            ' literal makes the top-byte product a Double. For example, bytes
                            ' 13–16 = 0, 225, 245, 5 give 5 × 16777216 + 245 × 65536 + 225 × 256 =
                            ' 100000000.
                            StartUpModule.lACCL = CDbl(SPI_Input(16) * 16777216.0# + SPI_Input(15) * 65536& + SPI_Input(14) * 256 + SPI_Input(13))
                            txtA.Text = StartUpModule.lACCL.ToString
                            StartUpModule.lDECL = CDbl(SPI_Input(20) * 16777216.0# + SPI_Input(19) * 65536& + SPI_Input(18) * 256 + SPI_Input(17))
                            txtD.Text = StartUpModule.lDECL.ToString
                            ' VM is in bytes 24–26 and VI in bytes 21–23, each a 24-bit
                            ' little-endian value.
                            StartUpModule.lVM = CDbl(SPI_Input(26) * 65536& + SPI_Input(25) * 256 + SPI_Input(24))
                            txtVM.Text = StartUpModule.lVM.ToString
                            StartUpModule.lVI = CDbl(SPI_Input(23) * 65536& + SPI_Input(22) * 256 + SPI_Input(21))
                            txtVI.Text = StartUpModule.lVI.ToString
                            StartUpModule.iMRC = SPI_Input(27)
                            nudS_MRC.Value = StartUpModule.iMRC
                            StartUpModule.iMHC = SPI_Input(28)
                            nudS_MHC.Value = StartUpModule.iMHC
                            ' The hold current delay is a 16-bit value with the low byte at 29.
                            StartUpModule.lHCDT = CDbl(SPI_Input(30) * 256 + SPI_Input(29))
                            nudS_HCDT.Value = StartUpModule.lHCDT
                            StartUpModule.iMSEL = SPI_Input(31)
                            ' A single byte cannot hold 256, so 0 stands for 256. A byte of 0
                            ' shows as "256" in the combo.
                            If StartUpModule.iMSEL = 0 Then StartUpModule.iMSEL = 256
                            cboS_MSEL.Text = StartUpModule.iMSEL.ToString
                            StartUpModule.lMSDT = CDbl(SPI_Input(33) * 256 + SPI_Input(32))
                            nudS_MSDT.Value = StartUpModule.lMSDT
                            ' Byte 34 packs three fields: the low nibble is the clock type index,
                            ' bit 7 inverts direction, and bit 6 inverts step. For example, 194
                            ' (128 + 64 + 2) gives clock type 2 with both inversions on.
                            StartUpModule.iOut_CLKTYP = SPI_Input(34) And 15
                            cboS_OC_TYP.SelectedIndex = StartUpModule.iOut_CLKTYP
                            If SPI_Input(34) And 128 Then StartUpModule.iInvDir = 1 Else StartUpModule.iInvDir = 0
                            chkInvDir.Checked = (StartUpModule.iInvDir <> 0)
                            If SPI_Input(34) And 64 Then StartUpModule.iInvStp = 1 Else StartUpModule.iInvStp = 0
                            chkInvStep.Checked = (StartUpModule.iInvStp <> 0)
                            ' This repeats the output clock visibility chosen earlier from the
                            ' same mode character, so the result is the same for the same buffer.
                            If SPI_Input(1) = Asc("u") Or SPI_Input(1) = Asc("U") Then
                                gbxOutputClock.Visible = True
                            Else
                                gbxOutputClock.Visible = False
                            End If  'SPI_Input(1) = Asc("u") or("U")
                            StartUpModule.iStepW = SPI_Input(35)
                            nudS_OC_StepW.Value = StartUpModule.iStepW
                            StartUpModule.iDebounce = SPI_Input(36)
                            nudSwDebounce.Value = StartUpModule.iDebounce
                            StartUpModule.iWarnTemp = SPI_Input(37)
                            ' A warning temperature of 128 or more hides the warning controls, but
                            ' the value is still assigned to nudS_WTemp.
                            If StartUpModule.iWarnTemp < 128 Then
                                lblS_WTmp.Visible = True
                                lblS_WTemp_Units.Visible = True
                                nudS_WTemp.Visible = True
                            Else
                                lblS_WTmp.Visible = False
                                lblS_WTemp_Units.Visible = False
                                nudS_WTemp.Visible = False
                            End If  'iWarnTemp < 128
                            nudS_WTemp.Value = StartUpModule.iWarnTemp
                            ' The fault byte position depends on the variant and revision. S/s
                            ' uses 40. U/u uses 47 below revision 30.04 and 54 from 30.04 on. CInt
                            ' rounds sRev × 100, so a value such as 3003.9999 from floating-point
                            ' error still counts as 3004.
                            If SPI_Input(1) = Asc("u") Or SPI_Input(1) = Asc("U") Then
                                If CInt(StartUpModule.sRev * 100) < 3004 Then
                                    iEndPos = 47
                                Else
                                    iEndPos = 54
                                End If
                            Else
                                iEndPos = 40
                            End If    '(Asc(u))
                        End If   '(sVer < 3)
                    Else   'Must be in Motor Setup mode
                        ' In the motor view, a revision of exactly 30 reads PWM bytes 4–7 and
                        ' option bytes 8–10, with the fault at 11. Any other revision reads only
                        ' the PWM bytes, with the fault at 8.
                        If mnuMotor.Checked Then
                            If StartUpModule.sRev = 30 Then   'IMC device
                                chkNoSave.Visible = False
                                chkNoSave.Checked = False
                                StartUpModule.iPWMMSK = SPI_Input(4)
                                ' The mask byte holds two nibbles: the high one is reverse time
                                ' and the low one forward time. For example, 90 gives (90 And 240)
                                ' / 16 = 5 and 90 And 15 = 10.
                                nudMSK_REV.Value = (StartUpModule.iPWMMSK And 240) / 16
                                nudMSK_FOR.Value = StartUpModule.iPWMMSK And 15
                                txtMSK.Text = Format(StartUpModule.iPWMMSK, "0")
                                StartUpModule.iPWMPER = SPI_Input(5)
                                nudPER.Value = StartUpModule.iPWMPER
                                StartUpModule.iPWMSFRQ = SPI_Input(6)
                                nudSFRQ_MAX.Value = (StartUpModule.iPWMSFRQ And 240) / 16
                                nudSFRQ_MIN.Value = StartUpModule.iPWMSFRQ And 15
                                txtSFRQ.Text = Format(StartUpModule.iPWMSFRQ, "0")
                                StartUpModule.iPWMCTL = SPI_Input(7)
                                txtCTL.Text = StartUpModule.iPWMCTL.ToString
                                StartUpModule.iOptions(0) = SPI_Input(8)
                                nudOption_0.Value = StartUpModule.iOptions(0)
                                StartUpModule.iOptions(1) = SPI_Input(9)
                                nudOption_1.Value = StartUpModule.iOptions(1)
                                StartUpModule.iOptions(2) = SPI_Input(10)
                                nudOption_2.Value = StartUpModule.iOptions(2)
                                iEndPos = 11
                            Else
                                ' When bPWM_Settings is False, the no-save box is shown and
                                ' checked. Otherwise it is hidden and cleared.
                                If Not StartUpModule.bPWM_Settings Then
                                    chkNoSave.Visible = True
                                    chkNoSave.Checked = True
                                Else
                                    chkNoSave.Visible = False
                                    chkNoSave.Checked = False
                                End If
                                StartUpModule.iPWMMSK = SPI_Input(4)
                                nudMSK_REV.Value = (StartUpModule.iPWMMSK And 240) / 16
                                nudMSK_FOR.Value = StartUpModule.iPWMMSK And 15
                                txtMSK.Text = Format(StartUpModule.iPWMMSK, "0")
                                StartUpModule.iPWMPER = SPI_Input(5)
                                nudPER.Value = StartUpModule.iPWMPER
                                StartUpModule.iPWMSFRQ = SPI_Input(6)
                                nudSFRQ_MAX.Value = (StartUpModule.iPWMSFRQ And 240) / 16
                                nudSFRQ_MIN.Value = StartUpModule.iPWMSFRQ And 15
                                txtSFRQ.Text = Format(StartUpModule.iPWMSFRQ, "0")
                                StartUpModule.iPWMCTL = SPI_Input(7)
                                txtCTL.Text = StartUpModule.iPWMCTL.ToString
                                iEndPos = 8
                            End If  'sRev = 30
                        Else  '(mnuMotor.Checked)
                            ' The options view holds only the three option bytes at 4–6, with the
                            ' fault byte at 7.
                            If mnuOptions.Checked Then
                                StartUpModule.iOptions(0) = SPI_Input(4)
                                nudOption_0.Value = StartUpModule.iOptions(0)
                                StartUpModule.iOptions(1) = SPI_Input(5)
                                nudOption_1.Value = StartUpModule.iOptions(1)
                                StartUpModule.iOptions(2) = SPI_Input(6)
                                nudOption_2.Value = StartUpModule.iOptions(2)
                                iEndPos = 7
                            Else  '(mnuOptions.Checked)
                                ' Part number text comes from bytes 4–34 and serial number text
                                ' from bytes 36–50, with the fault byte at 52. A byte of 255 is
                                ' skipped, so padding never appears in the text.
                                If mnuPN_SN.Checked Then
                                    If StartUpModule.bShow_PNSN Then
                                        txtPartNumber.ReadOnly = False
                                        txtSerialNumber.ReadOnly = False
                                    Else
                                        txtPartNumber.ReadOnly = True
                                        txtSerialNumber.ReadOnly = True
                                    End If  'bShow_PNSN 
                                    ' Both strings are reset before building, so text from the
                                    ' previous read is not carried into the new value.
                                    StartUpModule.strPartNumber = ""
                                    iEndPos = 4
                                    For iIndx = 4 To 34
                                        If SPI_Input(iIndx) <> 255 Then
                                            StartUpModule.strPartNumber = StartUpModule.strPartNumber & Chr(SPI_Input(iIndx))
                                        End If    '(SPI_Input...
                                        iEndPos = iEndPos + 1
                                    Next
                                    txtPartNumber.Text = StartUpModule.strPartNumber
                                    StartUpModule.strSerialNumber = ""
                                    iEndPos = 36
                                    For iIndx = 36 To 50
                                        If SPI_Input(iIndx) <> 255 Then
                                            StartUpModule.strSerialNumber = StartUpModule.strSerialNumber & Chr(SPI_Input(iIndx))
                                        End If    '(SPI_Input...
                                        iEndPos = iEndPos + 1
                                    Next
                                    txtSerialNumber.Text = StartUpModule.strSerialNumber
                                    iEndPos = 52
                                End If  '(mnuPN_SN)
                            End If   '(mnuOptions.Checked)
                        End If   '(mnuMotor.Checked)
                    End If   '(mnuMain.Checked)
                    ' Every speed control view reads the fault from the index it set. If no view
                    ' menu was checked, iEndPos is still 0.
                    StartUpModule.iDrvFault = SPI_Input(iEndPos)
                    ShowFault(StartUpModule.iDrvFault)
                    cboFault.Visible = True
                    ' In joystick mode the four values after the fault byte are shown in
                    ' lblMessages as "raw, max, target"; the byte right after the fault is not
                    ' read. A high byte above 4 counts as 0, so bytes +2 = 3 and +3 = 255 give
                    ' 1023 raw counts.
                    If StartUpModule.bJoyStick Then
                        If SPI_Input(iEndPos + 2) > 4 Then
                            StartUpModule.iAD_RawCts = 0
                        Else
                            StartUpModule.iAD_RawCts = SPI_Input(iEndPos + 2) * 256
                        End If
                        StartUpModule.iAD_RawCts = StartUpModule.iAD_RawCts + SPI_Input(iEndPos + 3)
                        lblMessages.Text = StartUpModule.iAD_RawCts.ToString
                        ' Maximum velocity is a single byte at fault + 4.
                        StartUpModule.lVel_Max = SPI_Input(iEndPos + 4)
                        lblMessages.Text = lblMessages.Text + ", " + Format(StartUpModule.lVel_Max, "0")
                        ' A target velocity high byte above 3 is shown as "*" and stored as 0.
                        ' Otherwise bytes +5 and +6 form a 16-bit value, high byte first.
                        If SPI_Input(iEndPos + 5) > 3 Then
                            StartUpModule.lTarget_Vel = 0
                            lblMessages.Text = lblMessages.Text + ", *"
                        Else
                            StartUpModule.lTarget_Vel = SPI_Input(iEndPos + 5) * 256
                            StartUpModule.lTarget_Vel = StartUpModule.lTarget_Vel + SPI_Input(iEndPos + 6)
                            lblMessages.Text = lblMessages.Text + ", " + Format(StartUpModule.lTarget_Vel, "0")
                        End If  'SPI_Input(iEndPos + 5) > 3
                    End If   'bJoyStick

                ' The motion and stopped mode characters share one layout. Which bytes are read
                ' depends on iMDType, the firmware numbers and the checked view.
                Case "M", "H", "L", "l", "h", "F"   'for Motion, Halt,Freewheel, No Braking ("m", "r") Forward, REVerse brakes, Move with Tvel setting, Bake Bootloader
                    'Stopped/Motion
                    With TTP
                        .SetToolTip(nudM_HCDT, "Hold Current Delay Time: HCDT + MSDT <= 65535")
                        .SetToolTip(nudM_MHC, "Hold Current: 0 to 100 percent")
                        .SetToolTip(nudM_MRC, "Run Current: 1 to 100 percent")
                        .SetToolTip(nudM_WTemp, "Set Warning Temp. 0 to < Over Temp (85 °C).")
                        .SetToolTip(cboM_ClockType, "Select Input Clock Type")
                        .SetToolTip(cboM_ClockIOF, "Select Input Clock Noise Filter Setting")
                    End With    'TTP
                    ' "Defaults" is the button text unless the version 3 branch below renames it
                    ' to "Factory".
                    btnFactory.Text = "Defaults"
                    ' Types below LIM other than MDALV qualify from version 2, while LIM and later
                    ' types need a version above 2. For example, a LIM device at version 2 gets
                    ' the plain title without the user ID.
                    If (StartUpModule.sVer >= 2 And StartUpModule.iMDType <> eMDTypes.MDALV And StartUpModule.iMDType < eMDTypes.LIM) Or (StartUpModule.sVer > 2& And StartUpModule.iMDType >= eMDTypes.LIM) Then
                        If StartUpModule.sVer >= 3 Then
                            btnFactory.Text = "Factory"
                            gbxMotorInterface.Text = "Motor Interface (v" + StartUpModule.strSPCVersion + " " + StartUpModule.strUSER_ID + ") Motion Settings:"
                            If (StartUpModule.sVer > 9 And StartUpModule.sRev >= 90.06) Or (StartUpModule.sVer < 9 And StartUpModule.sRev >= 30.02) Then
                                gbxPN_SN_Interface.Text = "Motor Interface (v" + StartUpModule.strSPCVersion + " " + StartUpModule.strUSER_ID + ") PN and SN:"
                            Else
                                gbxPN_SN_Interface.Text = "Motor Interface (v" + StartUpModule.strSPCVersion + ") PN and SN:"
                            End If
                            If StartUpModule.bShow_PWMs Then    'Do both controller code
                                gbxPWM_Interface.Text = "Motor Interface (v" + StartUpModule.strSPCVersion + " " + StartUpModule.strUSER_ID + ") Motor Settings:"
                            End If
                        Else    'Version 2
                            gbxMotorInterface.Text = "Motor Interface (v" + StartUpModule.strSPCVersion + " " + StartUpModule.strUSER_ID + ") Settings:"
                        End If
                    Else
                        gbxMotorInterface.Text = "Motor Interface (v" + StartUpModule.strSPCVersion + ") Settings:"
                    End If
                    ' iArrayNum becomes 3 for an MIAVOption device or firmware 3 and above
                    ' (excluding MDALV and versions below 2), and 0 otherwise. The drive settings
                    ' view passes it to Display_Drv_Settings; the PWM and options views set their
                    ' own values.
                    If StartUpModule.sVer >= 2 And StartUpModule.iMDType <> eMDTypes.MDALV Then
                        If StartUpModule.iMDType = eMDTypes.MIAVOption Or StartUpModule.sVer >= 3.0# Then
                            iArrayNum = 3   'Skip over EN_ACTIVE level from MN12,
                            If StartUpModule.sRev > 30.02 Then
                                gbxM_EN_ACTIVE.Visible = True
                            Else
                                gbxM_EN_ACTIVE.Visible = False
                            End If  'sRev > 30.02
                        Else
                            iArrayNum = 0
                        End If
                    Else
                        iArrayNum = 0
                    End If
                    ' Only MIAVOption and LIM devices are decoded past this point. Other device
                    ' types show no drive fault.
                    If StartUpModule.iMDType = eMDTypes.MIAVOption Or StartUpModule.iMDType = eMDTypes.LIM Then   'ACSM or MN12 device
                        ' The main motion view is available to LIM at any version and to
                        ' MIAVOption from version 3.
                        If mnuMain.Checked And (StartUpModule.iMDType = eMDTypes.LIM Or (StartUpModule.iMDType = eMDTypes.MIAVOption And StartUpModule.sVer >= 3)) Then
                            gbxMotorInterface.Visible = True
                            ' When bChangeValues is False, none of the main motion fields are
                            ' reloaded.
                            If bChangeValues Then
                                StartUpModule.iMRC = SPI_Input(7)
                                nudM_MRC.Value = StartUpModule.iMRC
                                StartUpModule.iMHC = SPI_Input(8)
                                nudM_MHC.Value = StartUpModule.iMHC
                                ' As in the speed layout, 0 stands for 256 microsteps.
                                StartUpModule.iMSEL = SPI_Input(9)
                                If StartUpModule.iMSEL = 0 Then StartUpModule.iMSEL = 256
                                cboM_MSEL.Text = StartUpModule.iMSEL.ToString
                                StartUpModule.iDIR = SPI_Input(10)
                                If StartUpModule.iDIR = 0 Then   'CW
                                    rbtnM_CW.Checked = True
                                Else    'CCW
                                    rbtnM_CCW.Checked = True
                                End If  'iDIR
                                ' The motion layout stores the delay high byte first, unlike the
                                ' version 3 speed layout. For example, bytes 11 = 1 and 12 = 244
                                ' give 500.
                                StartUpModule.lHCDT = SPI_Input(11) * 256 + SPI_Input(12)
                                nudM_HCDT.Value = StartUpModule.lHCDT

                                ' The clock type and filter bytes are used directly as combo
                                ' indexes. A byte past the last item raises an error that On Error
                                ' Resume Next passes over, leaving the previous selection.
                                StartUpModule.iCLKTYP = SPI_Input(13)
                                cboM_ClockType.SelectedIndex = StartUpModule.iCLKTYP

                                StartUpModule.iCLKIOF = SPI_Input(14)
                                cboM_ClockIOF.SelectedIndex = StartUpModule.iCLKIOF

                                ' As in the speed layout, a value of 128 or more hides the warning
                                ' controls, but it is still assigned.
                                StartUpModule.iWarnTemp = SPI_Input(15)
                                nudM_WTemp.Value = StartUpModule.iWarnTemp
                                If StartUpModule.iWarnTemp < 128 Then
                                    lblM_WT.Visible = True
                                    nudM_WTemp.Visible = True
                                    lblM_WT_Units.Visible = True
                                Else
                                    lblM_WT.Visible = False
                                    nudM_WTemp.Visible = False
                                    lblM_WT_Units.Visible = False
                                End If  'iWarnTemp < 128
                                ' The drive fault follows the enable byte, or the warning
                                ' temperature where there is none.
                                If StartUpModule.sRev > 30.02 Then
                                    ' Any non-zero enable byte selects the High radio.
                                    StartUpModule.iEnable = SPI_Input(16)
                                    iCtlHighStartPos = 17
                                    If StartUpModule.iEnable Then    'Enable is High
                                        rbtnM_EN_High.Checked = True
                                    Else
                                        rbtnM_EN_Low.Checked = True
                                    End If
                                Else
                                    iCtlHighStartPos = 16
                                End If      '(sRev > 30.02)
                            End If   '(bChangeValues)
                        Else
                            ' In the motor view, bFactory enables all six editable control bits.
                            ' bMForce on its own enables B7 and B5–B2 but keeps B1 off. With
                            ' neither flag, all six are disabled. B0 and B6 are not touched here.
                            If mnuMotor.Checked Then
                                gbxPWM_Interface.Visible = True
                                If StartUpModule.bMForce And Not StartUpModule.bFactory Then
                                    txtCTL_B7.Enabled = True    'Enable the 6 writable bits
                                    txtCTL_B5.Enabled = True
                                    txtCTL_B4.Enabled = True
                                    txtCTL_B3.Enabled = True
                                    txtCTL_B2.Enabled = True
                                    txtCTL_B1.Enabled = False   'Disabled until factory setting is turned on
                                Else
                                    If StartUpModule.bFactory Then
                                        txtCTL_B7.Enabled = True    'Enable the 7 writable bits
                                        txtCTL_B5.Enabled = True
                                        txtCTL_B4.Enabled = True
                                        txtCTL_B3.Enabled = True
                                        txtCTL_B2.Enabled = True
                                        txtCTL_B1.Enabled = True
                                    Else
                                        txtCTL_B7.Enabled = False   'Disable the 8 non-writable bits
                                        txtCTL_B5.Enabled = False
                                        txtCTL_B4.Enabled = False
                                        txtCTL_B3.Enabled = False
                                        txtCTL_B2.Enabled = False
                                        txtCTL_B1.Enabled = False
                                    End If  'Factory
                                End If  'use of forcing bMForce
                                ' The no-save box is shown and checked for LIM, and for MIAVOption
                                ' from version 3. Other devices hide and clear it.
                                If StartUpModule.iMDType = eMDTypes.LIM Or (StartUpModule.iMDType = eMDTypes.MIAVOption And StartUpModule.sVer >= 3) Then
                                    chkNoSave.Visible = True
                                    chkNoSave.Checked = True
                                Else
                                    chkNoSave.Visible = False
                                    chkNoSave.Checked = False
                                End If
                                StartUpModule.iPWMMSK = SPI_Input(4)
                                nudMSK_REV.Value = (StartUpModule.iPWMMSK And 240) / 16
                                nudMSK_FOR.Value = StartUpModule.iPWMMSK And 15
                                txtMSK.Text = Format(StartUpModule.iPWMMSK, "0")
                                StartUpModule.iPWMPER = SPI_Input(5)
                                nudPER.Value = StartUpModule.iPWMPER
                                StartUpModule.iPWMSFRQ = SPI_Input(6)
                                nudSFRQ_MAX.Value = (StartUpModule.iPWMSFRQ And 240) / 16
                                nudSFRQ_MIN.Value = StartUpModule.iPWMSFRQ And 15
                                txtSFRQ.Text = Format(StartUpModule.iPWMSFRQ, "0")
                                StartUpModule.iPWMCTL = SPI_Input(7)
                                txtCTL.Text = StartUpModule.iPWMCTL.ToString
                                ' Up to revision 30.02 the option bytes sit at 8–10 with the fault
                                ' at 11. Later revisions read options from 4–6 with the fault at
                                ' 7.
                                If (StartUpModule.sRev <= 30.02) Then
                                    iArrayNum = 8
                                    iCtlHighStartPos = 11
                                Else
                                    iArrayNum = 4
                                    iCtlHighStartPos = 7
                                End If  'sRev > 30.02
                                ' Options are shown as two-digit hex text. For example, 10 becomes
                                ' Hex "A", padded with StrDup(1, "0") to "0A". A value of 255
                                ' gives "FF" with no padding.
                                StartUpModule.iOptions(0) = SPI_Input(iArrayNum)
                                strValue = Hex(StartUpModule.iOptions(0))
                                strExtra = StrDup(2 - Len(strValue), "0")
                                nudOption_0.Text = (strExtra + strValue)
                                StartUpModule.iOptions(1) = SPI_Input(iArrayNum + 1)
                                strValue = Hex(StartUpModule.iOptions(1))
                                strExtra = StrDup(2 - Len(strValue), "0")
                                nudOption_1.Text = (strExtra + strValue)
                                StartUpModule.iOptions(2) = SPI_Input(iArrayNum + 2)
                                strValue = Hex(StartUpModule.iOptions(2))
                                strExtra = StrDup(2 - Len(strValue), "0")
                                nudOption_2.Text = (strExtra + strValue)
                                iEndPos = iArrayNum + 3
                            Else    'Motor has not been changed
                                ' The options view refreshes the PWM fields only up to revision
                                ' 30.02, and loads the options as numbers rather than as hex text.
                                If mnuOptions.Checked Then
                                    gbxOptions_Interface.Visible = True
                                    If StartUpModule.iMDType = eMDTypes.LIM Or (StartUpModule.iMDType = eMDTypes.MIAVOption And StartUpModule.sVer >= 3) Then
                                        chkNoSave.Visible = True
                                        chkNoSave.Checked = True
                                    Else
                                        chkNoSave.Visible = False
                                        chkNoSave.Checked = False
                                    End If
                                    ' The offsets follow the same revision split as the motor
                                    ' view: 8–10 with the fault at 11, or 4–6 with the fault at 7.
                                    If (StartUpModule.sRev <= 30.02) Then
                                        StartUpModule.iPWMMSK = SPI_Input(4)
                                        nudMSK_REV.Value = (StartUpModule.iPWMMSK And 240) / 16
                                        nudMSK_FOR.Value = StartUpModule.iPWMMSK And 15
                                        txtMSK.Text = Format(StartUpModule.iPWMMSK, "0")
                                        StartUpModule.iPWMPER = SPI_Input(5)
                                        nudPER.Value = StartUpModule.iPWMPER
                                        StartUpModule.iPWMSFRQ = SPI_Input(6)
                                        nudSFRQ_MAX.Value = (StartUpModule.iPWMSFRQ And 240) / 16
                                        nudSFRQ_MIN.Value = StartUpModule.iPWMSFRQ And 15
                                        txtSFRQ.Text = Format(StartUpModule.iPWMSFRQ, "0")
                                        StartUpModule.iPWMCTL = SPI_Input(7)
                                        txtCTL.Text = StartUpModule.iPWMCTL.ToString
                                        iArrayNum = 8
                                        iCtlHighStartPos = 11
                                    Else
                                        iArrayNum = 4
                                        iCtlHighStartPos = 7
                                    End If  'sRev <=30.02
                                    StartUpModule.iOptions(0) = SPI_Input(iArrayNum)
                                    nudOption_0.Value = StartUpModule.iOptions(0)
                                    StartUpModule.iOptions(1) = SPI_Input(iArrayNum + 1)
                                    nudOption_1.Value = StartUpModule.iOptions(1)
                                    StartUpModule.iOptions(2) = SPI_Input(iArrayNum + 2)
                                    nudOption_2.Value = StartUpModule.iOptions(2)
                                Else    'mnuOptions.Checked
                                    ' Part and serial numbers are shown for LIM, and for
                                    ' MIAVOption from version 3. Fields can be edited only when
                                    ' bShow_PNSN is set.
                                    If mnuPN_SN.Checked And (StartUpModule.iMDType = eMDTypes.LIM Or (StartUpModule.iMDType = eMDTypes.MIAVOption And StartUpModule.sVer >= 3)) Then
                                        gbxPN_SN_Interface.Visible = True
                                        If StartUpModule.bShow_PNSN Then
                                            txtPartNumber.ReadOnly = False
                                            txtSerialNumber.ReadOnly = False
                                        Else
                                            txtPartNumber.ReadOnly = True
                                            txtSerialNumber.ReadOnly = True
                                        End If  'bShow_PNSN 
                                        If bChangeValues Then
                                            strValue = ""
                                            ' The same version and revision test used for the
                                            ' titles decides whether the text starts at byte 7 or
                                            ' at byte 4.
                                            If (StartUpModule.sVer > 9 And StartUpModule.sRev >= 90.06) Or (StartUpModule.sVer < 9 And StartUpModule.sRev >= 30.02) Then
                                                iCtlLowStartPos = 7     'Position where Part Number starts
                                            Else
                                                iCtlLowStartPos = 4     'Position where Part Number starts
                                            End If
                                            ' The loop reads 31 bytes, from the start to start +
                                            ' 30, and skips bytes equal to 255. With a start of 7
                                            ' that is bytes 7–37.
                                            For iIndx = iCtlLowStartPos To iCtlLowStartPos + 30   '32 Char Part Number
                                                If SPI_Input(iIndx) <> 255 Then
                                                    strValue = strValue & Chr(SPI_Input(iIndx))
                                                End If    '(SPI_Input...
                                            Next
                                            StartUpModule.strPartNumber = strValue
                                            txtPartNumber.Text = strValue
                                            strValue = ""
                                            ' The serial number starts 32 bytes after the part
                                            ' number and covers 15 bytes. With a start of 7 that
                                            ' is bytes 39–53.
                                            For iIndx = iCtlLowStartPos + 32 To iCtlLowStartPos + 32 + 14       '16 Char Serial Number
                                                If SPI_Input(iIndx) <> 255 Then
                                                    strValue = strValue & Chr(SPI_Input(iIndx))
                                                End If    '(SPI_Input...
                                            Next
                                            StartUpModule.strSerialNumber = strValue
                                            txtSerialNumber.Text = strValue
                                        End If  'bChangeValues
                                        ' The fault byte sits 48 bytes past the part number start:
                                        ' 55 for the newer layout and 52 for the older one. It is
                                        ' set even when bChangeValues is False.
                                        If (StartUpModule.sVer > 9 And StartUpModule.sRev >= 90.06) Or (StartUpModule.sVer < 9 And StartUpModule.sRev >= 30.02) Then
                                            iCtlHighStartPos = 7 + 48
                                        Else
                                            iCtlHighStartPos = 4 + 48
                                        End If  'Version and Revision for PN and SN location start
                                    Else    'mnuPN_SN.
                                        ' The defaults view shows the user ID box, filled only
                                        ' when bChangeValues is set. The fault byte is at 15 from
                                        ' version 2 on, and at 0 below that.
                                        If StartUpModule.bShow_DEFAULTs Then
                                            gbxMotorInterface.Text = "Default (v" + StartUpModule.strSPCVersion + " " + StartUpModule.strUSER_ID + ") Settings:"
                                            lblUserID.Visible = True
                                            mskUserID.Visible = True
                                            If bChangeValues Then
                                                mskUserID.Text = StartUpModule.strUSER_ID
                                            End If
                                            ' Below version 2 the fault index is 0.
                                            If (StartUpModule.sVer < 2) Then
                                                iCtlHighStartPos = 0
                                            Else
                                                iCtlHighStartPos = 15
                                            End If  'sVer >= 2
                                        Else    'Factory Settings are not allowed to be display
                                            ' Display_Drv_Settings receives the iArrayNum chosen
                                            ' above (3 or 0) together with bChangeValues. Only the
                                            ' fault byte position is worked out here.
                                            gbxMotorInterface.Visible = True
                                            Display_Drv_Settings(iArrayNum, bChangeValues)

                                            ' For MIAVOption: below version 2 the fault index is
                                            ' 0; version 2 uses 15; version 3 uses 17 when sRev is
                                            ' from 30.02 up to 90 or above 90.02, and 16
                                            ' otherwise. For example, sRev 90.02 gives 16 and
                                            ' 90.06 gives 17.
                                            If StartUpModule.iMDType = eMDTypes.MIAVOption Then           'ACSM
                                                If StartUpModule.sVer < 2.0# Then
                                                    iCtlHighStartPos = 0
                                                Else
                                                    If StartUpModule.sVer >= 3 Then         'Version 3
                                                        If (StartUpModule.sRev >= 30.02 And StartUpModule.sRev < 90) Or (StartUpModule.sRev > 90.02) Then
                                                            iCtlHighStartPos = 17
                                                        Else
                                                            iCtlHighStartPos = 16
                                                        End If
                                                    Else    'Version 2        
                                                        iCtlHighStartPos = 15
                                                    End If  'sRev
                                                End If  'sVer
                                            Else    'Must be a Mn12 controller
                                                ' For other devices, bShow_PWMs chooses between two
                                                ' layouts. With PWM values the fault index is 0
                                                ' below version 3 and 8 from version 3. Without them
                                                ' it is 11 and 16.
                                                If StartUpModule.bShow_PWMs Then
                                                    If StartUpModule.sVer < 3 Then
                                                        iCtlHighStartPos = 0
                                                    Else
                                                        iCtlHighStartPos = 8   'Version 3 and above
                                                    End If  'Version 2
                                                Else    'No PWM Values
                                                    If StartUpModule.sVer < 3 Then
                                                        iCtlHighStartPos = 11
                                                    Else
                                                        iCtlHighStartPos = 16  'Version 3 and above
                                                    End If  'sVer  '
                                                End If  'bShowPWM's
                                            End If    'Device Type
                                        End If    'Factory Settings Display
                                    End If    'mnuPN_SN.Checked
                                End If    'mnuOptions.Checked
                            End If    'mnuMotor.Checked
                        End If    'mnuMain.Checked
                        ' Which byte holds the drive fault depends on the branch above:
                        ' iCtlHighStartPos was set there for the main, PWM, options, part/serial
                        ' number, defaults or drive settings view.
                        StartUpModule.iDrvFault = SPI_Input(iCtlHighStartPos)
                        ' The byte at the index set by whichever motion view ran is passed on as
                        ' the drive fault, and the fault list is then shown.
                        StartUpModule.ShowFault(StartUpModule.iDrvFault)
                        cboFault.Visible = True
                    End If    'Mn12 device
            End Select  'Chr(SPI_Input(1))
        ElseIf StartUpModule.iFault = NOT_PROGRAMMED Then   'Upgrade request
            ' The upgrade menu handler is run directly, with vbNullString as the sender and an
            ' empty EventArgs.
            mnuUpgrade_Click(vbNullString, New System.EventArgs())
        ElseIf StartUpModule.iFault = 6 Then    'Device did not respond correctly
            'Force default drive type settings
            StartUpModule.iMDrive_Type = 0
            mnuComm_Click(vbNullString, New System.EventArgs())
        Else
            'do nothing
        End If
        ' Cleared on every path, including failed reads and unrecognised mode characters.
        StartUpModule.bProcessing = False
        ' For command 0 a second iGetSettings call reads the disabled status. Its result goes into
        ' the ByVal copy of iSPI_Cmd, so the caller's value does not change.
        If iSPI_Cmd = 0 Then
            'Added 4/20/2018
            'SPI Device Disable action times out 
            iSPI_Cmd = iGetSettings(1, 0)  'Get Disabled status to clear
        End If

    End Sub   'Display_Device

#End Region

End Class   'Class frmSPI_Interface
