' Event handlers on the SPI interface form cover five jobs: rebuilding a frequency value from two
' nibble spinners, switching value units between counts and the active input range, limiting edits
' of the part and serial number boxes, reacting to analog range choices, and restoring default or
' factory settings. The bProcessing flag is shared state that stops handlers from acting while
' controls are being set in code. The iUnits table holds one unit per input mode (row) and per
' value (column: full scale, center, deadband); the label and range handlers read it and pass it
' to bConvert_Units. Set_Defaults and the Factory button both check radio buttons, which raises
' the range handlers below, so loading defaults also converts units and flags changes through
' Set_Changed.
Imports System.IO

Partial Public Class frmSPI_Interface
    Inherits System.Windows.Forms.Form

#Region "1. Variables"

    'Global Status

#End Region

    ''' <summary>
    ''' Runs for either spinner and returns at once while another handler holds bProcessing, so
    ''' writing txtSFRQ here cannot start a chain of value-changed events.
    ''' </summary>
    Private Sub nudSFRQ_MAX_MIN_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudSFRQ_MIN.ValueChanged, nudSFRQ_MAX.ValueChanged
        If bProcessing = True Then Exit Sub
        bProcessing = True
        Dim iFS As Integer
        ' MAX is the high nibble and MIN the low one; MAX = 10 and MIN = 10 give 10 * 16 + 10 =
        ' 170, the same text that Set_Defaults writes to txtSFRQ.
        iFS = nudSFRQ_MAX.Value * 16 + nudSFRQ_MIN.Value
        txtSFRQ.Text = iFS.ToString
        bProcessing = False
    End Sub

    ''' <summary>
    ''' Clicking a unit label switches that one value between COUNTS and the unit that matches the
    ''' selected input range. It gets the value's current unit from iUnits for the active mode and
    ''' passes the conversion on to bConvert_Units; the result it returns is not used here.
    ''' </summary>
    Private Sub lblFS_C_DB_Units_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDB_Units.Click, lblC_Units.Click, lblFS_Units.Click
        'All units have to changed, current + all the other modes
        'if current mode is A1 then check all modes
        Dim i As Integer, iUnit_IDX As Integer, iUnitChg_IDX, iMode As Integer
        Dim iFROM As Integer, iTO As Integer
        ' The label name picks the iUnits column: 0 full scale, 1 center, 2 deadband.
        Select Case sender.name
            Case "lblFS_Units"
                iUnit_IDX = 0
            Case "lblC_Units"
                iUnit_IDX = 1
            Case "lblDB_Units"
                iUnit_IDX = 2
        End Select
        iUnitChg_IDX = iUnit_IDX
        ' With analog input, the loop finds the position i (0 to 3) of the checked range button on
        ' the active channel and sets iMode to 0 for A1 or 1 for A2. If no range button is
        ' checked, the loop ends with i = 4 and iMode stays 0, so the PWM_PERCENT case below is
        ' chosen.
        If rbtnA1_A2.Checked = True Then
            i = 0
            Do Until i > 3
                If rbtnA1.Checked = True Then
                    Select Case i
                        Case 0
                            If rbtnA1_0_5.Checked = True Then iMode = 0 : Exit Do
                        Case 1
                            If rbtnA1_0_10.Checked = True Then iMode = 0 : Exit Do
                        Case 2
                            If rbtnA1_4_20.Checked = True Then iMode = 0 : Exit Do
                        Case 3
                            If rbtnA1_0_20.Checked = True Then iMode = 0 : Exit Do
                    End Select
                Else
                    Select Case i
                        Case 0
                            If rbtnA2_0_5.Checked = True Then iMode = 1 : Exit Do
                        Case 1
                            If rbtnA2_0_10.Checked = True Then iMode = 1 : Exit Do
                        Case 2
                            If rbtnA2_4_20.Checked = True Then iMode = 1 : Exit Do
                        Case 3
                            If rbtnA2_0_20.Checked = True Then iMode = 1 : Exit Do
                    End Select
                End If
                i += 1
            Loop
        Else
            ' PWM input uses row 2 of iUnits, and i = 4 makes the next step pick PWM_PERCENT.
            iMode = 2
            i = 4
        End If

        If iUnit_IDX >= 3 Then iUnitChg_IDX = iUnit_IDX - 3

        iFROM = iUnits(iMode, iUnitChg_IDX)

        ' This is a toggle: a value in COUNTS moves to the range unit, and any other unit goes
        ' back to COUNTS. Example: A2 selected with 4-20 mA checked gives iMode = 1 and i = 2, so
        ' a counts value becomes MA_4_20.
        If iFROM = COUNTS Then
            Select Case i 'A1/A2 uses ranges that start at 0 to 5
                Case 0 : iTO = V_0_5
                Case 1 : iTO = V_0_10
                Case 2 : iTO = MA_4_20
                Case 3 : iTO = MA_0_20
                Case 4 : iTO = PWM_PERCENT
            End Select
        Else
            iTO = COUNTS
        End If
        bConvert_Units(iUnitChg_IDX, iUnits(iMode, iUnitChg_IDX), iTO)
    End Sub

    ''' <summary>
    ''' Unless bShow_PNSN is set, each typed key beeps and is marked handled, so the character never
    ''' reaches the box; the clipboard menu items below do not check this flag.
    ''' </summary>
    Private Sub txtPartNumber_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPartNumber.KeyPress
        If bShow_PNSN = False Then
            Beep()
            e.Handled = True
        End If
    End Sub

    Private Sub txtSerialNumber_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSerialNumber.KeyPress
        If bShow_PNSN = False Then
            Beep()
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The target is whichever number box has focus. If neither has focus, TB remains a new TextBox
    ''' with no selection, and nothing is copied. The selection is cleared after the copy.
    ''' </summary>
    Private Sub tsmCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmCopy.Click
        Dim TB As New TextBox
        If txtPartNumber.Focused = True Then
            TB = txtPartNumber
        ElseIf txtSerialNumber.Focused = True Then
            TB = txtSerialNumber
        End If

        If TB.SelectionLength > 0 Then
            Clipboard.Clear()
            Clipboard.SetText(TB.SelectedText, TextDataFormat.Text)
            TB.SelectionLength = 0
        End If

    End Sub

    ''' <summary>
    ''' Works like copy, then replaces the selected text with an empty string to remove it.
    ''' </summary>
    Private Sub tsmCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmCut.Click
        Dim TB As New TextBox
        If txtPartNumber.Focused = True Then
            TB = txtPartNumber
        ElseIf txtSerialNumber.Focused = True Then
            TB = txtSerialNumber
        End If

        If TB.SelectionLength > 0 Then
            Clipboard.Clear()
            Clipboard.SetText(TB.SelectedText, TextDataFormat.Text)
            TB.SelectedText = ""
        End If
    End Sub

    ''' <summary>
    ''' Removes the selection without touching the clipboard.
    ''' </summary>
    Private Sub tsmDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmDelete.Click
        Dim TB As New TextBox
        If txtPartNumber.Focused = True Then
            TB = txtPartNumber
        ElseIf txtSerialNumber.Focused = True Then
            TB = txtSerialNumber
        End If

        If TB.SelectionLength > 0 Then
            TB.SelectedText = ""
        End If

    End Sub

    ''' <summary>
    ''' Pasted text replaces the current selection, or goes in at the caret when nothing is
    ''' selected. Paste has no selection check, so with neither box focused the text goes into the
    ''' unattached TextBox.
    ''' </summary>
    Private Sub tsmPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmPaste.Click
        Dim TB As New TextBox
        If txtPartNumber.Focused = True Then
            TB = txtPartNumber
        ElseIf txtSerialNumber.Focused = True Then
            TB = txtSerialNumber
        End If

        If Clipboard.ContainsText(TextDataFormat.Text) = True Then TB.SelectedText = Clipboard.GetText(TextDataFormat.Text)
    End Sub

    ''' <summary>
    ''' Selects from position 0 through TextLength, which covers the whole text of the focused box.
    ''' </summary>
    Private Sub tsmSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmSelectAll.Click
        Dim TB As New TextBox
        If txtPartNumber.Focused = True Then
            TB = txtPartNumber
        ElseIf txtSerialNumber.Focused = True Then
            TB = txtSerialNumber
        End If

        TB.SelectionStart = 0
        TB.SelectionLength = TB.TextLength
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for both the button losing its check and the one gaining it, so only
    ''' the newly checked button acts, and only while bProcessing is clear. A1_Index runs from 1 to
    ''' 4 in button order.
    ''' </summary>
    Private Sub rbtnA1_0_5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnA1_0_20.CheckedChanged, rbtnA1_4_20.CheckedChanged, rbtnA1_0_10.CheckedChanged, rbtnA1_0_5.CheckedChanged
        Dim bFlag As Boolean, iTemp As Integer
        Dim i As Integer
        If sender.checked = True And bProcessing = False Then
            Select Case sender.name
                Case "rbtnA1_0_5"
                    A1_Index = 1
                Case "rbtnA1_0_10"
                    A1_Index = 2
                Case "rbtnA1_4_20"
                    A1_Index = 3
                Case "rbtnA1_0_20"
                    A1_Index = 4
            End Select

            'Make sure the new Units selected are not too large.  If so, set unit to a lower value
            For i = 0 To 2
                ' A unit of 0 or 1 is kept as it is; a larger unit is replaced by 2 ^ A1_Index.
                ' Example: choosing 4-20 sets A1_Index = 3, so a unit of 16 becomes 8 before row 0
                ' is converted.
                iTemp = iUnits(0, i)
                If iUnits(0, i) > 1 Then iTemp = Math.Pow(2, A1_Index)
                bFlag = bConvert_Units(i, iUnits(0, i), iTemp)
                ' Each value has its own change bit, 2 ^ (8 + i) = 256, 512 or 1024, set from
                ' bConvert_Units' result. Flag 4096 is then always set after the loop.
                Set_Changed(Math.Pow(2, 8 + i), bFlag)
            Next

            Set_Changed(4096, True)
        End If

    End Sub

    ''' <summary>
    ''' Same as the A1 handler, but it stores A2_Index and converts row 1 of iUnits.
    ''' </summary>
    Private Sub rbtnA2_0_5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnA2_0_20.CheckedChanged, rbtnA2_4_20.CheckedChanged, rbtnA2_0_10.CheckedChanged, rbtnA2_0_5.CheckedChanged
        Dim bFlag As Boolean, iTemp As Integer
        Dim i As Integer
        If sender.checked = True And bProcessing = False Then
            Select Case sender.name
                Case "rbtnA2_0_5"
                    A2_Index = 1
                Case "rbtnA2_0_10"
                    A2_Index = 2
                Case "rbtnA2_4_20"
                    A2_Index = 3
                Case "rbtnA2_0_20"
                    A2_Index = 4
            End Select

            'Make sure the new Units selected are not too large.  If so, set unit to a lower value
            For i = 0 To 2
                iTemp = iUnits(1, i)
                If iUnits(1, i) > 1 Then iTemp = Math.Pow(2, A2_Index)
                bFlag = bConvert_Units(i, iUnits(1, i), iTemp)
                Set_Changed(Math.Pow(2, 8 + i), bFlag)
            Next

            Set_Changed(4096, True)
        End If

    End Sub

    ''' <summary>
    ''' When bNew is True, the stored fields for the page checked in the menu get their defaults
    ''' first. After that, the page's controls are always loaded with default values. Only the SPEED
    ''' and MDRIVE drive types are handled; for any other type nothing changes.
    ''' </summary>
    Private Sub Set_Defaults(ByVal bNew As Boolean, Optional ByVal strFile As String = "")
        If iMDrive_Type = SPEED Then
            If bNew = True Then
                If mnuMain.Checked = True Then
                    iRange = 3
                    ' Firmware below 3.0 uses the smaller acceleration and velocity values and
                    ' sets no separate deceleration; 3.0 and later sets lACCL and lDECL to the
                    ' same value.
                    If sVer < 3.0 Then
                        lACCL = 2000
                        lVM = 20000
                        lVI = 400
                    Else
                        lACCL = 1000000
                        lDECL = 1000000
                        lVM = 25000
                        lVI = 1000
                    End If
                    iMRC = 25
                    iMHC = 5
                    lFullScale(0) = 1023
                    lCenter(0) = 0
                    iDB(0) = 1
                    lFullScale(0) = 1023
                    lFS(0) = 1023
                    lCenter(0) = 0
                    lCtr(0) = 0
                    iDB(0) = 1
                    lDBd(0) = 1
                    lAverage(0) = 1
                    lAVG(0) = 1
                    lFullScale(1) = 1023
                    lFS(1) = 1023
                    lCenter(1) = 0
                    lCtr(1) = 0
                    iDB(1) = 1
                    lDBd(1) = 1
                    lAverage(1) = 1
                    lAVG(1) = 1
                    lFullScale(2) = 1023
                    lFS(2) = 1023
                    lCenter(2) = 0
                    lCtr(2) = 0
                    iDB(2) = 1
                    lDBd(2) = 1
                    lAverage(2) = 1
                    lAVG(2) = 1
                    iHLF_FUL = -1
                    iDCLT = 0
                    iMSEL = 256
                    lMSDT = 0
                    iINP_Mode = 0
                    lHCDT = 500

                    iOut_CLKTYP = 0
                    iStepW = 10
                    sRatio = 1
                    iWarnTemp = 80
                    iInvDir = 0
                    iInvStp = 0
                    iDebounce = 0
                    strUSER_ID = "VELLENO"
                ElseIf mnuMotor.Checked = True Then
                    ' These hex values match the decimal strings the motor-page controls receive
                    ' below: &H66 = 102, &HAA = 170, &H2E = 46.
                    iPWMMSK = &H66
                    iPWMPER = 90
                    iPWMSFRQ = &HAA
                    iPWMCTL = &H2E
                ElseIf mnuPN_SN.Checked = True Then
                    strPartNumber = ""
                    strSerialNumber = ""
                ElseIf mnuOptions.Checked = True Then
                    ' The option controls take hexadecimal text, so &H46 and &HFF are shown as
                    ' "46" and "FF".
                    iOptions(0) = &H46
                    iOptions(1) = &HFF
                    iOptions(2) = &HFF
                End If
            End If
            ' Runs for every SPEED default, whichever page is checked, before any control is
            ' loaded.
            Reset_Units()
            mskUserID.Text = "VELLENO"
            If mnuMain.Checked = True Then
                If sVer >= 3.0 Then
                    txtA.Text = 1000000
                    txtD.Text = 1000000
                    txtVM.Text = 25000
                    txtVI.Text = 1000
                Else
                    ' Only firmware below 3.0 sets the deceleration, half-step and range controls.
                    txtA.Text = 2000
                    rbtnDecel.Checked = True
                    rbtnHalfStp.Checked = True
                    txtVM.Text = 20000
                    txtVI.Text = 400
                    nudRange.Value = 3
                End If
                nudS_MRC.Value = 25
                nudS_MHC.Value = 5
                lFullScale(0) = 1023
                lFullScale(1) = 1023
                lFullScale(2) = 1023
                lFS(0) = 1023
                lFS(1) = 1023
                lFS(2) = 1023
                nudFS.Value = 1023
                lCenter(0) = 0
                lCenter(1) = 0
                lCenter(2) = 0
                lCtr(0) = 0
                lCtr(1) = 0
                lCtr(2) = 0
                nudC.Value = 0
                iDB(0) = 1
                iDB(1) = 1
                iDB(2) = 1
                lDBd(0) = 1
                lDBd(1) = 1
                lDBd(2) = 1
                nudDB.Value = 1
                lAverage(0) = 1
                lAverage(1) = 1
                lAverage(2) = 1
                lAVG(0) = 1
                lAVG(1) = 1
                lAVG(2) = 1
                nudInpFilter.Value = 1
                cboS_MSEL.Text = "256"
                ' Checking a range button can raise its CheckedChanged handler, which converts
                ' units and sets change flags unless bProcessing is set. The second set of checks
                ' below does nothing more if those buttons are already checked, because the event
                ' is raised only when the state changes.
                rbtnA1_A2.Checked = True
                rbtnA1_0_5.Checked = True
                rbtnS_CW.Checked = True
                nudS_HCDT.Value = 500
                nudS_MSDT.Value = 0
                rbtnA1_A2.Checked = True
                rbtnA1_0_5.Checked = True
                rbtnA2_0_5.Checked = True
                rbtnS_CW.Checked = True
                cboS_OC_TYP.SelectedIndex = 0
                nudS_OC_StepW.Value = 10
                chkInvDir.Checked = False
                chkInvStep.Checked = False
                nudSwDebounce.Value = 0
                nudS_WTemp.Value = 80
            ElseIf mnuMotor.Checked = True Then
                txtMSK.Text = "102"
                nudPER.Value = 90
                txtSFRQ.Text = "170"
                txtCTL.Text = "46"
            ElseIf mnuPN_SN.Checked = True Then
                txtPartNumber.Text = strPartNumber
                txtSerialNumber.Text = strSerialNumber
            ElseIf mnuOptions.Checked = True Then
                nudOption_0.Text = "46"
                nudOption_1.Text = "FF"
                nudOption_2.Text = "FF"
            End If

        ElseIf iMDrive_Type = MDRIVE Then
            If bNew = True Then
                If mnuMain.Checked = True Then
                    iMRC = 25
                    iMHC = 5
                    iMSEL = 256
                    iHalfFull = 0
                    lHCDT = 500
                    iDIR = 1
                    iCLKTYP = 0
                    iCLKIOF = 2
                    iWarnTemp = 80
                    iEnable = 1
                ElseIf mnuMotor.Checked = True Then
                    If iMDType = eMDTypes.MIAVOption Then
                        iPWMMSK = &H66
                        iPWMPER = 90
                        iPWMSFRQ = &HAA
                        ' &H22 = 34 and, in the other case, &HAA = 170, &HA = 10, &H20 = 32; these
                        ' are the decimal strings written to the controls below.
                        iPWMCTL = &H22
                    Else
                        iPWMMSK = &HAA
                        iPWMPER = 95
                        iPWMSFRQ = &HA
                        iPWMCTL = &H20
                    End If
                ElseIf mnuPN_SN.Checked = True Then
                    strPartNumber = ""
                    strSerialNumber = ""
                ElseIf mnuOptions.Checked = True Then
                    iOptions(0) = &H46
                    iOptions(1) = &HFF
                    iOptions(2) = &HFF
                End If
                mskUserID.Text = "VELLENO"
            End If
            If mnuMain.Checked = True Then
                nudM_MRC.Value = 25
                nudM_MHC.Value = 5
                cboM_MSEL.Text = "256"
                rbtnM_CW.Checked = True
                nudM_HCDT.Value = 500
                cboM_ClockType.SelectedIndex = 0
                cboM_ClockIOF.SelectedIndex = 2
                ' iWarnTemp returns to 80 only when iDflt_WarnTemp is &HFF, but the control always
                ' shows 80.
                If iDflt_WarnTemp = &HFF Then iWarnTemp = 80
                nudM_WTemp.Value = 80
                rbtnM_EN_High.Checked = True
            ElseIf mnuMotor.Checked = True Then
                If iMDType = eMDTypes.MIAVOption Then
                    txtMSK.Text = "102"
                    nudPER.Value = 90
                    txtSFRQ.Text = "170"
                    txtCTL.Text = "34"
                Else
                    txtMSK.Text = "170"
                    nudPER.Value = 95
                    txtSFRQ.Text = "10"
                    txtCTL.Text = "32"
                End If
            ElseIf mnuPN_SN.Checked = True Then
                txtPartNumber.Text = strPartNumber
                txtSerialNumber.Text = strSerialNumber
            ElseIf mnuOptions.Checked = True Then
                nudOption_0.Text = "46"
                nudOption_1.Text = "FF"
                nudOption_2.Text = "FF"
            End If
            mskUserID.Text = "VELLENO"
        End If

    End Sub


    ''' <summary>
    ''' The same button is Exit or Abort, depending on its text. Exit disposes the form. Abort stops
    ''' both timers and raises the completion flags. DoEvents then lets queued messages run, so code
    ''' that is polling these flags can see them.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Select Case btnExit.Text
            Case "Exit"
                Me.Dispose()
            Case "Abort"
                Timer2.Stop()
                Timer1.Stop()
                bDone = True
                bAbort = True
                ' Timer1 no longer ticks, so a Delay_MSec waiting on it is ended here.
                bDelayDone = True
                Application.DoEvents()
        End Select
    End Sub

    ''' <summary>
    ''' ulFault is cleared, and the button acts only when its text is "Factory". If the drive type's
    ''' setup file (factory.mot or factory.osc) is in the start directory, its values are loaded. If
    ''' the file is missing, Set_Defaults(False) resets only the controls of the checked page and
    ''' leaves the stored fields as they are.
    ''' </summary>
    Private Sub btnFactory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFactory.Click
        ulFault = 0

        If iMDrive_Type = MDRIVE And btnFactory.Text = "Factory" Then
            strFAC_SetupFile = strStart_Dir & "\factory.mot"
            If File.Exists(strFAC_SetupFile) = True Then
                iniFactory.FAC_GetSetupInfo()
            Else
                Set_Defaults(False)
            End If
        ElseIf iMDrive_Type = SPEED And btnFactory.Text = "Factory" Then
            strFAC_SetupFile = strStart_Dir & "\factory.osc"
            If File.Exists(strFAC_SetupFile) = True Then
                iniFactory.FAC_GetSetupInfo()
                ' The iINP_Mode bits are read as follows: bit 0 selects PWM; for A1, bit 2 selects
                ' current, with bit 3 choosing 4-20 over 0-20, and otherwise bit 1 chooses 0-10
                ' over 0-5. Example: &H0C sets bits 2 and 3, which checks A1 4-20 with analog
                ' input.
                If (iINP_Mode And &H1) <> 0 Then
                    iADC_Src = ADC_SRC_PWM
                    rbtnPWM.Checked = True
                Else
                    rbtnA1_A2.Checked = True
                End If
                If (iINP_Mode And &H4) <> 0 Then
                    If (iINP_Mode And &H8) <> 0 Then
                        rbtnA1_4_20.Checked = True
                    Else
                        rbtnA1_0_20.Checked = True
                    End If
                Else
                    If (iINP_Mode And &H2) <> 0 Then
                        rbtnA1_0_10.Checked = True
                    Else
                        rbtnA1_0_5.Checked = True
                    End If
                End If

                ' A2 uses the same layout in bits 5, 7 and 4, and bit 6 selects CCW. Each button
                ' checked here can raise the range handlers above.
                If (iINP_Mode And &H20) <> 0 Then
                    If (iINP_Mode And &H80) <> 0 Then
                        rbtnA2_4_20.Checked = True
                    Else
                        rbtnA2_0_20.Checked = True
                    End If
                Else
                    If (iINP_Mode And &H10) <> 0 Then
                        rbtnA2_0_10.Checked = True
                    Else
                        rbtnA2_0_5.Checked = True
                    End If
                End If

                If (iINP_Mode And &H40) <> 0 Then
                    rbtnS_CCW.Checked = True
                Else
                    rbtnS_CW.Checked = True
                End If

                ' The low nibble of iOut_CLKTYP is the output clock type index, bit 7 inverts
                ' direction, and bit 6 inverts step. Example: &HC1 gives index 1 with both
                ' inversions on.
                cboS_OC_TYP.SelectedIndex = (iOut_CLKTYP And &HF)
                If (iOut_CLKTYP And &H80) Then
                    iInvDir = 1
                Else
                    iInvDir = 0
                End If
                ' The Integer 1 or 0 becomes True or False when assigned to Checked.
                chkInvDir.Checked = iInvDir

                If (iOut_CLKTYP And &H40) Then iInvStp = 1 Else iInvStp = 0
                chkInvStep.Checked = iInvStp
            Else
                Set_Defaults(False)
            End If
        End If
    End Sub
End Class
