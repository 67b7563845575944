' Keeps two bit masks, ulChanged and ulFault, with one bit per setting, so that the form shows
' which edits differ from the stored fields and which entries failed. Set_Changed is called with a
' single-bit selector and a success flag. On success it compares the control with its stored
' field, paints it blue when they differ or black when they match, sets or clears the matching
' ulChanged bit and clears the ulFault bit. On failure it paints the control red and sets the
' ulFault bit. There are two bit layouts, one when iMDrive_Type equals SPEED and one otherwise, so
' a selector names a different setting in each; while a configuration is loaded every call ends by
' passing ulChanged to Set_SET_Button.
Partial Public Class frmSPI_Interface
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ulVar should hold a single bit, because Select Case matches it by equality and a value with
    ''' several bits set matches no success case, except the value 7, which has its own case. bOK
    ''' picks the path: compare and recolor, or paint red and record a fault.
    ''' </summary>
    Private Sub Set_Changed(ByVal ulVar As UInt64, ByVal bOK As Boolean)
        ' iRet is reused as scratch: in the analog cases it is a source index of 0, 1 or 2, and in
        ' case &H1000 it is an assembled mode value.
        Dim iRet As Integer
        ' Holds the stored per-source value that the analog cases compare against the computed
        ' control value.
        Dim lValue As Int64

        ' Every per-setting update and the Set_SET_Button call sit inside this test.
        If bLoaded Then                             'skip if configuration not loaded and displayed
            ' The SPEED layout uses 64-bit UL masks with bits up to &H1000000000, and the other
            ' layout stays in the low 20 bits. Selectors don't carry over between them: &H1 is
            ' txtA here but nudM_MRC below, and mskUserID is &H80000 here but &H20000 below.
            If iMDrive_Type = SPEED Then
                ' A zero selector skips both paths but still reaches Set_SET_Button at the end.
                If ulVar <> 0 Then                  'command has been changed
                    ' Each success case recomputes its bit from scratch by comparing the control
                    ' with the stored field. If an edit is reverted to the stored value, the bit
                    ' is cleared again instead of staying set.
                    If bOK Then
                        Select Case ulVar
                            Case &H1UL
                                ' Val reads the leading number of the text, so this is a numeric
                                ' comparison. For example, text "1200" against lACCL = 1000 paints
                                ' blue and sets bit 0, and text "1000" paints black and clears it.
                                If Val(txtA.Text) <> lACCL Then '5A VI Acceleration Rate
                                    txtA.ForeColor = Color.Blue
                                    ' The bit stays set until a later call with the same selector
                                    ' finds the two values equal again.
                                    ulChanged = ulChanged Or &H1UL
                                Else : txtA.ForeColor = Color.Black
                                    ' The mask is the complement of this case's bit, so the And
                                    ' clears only that bit and leaves every other pending change
                                    ' intact.
                                    ulChanged = ulChanged And &HFFFFFFFFFFFFFFFEUL
                                End If
                                ' The fault bit is cleared on every successful entry, so a control
                                ' painted red earlier returns to blue or black once a good value
                                ' arrives.
                                ulFault = ulFault And &HFFFFFFFFFFFFFFFEUL
                            Case &H2UL
                                If Val(txtD.Text) <> lDECL Then '5B VI Deceleration Rate
                                    txtD.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H2UL
                                Else : txtD.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFFFFFFFFFFDUL
                                End If
                                ulFault = ulFault And &HFFFFFFFFFFFFFFFDUL
                            Case &H8UL
                                If Val(txtVM.Text) <> lVM Then '5D VI Velocity for Move
                                    txtVM.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H8UL
                                Else : txtVM.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFFFFFFFFFF7UL
                                End If
                                ulFault = ulFault And &HFFFFFFFFFFFFFFF7UL
                            Case &H4UL
                                If Val(txtVI.Text) <> lVI Then '5E VI Velocity for Initialization
                                    txtVI.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H4UL
                                Else : txtVI.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFFFFFFFFFFBUL
                                End If
                                ulFault = ulFault And &HFFFFFFFFFFFFFFFBUL
                            Case &H10UL
                                ' NumericUpDown.Value is a Decimal and is compared numerically
                                ' with the stored integer field.
                                If nudS_MRC.Value <> iMRC Then '63 SPI Motor Run Current
                                    nudS_MRC.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H10UL
                                Else : nudS_MRC.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFFFFFFFFFEFUL
                                End If
                                ulFault = ulFault And &HFFFFFFFFFFFFFFEFUL
                            Case &H20UL
                                If nudS_MHC.Value <> iMHC Then '63 SPI Motor Hold Current
                                    nudS_MHC.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H20UL
                                Else : nudS_MHC.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFFFFFFFFFDFUL
                                End If
                                ulFault = ulFault And &HFFFFFFFFFFFFFFDFUL
                            Case &H80UL
                                If nudS_HCDT.Value <> lHCDT Then '63 SPI Holding Current Delay Time in ms (0 to 2540 to nearest 10s)
                                    nudS_HCDT.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H80UL
                                Else : nudS_HCDT.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFFFFFFFFF7FUL
                                End If
                                ulFault = ulFault And &HFFFFFFFFFFFFFF7FUL
                            Case &H40UL
                                ' The combo box is compared through Val of its text, not its
                                ' SelectedIndex, so the leading number of the shown item is what
                                ' must equal iMSEL.
                                If Val(cboS_MSEL.Text) <> iMSEL Then '63 SPI Motor Selection
                                    cboS_MSEL.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H40UL
                                Else : cboS_MSEL.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFFFFFFFFFBFUL
                                End If
                                ulFault = ulFault And &HFFFFFFFFFFFFFFBFUL
                            Case &H8000UL
                                If nudS_MSDT.Value <> lMSDT Then '63 SPI Motor Selection Delay Time
                                    nudS_MSDT.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H8000UL
                                Else : nudS_MSDT.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFFFFFFF7FFFUL
                                End If
                                ulFault = ulFault And &HFFFFFFFFFFFF7FFFUL
                            Case &H100UL
                                ' Source index: 0 when rbtnA1_A2 is checked and rbtnA2 is not, 1
                                ' when rbtnA2 is checked, and 2 when rbtnA1_A2 is unchecked. The
                                ' index picks the entry of lFullScale and the row of iUnits.
                                If rbtnA1_A2.Checked Then
                                    iRet = 0
                                    If rbtnA2.Checked Then iRet = 1
                                Else
                                    iRet = 2
                                End If
                                ' lValue is the stored full-scale for the chosen source. It is
                                ' compared with the result of lSetM3K_ADValue for slot 0 and that
                                ' source's unit code from iUnits.
                                lValue = lFullScale(iRet)
                                If lSetM3K_ADValue(0, iUnits(iRet, 0)) <> lValue Then '70
                                    nudFS.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H100UL
                                Else : nudFS.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFFFFFFFFEFFUL
                                End If
                                ' The shared ulFault bit is always cleared here. ulA2_Fault and
                                ' ulPWM_Fault are cleared only for the source currently selected,
                                ' so a fault recorded against another source survives.
                                ulFault = ulFault And &HFFFFFFFFFFFFFEFFUL
                                If iRet = 1 Then
                                    ulA2_Fault = ulA2_Fault And &HFFFFFFFFFFFFFEFFUL
                                ElseIf iRet = 2 Then
                                    ulPWM_Fault = ulPWM_Fault And &HFFFFFFFFFFFFFEFFUL
                                End If
                            Case &H200UL
                                If rbtnA1_A2.Checked Then
                                    iRet = 0
                                    If rbtnA2.Checked Then iRet = 1
                                Else
                                    iRet = 2
                                End If
                                ' Same source selection as case &H100, but using the stored center
                                ' value and slot 1 of iUnits and lSetM3K_ADValue.
                                lValue = lCenter(iRet)
                                If lSetM3K_ADValue(1, iUnits(iRet, 1)) <> lValue Then '71
                                    nudC.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H200UL
                                Else : nudC.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFFFFFFFFDFFUL
                                End If
                                ulFault = ulFault And &HFFFFFFFFFFFFFDFFUL
                                If iRet = 1 Then
                                    ulA2_Fault = ulA2_Fault And &HFFFFFFFFFFFFFDFFUL
                                ElseIf iRet = 2 Then
                                    ulPWM_Fault = ulPWM_Fault And &HFFFFFFFFFFFFFDFFUL
                                End If
                            Case &H400UL
                                If rbtnA1_A2.Checked Then
                                    iRet = 0
                                    If rbtnA2.Checked Then iRet = 1
                                Else
                                    iRet = 2
                                End If
                                ' Deadband uses iDB and slot 2; the Integer entry is widened into
                                ' the Int64 lValue before the comparison.
                                lValue = iDB(iRet)
                                If lSetM3K_ADValue(2, iUnits(iRet, 2)) <> lValue Then 'deadband 72
                                    nudDB.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H400UL
                                Else : nudDB.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFFFFFFFFBFFUL
                                End If
                                ulFault = ulFault And &HFFFFFFFFFFFFFBFFUL
                                If iRet = 1 Then
                                    ulA2_Fault = ulA2_Fault And &HFFFFFFFFFFFFFBFFUL
                                ElseIf iRet = 2 Then
                                    ulPWM_Fault = ulPWM_Fault And &HFFFFFFFFFFFFFBFFUL
                                End If
                            Case &H800UL
                                ' Bit 0 of iINP_Mode records the stored input source. A change is
                                ' recorded when rbtnA1_A2 is checked and the bit is 1, or rbtnPWM
                                ' is checked and the bit is 0; for example, iINP_Mode = 5 with
                                ' rbtnA1_A2 checked sets bit &H800. No control is recolored for
                                ' this setting.
                                If (rbtnA1_A2.Checked And (iINP_Mode And 1) = 1) Or (rbtnPWM.Checked And (iINP_Mode And 1) = 0) Then '73
                                    ulChanged = ulChanged Or &H800UL
                                Else : ulChanged = ulChanged And &HFFFFFFFFFFFFF7FFUL
                                End If
                                ulFault = ulFault And &HFFFFFFFFFFFFF7FFUL
                            Case &H1000UL
                                ' Rebuilds the range field of iINP_Mode from the radio buttons. A1
                                ' contributes 0, 2, 12 or 4 in bits 1 to 3, and A2 contributes 0,
                                ' 16, 160 or 32 in bits 4, 5 and 7.
                                iRet = 0
                                If rbtnA1_0_5.Checked Then
                                    ' -1 - 14 is every bit set except bits 1 to 3. Because iRet
                                    ' starts at 0, the 0_5 choice leaves the A1 field at zero.
                                    iRet = iRet And (-1 - 14)
                                ElseIf rbtnA1_0_10.Checked Then
                                    iRet = iRet + 2
                                ElseIf rbtnA1_4_20.Checked Then
                                    iRet = iRet + 12
                                ElseIf rbtnA1_0_20.Checked Then
                                    iRet = iRet + 4
                                End If
                                If rbtnA2_0_5.Checked Then
                                    ' -1 - 176 clears bits 4, 5 and 7, the A2 field, so the 0_5
                                    ' choice leaves that field at zero while keeping the A1 bits
                                    ' added above.
                                    iRet = iRet And (-1 - 176)
                                ElseIf rbtnA2_0_10.Checked Then
                                    iRet = iRet + 16
                                ElseIf rbtnA2_4_20.Checked Then
                                    iRet = iRet + 160
                                ElseIf rbtnA2_0_20.Checked Then
                                    iRet = iRet + 32
                                End If
                                ' 190 keeps bits 1 to 5 and 7 of iINP_Mode and leaves out bit 0
                                ' (case &H800) and bit 6 (case &H2000). Example: A1 4_20 and A2
                                ' 0_10 give 12 + 16 = 28; with iINP_Mode = 29, 29 And 190 = 28, so
                                ' the values match and the bit is cleared.
                                If iRet <> (iINP_Mode And 190) Then '74
                                    ulChanged = ulChanged Or &H1000UL
                                Else : ulChanged = ulChanged And &HFFFFFFFFFFFFEFFFUL
                                End If
                                ulFault = ulFault And &HFFFFFFFFFFFFEFFFUL
                            Case &H2000UL
                                ' Bit 6 (64) of iINP_Mode is tested here. A change is recorded
                                ' when rbtnS_CW is checked and the bit is set, or rbtnS_CCW is
                                ' checked and it is clear, so a set bit pairs with rbtnS_CCW.
                                If (rbtnS_CW.Checked And (iINP_Mode And 64) = 64) Or (rbtnS_CCW.Checked And (iINP_Mode And 64) = 0) Then '75
                                    ulChanged = ulChanged Or &H2000UL
                                Else : ulChanged = ulChanged And &HFFFFFFFFFFFFDFFFUL
                                End If
                                ulFault = ulFault And &HFFFFFFFFFFFFDFFFUL
                            Case &H10000UL
                                ' Compared by SelectedIndex, so the item order of cboS_OC_TYP must
                                ' line up with the codes stored in iOut_CLKTYP.
                                If cboS_OC_TYP.SelectedIndex <> iOut_CLKTYP Then '76
                                    cboS_OC_TYP.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H10000UL
                                Else : cboS_OC_TYP.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFFFFFFEFFFFUL
                                End If
                                ulFault = ulFault And &HFFFFFFFFFFFEFFFFUL
                            Case &H20000UL
                                If nudS_OC_StepW.Value <> iStepW Then '77
                                    nudS_OC_StepW.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H20000UL
                                Else : nudS_OC_StepW.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFFFFFFDFFFFUL
                                End If
                                ulFault = ulFault And &HFFFFFFFFFFFDFFFFUL
                            Case &H80000UL
                                ' Plain string comparison of the masked box text with strUSER_ID;
                                ' in this layout the user ID owns bit &H80000.
                                If mskUserID.Text <> strUSER_ID Then '95
                                    mskUserID.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H80000UL
                                Else : mskUserID.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFFFFFF7FFFFUL
                                End If
                                ulFault = ulFault And &HFFFFFFFFFFF7FFFFUL
                            Case &H100000UL
                                If Val(txtMSK.Text) <> iPWMMSK Then '100
                                    txtMSK.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H100000UL
                                Else : txtMSK.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFFFFFEFFFFFUL
                                End If
                                ulFault = ulFault And &HFFFFFFFFFFEFFFFFUL
                            Case &H200000UL
                                If nudPER.Value <> iPWMPER Then '101
                                    nudPER.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H200000UL
                                Else : nudPER.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFFFFFDFFFFFUL
                                End If
                                ulFault = ulFault And &HFFFFFFFFFFDFFFFFUL
                            Case &H400000UL
                                If Val(txtSFRQ.Text) <> iPWMSFRQ Then '102
                                    txtSFRQ.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H400000UL
                                Else : txtSFRQ.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFFFFFBFFFFFUL
                                End If
                                ulFault = ulFault And &HFFFFFFFFFFBFFFFFUL
                            Case &H800000UL
                                If Val(txtCTL.Text) <> iPWMCTL Then '103
                                    txtCTL.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H800000UL
                                Else : txtCTL.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFFFFF7FFFFFUL
                                End If
                                ulFault = ulFault And &HFFFFFFFFFF7FFFFFUL
                            Case &H1000000UL
                                nudSwDebounce.ForeColor = Color.Red
                                If nudSwDebounce.Value <> iDebounce Then '106
                                    nudSwDebounce.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H1000000UL
                                Else : nudSwDebounce.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFFFFEFFFFFFUL
                                End If
                                ulFault = ulFault And &HFFFFFFFFFEFFFFFFUL
                            Case &H40000000UL
                                ' Part and serial numbers are compared as whole strings, so any
                                ' character difference marks the setting changed.
                                If txtPartNumber.Text <> strPartNumber Then '107
                                    txtPartNumber.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H40000000UL
                                Else : txtPartNumber.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFFFBFFFFFFFUL
                                End If
                                ulFault = ulFault And &HFFFFFFFFBFFFFFFFUL
                            Case &H80000000UL
                                If txtSerialNumber.Text <> strSerialNumber Then '108
                                    txtSerialNumber.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H80000000UL
                                Else : txtSerialNumber.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFFF7FFFFFFFUL
                                End If
                                ulFault = ulFault And &HFFFFFFFF7FFFFFFFUL
                            Case &H4000000UL 'not saved or part of default setup
                                If nudOption_0.Value <> iOptions(0) Then '121
                                    nudOption_0.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H4000000UL
                                Else : nudOption_0.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFFFFBFFFFFFUL
                                End If
                                ulFault = ulFault And &HFFFFFFFFFBFFFFFFUL
                            Case &H8000000UL 'not saved or part of default setup
                                If nudOption_1.Value <> iOptions(1) Then '122
                                    nudOption_1.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H8000000UL
                                Else : nudOption_1.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFFFF7FFFFFFUL
                                End If
                                ulFault = ulFault And &HFFFFFFFFF7FFFFFFUL
                            Case &H10000000UL 'not saved or part of default setup
                                If nudOption_2.Value <> iOptions(2) Then '123
                                    nudOption_2.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H10000000UL
                                Else : nudOption_2.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFFFEFFFFFFFUL
                                End If
                                ulFault = ulFault And &HFFFFFFFFEFFFFFFFUL
                            Case &H2000000UL
                                If nudS_WTemp.Value <> iWarnTemp Then '139
                                    nudS_WTemp.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H2000000UL
                                Else : nudS_WTemp.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFFFFDFFFFFFUL
                                End If
                                ulFault = ulFault And &HFFFFFFFFFDFFFFFFUL
                            Case &H20000000UL
                                ' Same source selection as the analog cases. The input filter is
                                ' compared with lAverage for that source and cleared from the
                                ' matching per-source fault mask.
                                If rbtnA1_A2.Checked Then
                                    iRet = 0
                                    If rbtnA2.Checked Then iRet = 1
                                Else
                                    iRet = 2
                                End If
                                lValue = lAverage(iRet)
                                If nudInpFilter.Value <> lValue Then '204
                                    nudInpFilter.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H20000000UL
                                Else
                                    nudInpFilter.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFFFDFFFFFFFUL
                                End If
                                ulFault = ulFault And &HFFFFFFFFDFFFFFFFUL
                                If iRet = 1 Then
                                    ulA2_Fault = ulA2_Fault And &HFFFFFFFFDFFFFFFFUL
                                ElseIf iRet = 2 Then
                                    ulPWM_Fault = ulPWM_Fault And &HFFFFFFFFDFFFFFFFUL
                                End If
                            Case &H100000000UL
                                ' The CheckBox is compared with a Boolean built from the stored
                                ' flag: iInvDir = 1 gives True and any other value gives False.
                                ' The Boolean settings from here to the end of this Select only
                                ' set or clear ulChanged; they recolor nothing and don't touch
                                ' ulFault.
                                If chkInvDir.Checked <> (iInvDir = &H1) Then '211
                                    ulChanged = ulChanged Or &H100000000UL
                                Else : ulChanged = ulChanged And &HFFFFFFFEFFFFFFFFUL
                                End If
                            Case &H200000000UL
                                If chkInvStep.Checked <> (iInvStp = &H1) Then '212
                                    ulChanged = ulChanged Or &H200000000UL
                                Else : ulChanged = ulChanged And &HFFFFFFFDFFFFFFFFUL
                                End If
                            ' Selector 7 is matched as a value, not a single bit, and its result
                            ' is kept in bit &H1000000000 of ulChanged. nudRange shows iRange
                            ' minus one, so iRange = 3 matches a value of 2.
                            Case 7UL
                                If nudRange.Value <> iRange - 1 Then '228
                                    ulChanged = ulChanged Or &H1000000000UL
                                Else : ulChanged = ulChanged And &HFFFFFFEFFFFFFFFFUL
                                End If
                            Case &H400000000UL
                                ' rbtnDecel checked pairs with iWith_DCLT = 0, and any nonzero
                                ' stored value pairs with it unchecked.
                                If rbtnDecel.Checked <> (iWith_DCLT = &H0) Then '233
                                    ulChanged = ulChanged Or &H400000000UL
                                Else : ulChanged = ulChanged And &HFFFFFFFBFFFFFFFFUL
                                End If
                            Case &H800000000UL
                                ' rbtnFullStp checked pairs with iHalfFull = 0, and any nonzero
                                ' stored value pairs with it unchecked.
                                If rbtnFullStp.Checked <> (iHalfFull = &H0) Then '249
                                    ulChanged = ulChanged Or &H800000000UL
                                Else : ulChanged = ulChanged And &HFFFFFFF7FFFFFFFFUL
                                End If
                        End Select
                    Else                    'Fault
                        ' The failure path only paints the control red. ulChanged is left alone,
                        ' so a pending change keeps its bit.
                        Select Case ulVar
                            Case &H1UL
                                txtA.ForeColor = Color.Red
                            Case &H2UL
                                txtD.ForeColor = Color.Red
                            Case &H8UL
                                txtVM.ForeColor = Color.Red
                            Case &H4UL
                                txtVI.ForeColor = Color.Red
                            Case &H10UL
                                nudS_MRC.ForeColor = Color.Red
                            Case &H20UL
                                nudS_MHC.ForeColor = Color.Red
                            Case &H80UL
                                nudS_HCDT.ForeColor = Color.Red
                            Case &H100UL
                                nudFS.ForeColor = Color.Red
                                ' The per-source mask updated on failure is ulA2_Fault, and only
                                ' while rbtnA2 is checked.
                                If rbtnA2.Checked Then ulA2_Fault = ulA2_Fault Or &H100UL
                            Case &H200UL
                                nudC.ForeColor = Color.Red
                                If rbtnA2.Checked Then ulA2_Fault = ulA2_Fault Or &H200UL
                            Case &H400UL
                                nudDB.ForeColor = Color.Red
                                If rbtnA2.Checked Then ulA2_Fault = ulA2_Fault Or &H400UL
                            Case &H40UL
                                cboS_MSEL.ForeColor = Color.Red
                            Case &H8000UL
                                nudS_MSDT.ForeColor = Color.Red
                            Case &H10000UL
                                cboS_OC_TYP.ForeColor = Color.Red
                            Case &H20000UL
                                nudS_OC_StepW.ForeColor = Color.Red
                            Case &H80000UL
                                mskUserID.ForeColor = Color.Red
                            Case &H100000UL
                                txtMSK.ForeColor = Color.Red
                            Case &H200000UL
                                nudPER.ForeColor = Color.Red
                            Case &H400000UL
                                txtSFRQ.ForeColor = Color.Red
                            Case &H800000UL
                                txtCTL.ForeColor = Color.Red
                            Case &H1000000UL
                                nudSwDebounce.ForeColor = Color.Red
                            Case &H40000000UL
                                txtPartNumber.ForeColor = Color.Red
                            Case &H80000000UL
                                txtSerialNumber.ForeColor = Color.Red
                            Case &H2000000UL
                                nudS_WTemp.ForeColor = Color.Red
                            Case &H20000000UL
                                nudInpFilter.ForeColor = Color.Red
                                If rbtnA2.Checked Then ulA2_Fault = ulA2_Fault Or &H20000000UL
                            Case &H4000000UL 'not saved or part of default setup
                                nudOption_0.ForeColor = Color.Red
                            Case &H8000000UL 'not saved or part of default setup
                                nudOption_1.ForeColor = Color.Red
                            Case &H10000000UL 'not saved or part of default setup
                                nudOption_2.ForeColor = Color.Red
                        End Select
                        ' The selector is ORed into ulFault for every nonzero ulVar, including
                        ' selectors with no color case above, such as &H800 or the Boolean bits.
                        ulFault = ulFault Or ulVar
                    End If
                End If
            Else
                ' This layout uses selectors &H1 to &H80000, written as 32-bit hex literals
                ' without the UL suffix.
                If ulVar <> 0 Then                  'command has been changed
                    If bOK Then
                        Select Case ulVar
                            Case &H1
                                ' Same compare, recolor and mask pattern as the SPEED layout, with
                                ' this layout's own bit numbers.
                                If nudM_MRC.Value <> iMRC Then  'Set Motor Run Current Percent 63
                                    nudM_MRC.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or 1
                                Else : nudM_MRC.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFFE
                                End If
                                ulFault = ulFault And &HFFFFFFFE
                            Case &H2
                                If nudM_MHC.Value <> iMHC Then  'Set Motor Hold Current Percent 63
                                    nudM_MHC.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or 2
                                Else : nudM_MHC.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFFD
                                End If
                                ulFault = ulFault And &HFFFFFFFD
                            Case &H10
                                If nudM_HCDT.Value <> lHCDT Then 'Set Motor Hold Current Delay Time in s (0 to 2.54 to nearest 10s) 63
                                    nudM_HCDT.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H10
                                Else : nudM_HCDT.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFEF
                                End If
                                ulFault = ulFault And &HFFFFFFEF
                            Case &H4
                                If Val(cboM_MSEL.Text) <> iMSEL Then 'Set M Motor Selection 63 b0-3 16x high
                                    cboM_MSEL.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H4
                                Else : cboM_MSEL.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFFB
                                End If
                                ulFault = ulFault And &HFFFFFFFB
                            Case &H20
                                ' CInt(True) is -1 in VB, so negating it gives 1 for checked and 0
                                ' for unchecked. For example, rbtnM_CCW checked with iDIR = 1
                                ' matches and clears bit &H20; nothing is recolored.
                                If -CInt(rbtnM_CCW.Checked) <> iDIR Then '            Set Main Counter Direction 65
                                    ulChanged = ulChanged Or &H20
                                Else : ulChanged = ulChanged And &HFFFFFFDF
                                End If
                                ulFault = ulFault And &HFFFFFFDF
                            Case &H200
                                ' Same -CInt pattern: rbtnM_EN_High checked counts as 1 against
                                ' iEnable and unchecked as 0.
                                If -CInt(rbtnM_EN_High.Checked) <> iEnable Then '     Set Stop I/O = High Enable Drive 69
                                    ulChanged = ulChanged Or &H200
                                Else : ulChanged = ulChanged And &HFFFFFDFF
                                End If
                                ulFault = ulFault And &HFFFFFDFF
                            Case &H40
                                ' Compared by SelectedIndex against iCLKTYP, so the item order in
                                ' cboM_ClockType must follow the stored codes.
                                If cboM_ClockType.SelectedIndex <> iCLKTYP Then 'Set M CLKIN Posehdge Decrement 3B
                                    cboM_ClockType.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H40
                                Else
                                    cboM_ClockType.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFFBF
                                End If
                                ulFault = ulFault And &HFFFFFFBF
                            Case &H20000
                                ' In this layout the user ID owns bit &H20000, not the &H80000
                                ' used under SPEED.
                                If mskUserID.Text <> strUSER_ID Then ' Set User ID 84E
                                    mskUserID.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H20000
                                Else : mskUserID.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFDFFFF
                                End If
                                ulFault = ulFault And &HFFFDFFFF
                            Case &H400
                                If Val(txtMSK.Text) <> iPWMMSK Then 'Set PWM MASK 864
                                    txtMSK.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H400
                                Else : txtMSK.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFBFF
                                End If
                                ulFault = ulFault And &HFFFFFBFF
                            Case &H800
                                If nudPER.Value <> iPWMPER Then 'Set PWM PERIOD 865
                                    nudPER.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H800
                                Else : nudPER.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFF7FF
                                End If
                                ulFault = ulFault And &HFFFFF7FF
                            Case &H1000
                                If Val(txtSFRQ.Text) <> iPWMSFRQ Then 'Set PWM SFRQ 866
                                    txtSFRQ.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H1000
                                Else : txtSFRQ.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFEFFF
                                End If
                                ulFault = ulFault And &HFFFFEFFF
                            Case &H2000
                                If Val(txtCTL.Text) <> iPWMCTL Then 'Set PWM CTL 867
                                    txtCTL.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H2000
                                Else : txtCTL.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFDFFF
                                End If
                                ulFault = ulFault And &HFFFFDFFF
                            Case &H40000
                                If txtPartNumber.Text <> strPartNumber Then 'Set Part Number 86F
                                    txtPartNumber.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H40000
                                Else : txtPartNumber.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFBFFFF
                                End If
                                ulFault = ulFault And &HFFFBFFFF
                            Case &H80000
                                If txtSerialNumber.Text <> strSerialNumber Then 'Set Serial Number 870
                                    txtSerialNumber.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H80000
                                Else : txtSerialNumber.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFF7FFFF
                                End If
                                ulFault = ulFault And &HFFF7FFFF
                            Case &H4000
                                ' The option fields use bits &H4000, &H8000 and &H10000 here,
                                ' instead of &H4000000 to &H10000000 under SPEED.
                                If nudOption_0.Value <> iOptions(0) Then '100
                                    nudOption_0.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H4000
                                Else : nudOption_0.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFBFFF
                                End If
                                ulFault = ulFault And &HFFFFBFFF
                            Case &H8000
                                If nudOption_1.Value <> iOptions(1) Then '101
                                    nudOption_1.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H8000
                                Else : nudOption_1.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFF7FFF
                                End If
                                ulFault = ulFault And &HFFFF7FFF
                            Case &H10000
                                If nudOption_2.Value <> iOptions(2) Then '102
                                    nudOption_2.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H10000
                                Else : nudOption_2.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFEFFFF
                                End If
                                ulFault = ulFault And &HFFFEFFFF
                            Case &H80
                                ' cboM_ClockIOF, like cboM_ClockType, is compared by position
                                ' against iCLKIOF.
                                If cboM_ClockIOF.SelectedIndex <> iCLKIOF Then
                                    cboM_ClockIOF.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H80
                                Else : cboM_ClockIOF.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFF7F
                                End If
                                ulFault = ulFault And &HFFFFFF7F
                            Case &H100 ' Warning temperature °C (0 to 255 default 80%)
                                ' Compared numerically with iWarnTemp, the same stored field that
                                ' nudS_WTemp uses under SPEED.
                                If nudM_WTemp.Value <> iWarnTemp Then 'SN no option
                                    nudM_WTemp.ForeColor = Color.Blue
                                    ulChanged = ulChanged Or &H100
                                Else : nudM_WTemp.ForeColor = Color.Black
                                    ulChanged = ulChanged And &HFFFFFEFF
                                End If
                                ulFault = ulFault And &HFFFFFEFF
                        End Select
                    Else                    'Fault
                        ' The failure path for this layout mirrors the SPEED one: red text only,
                        ' and ulChanged is untouched.
                        Select Case ulVar
                            Case &H1
                                nudM_MRC.ForeColor = Color.Red
                            Case &H2
                                nudM_MHC.ForeColor = Color.Red
                            Case &H10
                                nudM_HCDT.ForeColor = Color.Red
                            Case &H4
                                cboM_MSEL.ForeColor = Color.Red
                            Case &H40
                                cboM_ClockType.ForeColor = Color.Red
                            Case &H80
                                cboM_ClockIOF.ForeColor = Color.Red
                            Case &H20000
                                mskUserID.ForeColor = Color.Red
                            Case &H400
                                txtMSK.ForeColor = Color.Red
                            Case &H800
                                nudPER.ForeColor = Color.Red
                            Case &H1000
                                txtSFRQ.ForeColor = Color.Red
                            Case &H2000
                                txtCTL.ForeColor = Color.Red
                            Case &H40000
                                txtPartNumber.ForeColor = Color.Red
                            Case &H80000
                                txtSerialNumber.ForeColor = Color.Red
                            Case &H100
                                nudM_WTemp.ForeColor = Color.Red
                            Case &H4000
                                nudOption_0.ForeColor = Color.Red
                            Case &H8000
                                nudOption_1.ForeColor = Color.Red
                            Case &H10000
                                nudOption_2.ForeColor = Color.Red
                        End Select
                        ' Sets the fault bit for any nonzero selector, including &H20 and &H200,
                        ' which have no color case above.
                        ulFault = ulFault Or ulVar
                    End If
                End If
            End If
            ' Runs after every loaded call in both layouts, including a zero selector, and passes
            ' the updated changed mask.
            Set_SET_Button(ulChanged)
        Else
            ' With no configuration loaded, both masks go back to zero and Set_SET_Button is not
            ' called.
            ulChanged = 0
            ulFault = 0
        End If
    End Sub
End Class
