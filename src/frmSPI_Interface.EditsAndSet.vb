' Validates the form's editable drive settings as the user changes them and writes accepted
' settings to the drive. Each change handler calls Set_Changed with a bit mask and a pass/fail
' flag. Several fields use one mask when iMDrive_Type is SPEED and another otherwise, so the two
' drive types have separate bit layouts. The shared bProcessing flag makes most handlers return
' early while another handler has it set, and bInitializing lets the analog-input handlers store
' values without flagging them. btnSet_Click sends a command byte chosen from the active menu view
' and checks the first reply byte; on success Init_Values copies the controls into the stored
' settings.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Public Class frmSPI_Interface
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enables the Set button only when all three fault words are zero, and bolds its caption when
    ''' ulChgd is positive. A fault disables the button and always leaves the caption regular.
    ''' </summary>
    Private Sub Set_SET_Button(ByVal ulChgd As ULong)
        Dim FontStyle As System.Drawing.FontStyle
        FontStyle = System.Drawing.FontStyle.Regular
        With btnSet
            If ulFault = 0 And ulA2_Fault = 0 And ulPWM_Fault = 0 Then
                .Enabled = True
                ' Regular is 0 and Bold is 1, so adding 1 to Regular gives Bold.
                If ulChgd > 0 Then FontStyle = FontStyle + 1 'Add Bold
            Else
                .Enabled = False
            End If
            ' A new Font is built on every call from the button's current font, so a later call
            ' with 0 turns bold back off.
            .Font = New System.Drawing.Font(btnSet.Font, FontStyle)
        End With
    End Sub

    ''' <summary>
    ''' Converts the value in the full-scale (0), center (1) or deadband (2) spinner into counts on
    ''' a 1024 scale, according to the unit flags. Any other Index leaves the input at 0.
    ''' </summary>
    Private Function lSetM3K_ADValue(ByVal Index As Integer, ByVal iUnits As Integer) As Long
        Dim fADInp As Single

        ' If reading the spinner raises an error, Err.Number is set and the input is forced to 0
        ' below instead of the error propagating.
        On Error Resume Next

        Select Case Index
            Case 0
                fADInp = nudFS.Value
            Case 1
                fADInp = nudC.Value
            Case 2
                fADInp = nudDB.Value
        End Select

        If Err.Number > 0 Then fADInp = 0 'If bad input.

        ' COUNTS takes precedence when several flags are set. CLng rounds to the nearest whole
        ' number, and halves go to the even neighbour, so 2.5 becomes 2.
        If (iUnits And COUNTS) Then
            lSetM3K_ADValue = CLng(fADInp) 'CLng takes care of rounding
        ElseIf (iUnits And (V_0_5 Or V_0_10)) Then
            If (iUnits And V_0_5) Then
                ' The value is converted before the integer division, so the result truncates. For
                ' example, 2.5 V gives 2560 \ 5 = 512.
                lSetM3K_ADValue = CLng(fADInp * 1024) \ 5
            Else
                ' 5 V on the 0–10 scale gives 5120 \ 10 = 512.
                lSetM3K_ADValue = CLng(fADInp * 1024) \ 10
            End If
        ElseIf (iUnits And PWM_PERCENT) Then
            ' 50 percent gives 51200 \ 100 = 512.
            lSetM3K_ADValue = CLng(fADInp * 1024) \ 100
        Else
            ' With any other units the input is divided by 20. For example, 10 gives CLng(10 / 20
            ' * 1024) = 512.
            lSetM3K_ADValue = CLng(fADInp / 20 * 1024)
        End If

        On Error GoTo 0

    End Function

    Private Sub txtPartNumber_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPartNumber.TextChanged
        ' Empty text is ignored, so clearing the box never flags a change.
        If txtPartNumber.TextLength <= 0 Then Exit Sub
        If iMDrive_Type = SPEED Then
            ' The part number is bit 30 in the SPEED layout and bit 18 otherwise. The serial
            ' number below uses bits 31 and 19.
            Set_Changed(1073741824UL, True)
        Else
            Set_Changed(262144UL, True)
        End If
    End Sub

    Private Sub txtSerialNumber_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSerialNumber.TextChanged
        If txtSerialNumber.TextLength <= 0 Then Exit Sub
        If iMDrive_Type = SPEED Then
            Set_Changed(2147483648UL, True)
        Else
            Set_Changed(524288UL, True)
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all three option spinners. It takes the digit at character 11 of the
    ''' control name (the "0" in "nudOption_0") to pick bits 26–28 for SPEED or bits 14–16
    ''' otherwise. Gaining focus also flags the field.
    ''' </summary>
    Private Sub nudOption_0_2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudOption_2.GotFocus, nudOption_2.ValueChanged, nudOption_0.GotFocus, nudOption_0.ValueChanged, nudOption_1.GotFocus, nudOption_1.ValueChanged
        Dim i As Double
        Dim ulSet As ULong
        If iMDrive_Type = SPEED Then
            i = Val(Mid(sender.name, 11, 1))
            If i = 0 Then
                ulSet = 67108864UL

            ElseIf i = 1 Then
                ulSet = 134217728UL

            ElseIf i = 2 Then
                ulSet = 268435456UL

            End If

        Else
            i = Val(Mid(sender.name, 11, 1))
            If i = 0 Then
                ulSet = 16384UL

            ElseIf i = 1 Then
                ulSet = 32768UL

            ElseIf i = 2 Then
                ulSet = 65536UL

            End If
        End If
        Set_Changed(ulSet, True)
    End Sub

    ''' <summary>
    ''' Checks the typed control byte, masks it, applies it to the PWM bits and flags the change.
    ''' Invalid text is flagged with False.
    ''' </summary>
    Private Sub txtCTL_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCTL.TextChanged
        Dim FreqNotOK As Boolean = False
        Dim bTestOK As Boolean = False
        Dim ulChgd As ULong

        ' The flag is set for the whole handler, so a re-entrant call made while it is set returns
        ' at once.
        If bProcessing Then Exit Sub
        If iMDrive_Type = SPEED Then
            ulChgd = 8388608UL
        Else
            ulChgd = 8192UL
        End If

        If txtCTL.Text.Length <= 0 Then Exit Sub
        bProcessing = True

        ' bTestOK is true when the input is rejected. When bShow_PWMs is off, only 46 and 14 are
        ' accepted; when it is on, any value up to 255 is accepted.
        FreqNotOK = bShow_PWMs
        If Not FreqNotOK Then
            If Val(txtCTL.Text) <> 46 And Val(txtCTL.Text) <> 14 Then
                bTestOK = True
            End If

        ElseIf Val(txtCTL.Text) > &HFF Then
            bTestOK = True
        End If

        If Not bTestOK Then
            ' &HBE clears bits 0 and 6. For example, 255 becomes 190, while 46 and 14 pass through
            ' unchanged.
            iPWMCTL = CLng(Val(txtCTL.Text)) And &HBE
            Set_PWM_Bits(FreqNotOK)
            Set_Changed(ulChgd, True)
        Else
            Set_Changed(ulChgd, False)
        End If
        bProcessing = False
    End Sub

    ''' <summary>
    ''' Splits the typed byte into the high nibble for nudSFRQ_MAX and the low nibble for
    ''' nudSFRQ_MIN. For example, 58 (&amp;H3A) gives MAX 3 and MIN 10. bProcessing stays set while
    ''' those spinners are written, so handlers that test the flag return early.
    ''' </summary>
    Private Sub txtSFRQ_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSFRQ.TextChanged
        Dim iSFRQ As Integer
        Dim ulChgd As ULong

        bProcessing = True
        If iMDrive_Type = SPEED Then
            ulChgd = 4194304UL

        Else
            ulChgd = 4096UL
        End If

        ' Val gives 0 for non-numeric text, so such input passes this test.
        If Val(txtSFRQ.Text) > &HFF Then
            Set_Changed(ulChgd, False)

        Else
            iSFRQ = Val(txtSFRQ.Text)
            ' Masking with &HF0 leaves a multiple of 16, so the division is exact.
            nudSFRQ_MAX.Value = ((iSFRQ And &HF0) / 16)
            nudSFRQ_MIN.Value = (iSFRQ And &HF)
            Set_Changed(ulChgd, True)
        End If
        bProcessing = False
    End Sub

    ''' <summary>
    ''' Same nibble split as txtSFRQ: the high nibble goes to nudMSK_REV and the low nibble to
    ''' nudMSK_FOR. For example, &amp;H21 gives REV 2 and FOR 1.
    ''' </summary>
    Private Sub txtMSK_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMSK.TextChanged
        Dim iMSK As Integer
        Dim ulChgd As ULong

        bProcessing = True
        If iMDrive_Type = SPEED Then
            ulChgd = 1048576UL

        Else
            ulChgd = 1024UL
        End If

        If Val(txtMSK.Text) > &HFF Then
            Set_Changed(ulChgd, False)

        Else
            iMSK = Val(txtMSK.Text)
            nudMSK_REV.Value = ((iMSK And &HF0) / 16)
            nudMSK_FOR.Value = (iMSK And &HF)
            Set_Changed(ulChgd, True)
        End If
        bProcessing = False
    End Sub

    ''' <summary>
    ''' Any value change or gain of focus flags the period as changed and valid; no range test is
    ''' made here.
    ''' </summary>
    Private Sub nudPER_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudPER.GotFocus, nudPER.ValueChanged
        Dim ulChgd As ULong

        If bProcessing Then Exit Sub

        bProcessing = True
        If iMDrive_Type = SPEED Then
            ulChgd = 2097152UL

        Else
            ulChgd = 2048UL
        End If
        Set_Changed(ulChgd, True)
        bProcessing = False
    End Sub

    ''' <summary>
    ''' Converts the full-scale spinner into counts for the current ADC source and checks it against
    ''' 206–1023 when the 4–20 selection applies, otherwise against 1–1023.
    ''' </summary>
    Private Sub nudFS_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudFS.GotFocus, nudFS.ValueChanged
        Dim bFSOK As Boolean = False
        Dim Index As Integer

        If Not bProcessing Then
            ' Lets pending window messages run before the value is read.
            Application.DoEvents()
            Index = 0
        End If

        ' The value is stored in lFS even when the form is initializing; only the Set_Changed call
        ' below is skipped then.
        lFS(iADC_Src) = lSetM3K_ADValue(Index, iUnits(iADC_Src, Index)) 'Convert Percent to counts

        If Not bFSOK Then
            If (rbtnA1_A2.Checked And (rbtnA1_4_20.Checked And iADC_Src = ADC_SRC_A1) Or (rbtnA2_4_20.Checked And iADC_Src = ADC_SRC_A2)) Then
                If lFS(iADC_Src) >= 206 And lFS(iADC_Src) <= 1023 Then bFSOK = True
            Else
                If lFS(iADC_Src) >= 1 And lFS(iADC_Src) <= 1023 Then bFSOK = True
            End If
        End If

        ' While initializing, the field is converted and stored but not flagged.
        If bInitializing Then Exit Sub
        Set_Changed(256UL, bFSOK)
    End Sub

    ''' <summary>
    ''' Converts the center spinner into counts and accepts &amp;HCD (205) through 1022 under the
    ''' 4–20 selection, or anything up to 1022 otherwise. When bProcessing is set, nothing is stored
    ''' and the flag is sent as False unless the form is initializing.
    ''' </summary>
    Private Sub nudC_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudC.GotFocus, nudC.ValueChanged
        Dim bCTROK As Boolean = False
        Dim Index As Integer

        If Not bProcessing Then
            Index = 1
            lCtr(iADC_Src) = lSetM3K_ADValue(Index, iUnits(iADC_Src, Index)) 'Convert Percent to counts

            If rbtnA1_A2.Checked And (rbtnA1_4_20.Checked And iADC_Src = ADC_SRC_A1) Or (rbtnA2_4_20.Checked And iADC_Src = ADC_SRC_A2) Then
                If lCtr(iADC_Src) >= &HCD And lCtr(iADC_Src) <= 1022 Then bCTROK = True
            Else
                If lCtr(iADC_Src) <= 1022 Then bCTROK = True
            End If
        End If
        If bInitializing Then Exit Sub
        Set_Changed(512UL, bCTROK)
    End Sub

    Private Sub nudDB_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudDB.GotFocus, nudDB.ValueChanged
        Dim bDBD_OK As Boolean = False
        Dim Index As Integer

        If bProcessing Then Exit Sub
        Index = 2
        ' The deadband is valid when it fits in one byte, 255 counts or fewer.
        lDBd(iADC_Src) = lSetM3K_ADValue(Index, iUnits(iADC_Src, Index)) 'Convert Percent to counts
        If lDBd(iADC_Src) <= &HFF Then bDBD_OK = True
        If bInitializing Then Exit Sub
        Set_Changed(1024UL, bDBD_OK)
    End Sub

    Private Sub nudInpFilter_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudInpFilter.ValueChanged
        Dim bAVGOK As Boolean
        Dim Index As Integer

        If bProcessing Then Exit Sub
        Index = 2
        ' The filter value is stored as is, with no unit conversion, and accepted up to 1000.
        lAVG(iADC_Src) = Convert.ToInt64(nudInpFilter.Value)
        If lAVG(iADC_Src) <= 1000 Then bAVGOK = True
        If bInitializing Then Exit Sub
        Set_Changed(536870912UL, bAVGOK)
    End Sub
    ''' <summary>
    ''' Checks the typed value against the lVMin–lVMax range and requires it to be at least the
    ''' current txtVI value. Editing txtVM does not re-run VI_Changed.
    ''' </summary>
    Friend Sub VM_Changed()
        Dim i As Long

        If bProcessing Then Exit Sub
        If txtVM.Text.Length <= 0 Then Exit Sub

        i = CLng(Val(txtVM.Text))
        ' Val gives 0 for empty txtVI, so only the range limits then apply.
        If i < lVMin Or i > lVMax Or i < Val(txtVI.Text) Then
            Set_Changed(8UL, False)
        Else
            Set_Changed(8UL, True)
        End If
    End Sub

    Private Sub txtVM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVM.TextChanged
        VM_Changed()

    End Sub

    ''' <summary>
    ''' Same range test as VM_Changed, but the value must be strictly below txtVM. For example, VM
    ''' 500 and VI 500 passes the VM check and fails this one.
    ''' </summary>
    Friend Sub VI_Changed()
        Dim i As Long

        If bProcessing Then Exit Sub
        If txtVI.Text.Length <= 0 Then Exit Sub
        i = CLng(Val(txtVI.Text))
        If i < lVMin Or i > lVMax Or i >= Val(txtVM.Text) Then
            Set_Changed(4UL, False)
        Else
            Set_Changed(4UL, True)
        End If
    End Sub

    Private Sub txtVI_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVI.TextChanged
        VI_Changed()
    End Sub

    ''' <summary>
    ''' Acceptance accepts 91 through 1,500,000,000 inclusive. Deceleration below uses the same
    ''' limits under its own bit.
    ''' </summary>
    Private Sub txtA_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtA.TextChanged
        Dim eVal As Long
        If bProcessing Then Exit Sub
        If txtA.Text.Length <= 0 Then Exit Sub
        eVal = CLng(Val(txtA.Text))
        If eVal < 91 Or eVal > 1500000000 Then
            Set_Changed(1UL, False)
        Else
            Set_Changed(1UL, True)
        End If
    End Sub

    Private Sub txtD_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtD.TextChanged
        Dim eVal As Long
        If bProcessing Then Exit Sub
        If txtD.Text.Length <= 0 Then Exit Sub
        eVal = CLng(Val(txtD.Text))
        If eVal < 91 Or eVal > 1500000000 Then
            Set_Changed(2UL, False)

        Else
            Set_Changed(2UL, True)
        End If

    End Sub

    ''' <summary>
    ''' These spinner handlers flag their field as valid on every change outside processing, because
    ''' the spinner's own limits are the only check.
    ''' </summary>
    Private Sub nudS_MRC_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudS_MRC.ValueChanged
        If bProcessing Then Exit Sub
        Set_Changed(16UL, True)
    End Sub

    Private Sub nudS_MHC_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudS_MHC.ValueChanged
        If bProcessing Then Exit Sub
        Set_Changed(32UL, True)
    End Sub

    ''' <summary>
    ''' A pick from the list is flagged valid without a check, while typed text goes through
    ''' bTest_MSEL in the TextChanged handler.
    ''' </summary>
    Private Sub cboS_MSEL_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboS_MSEL.SelectedIndexChanged
        If bProcessing Then Exit Sub
        Set_Changed(64UL, True)
    End Sub

    Private Sub cboS_MSEL_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboS_MSEL.TextChanged
        If bProcessing Then Exit Sub
        Set_Changed(64UL, bTest_MSEL(CInt(Val(cboS_MSEL.Text))))
    End Sub

    ''' <summary>
    ''' Shared by the SPEED and other microstep combo boxes. The powers of two from 2 to 256 and the
    ''' set 5–250 are always accepted. The first group is accepted only for the LIM type or when
    ''' sVer is 3 or higher. For example, 64 always passes, while 100 fails on a non-LIM drive with
    ''' sVer below 3.
    ''' </summary>
    Private Function bTest_MSEL(ByVal iVal As Integer) As Boolean
        Select Case iVal
            Case 1, 100, 108, 127, 180, 200
                If iMDType = eMDTypes.LIM Or sVer >= 3 Then
                    bTest_MSEL = True

                Else
                    bTest_MSEL = False
                End If

            Case 2, 4, 8, 16, 32, 64, 128, 256
                bTest_MSEL = True
            Case 5, 10, 25, 50, 125, 250
                bTest_MSEL = True
            Case Else
                bTest_MSEL = False

        End Select
    End Function

    Private Sub nudS_MSDT_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudS_MSDT.ValueChanged
        If bProcessing Then Exit Sub
        ' MSDT and HCDT are valid only while their sum stays within 65535. Each handler sets only
        ' its own bit, so fixing one spinner does not re-flag the other.
        If nudS_MSDT.Value >= 0 And (nudS_MSDT.Value + nudS_HCDT.Value) <= 65535 Then
            Set_Changed(32768UL, True)
        Else
            Set_Changed(32768UL, False)
        End If

    End Sub

    Private Sub nudS_HCDT_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudS_HCDT.ValueChanged
        If bProcessing Then Exit Sub
        If nudS_HCDT.Value >= 0 And (nudS_HCDT.Value + nudS_MSDT.Value) <= 65535 Then
            Set_Changed(128UL, True)
        Else
            Set_Changed(128UL, False)
        End If
    End Sub

    ''' <summary>
    ''' Unlike most handlers here, the following handlers do not test bProcessing, so they also flag
    ''' changes made while it is set.
    ''' </summary>
    Private Sub rbtnS_CW_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnS_CW.CheckedChanged
        Set_Changed(8192UL, True)
    End Sub

    Private Sub nudSwDebounce_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudSwDebounce.ValueChanged
        Set_Changed(16777216UL, True)
    End Sub

    Private Sub nudS_WTemp_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudS_WTemp.ValueChanged
        Set_Changed(33554432UL, True)
    End Sub

    Private Sub cboS_OC_TYP_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboS_OC_TYP.SelectedIndexChanged
        Set_Changed(65536UL, True)
    End Sub

    Private Sub nudS_OC_StepW_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudS_OC_StepW.ValueChanged
        Dim sStr As String = ""
        Dim sFormat As String = "0"
        Dim dVal As Double

        Set_Changed(131072UL, True)
        ' The step width is 100 ns plus 50 ns per spinner unit, and it is then scaled for display.
        ' For example, 0 gives 1e-7 s, shown as "100 nSec", and 38 gives 2e-6 s, shown as "2.00
        ' uSec".
        dVal = 0.0000001 + Convert.ToDouble(nudS_OC_StepW.Value) * 0.00000005

        If dVal < 10 ^ -6 Then
            dVal = dVal * 10 ^ 9
            sStr = " nSec"
            sFormat = "0"
        ElseIf dVal < 10 ^ -4 Then
            dVal = dVal * 10 ^ 6

            sStr = " uSec"
            sFormat = "0.00"
        Else
            sStr = " mSec"
            sFormat = "0.0"
        End If
        lblSW_Units.Text = Format(dVal, sFormat) & sStr

    End Sub

    Private Sub chkInvDir_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkInvDir.CheckedChanged
        ' Set_Changed counts the bit as changed only while the box differs from the stored
        ' iInvDir, and toggling back clears it.
        Set_Changed(4294967296UL, True)
    End Sub

    Private Sub chkInvStep_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkInvStep.CheckedChanged
        ' Bits 32 and 33 lie beyond 32 bits, which is why the masks are ULong.
        Set_Changed(8589934592UL, True)
    End Sub

    ''' <summary>
    ''' The bits from here on belong to the non-SPEED layout and overlap numerically with SPEED bits
    ''' used above.
    ''' </summary>
    Private Sub cboM_MSEL_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboM_MSEL.SelectedIndexChanged
        If bProcessing Then Exit Sub
        Set_Changed(4UL, True)
    End Sub

    Private Sub cboM_MSEL_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboM_MSEL.TextChanged
        If bProcessing Then Exit Sub
        Set_Changed(4UL, bTest_MSEL(CInt(Val(cboM_MSEL.Text))))
    End Sub

    Private Sub nudM_HCDT_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudM_HCDT.ValueChanged
        If bProcessing Then Exit Sub
        Set_Changed(16UL, True)
    End Sub

    Private Sub nudM_MRC_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudM_MRC.ValueChanged
        If bProcessing Then Exit Sub
        Set_Changed(1UL, True)
    End Sub

    Private Sub nudM_MHC_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudM_MHC.ValueChanged
        If bProcessing Then Exit Sub
        Set_Changed(2UL, True)
    End Sub

    Private Sub nudM_WTemp_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudM_WTemp.ValueChanged
        If bProcessing Then Exit Sub
        Set_Changed(256UL, True)
    End Sub

    ''' <summary>
    ''' Checking one radio button also unchecks its partner, so both handlers fire and set the same
    ''' bit.
    ''' </summary>
    Private Sub rbtnM_CW_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnM_CW.CheckedChanged
        Set_Changed(32UL, True)
    End Sub

    Private Sub rbtnM_CCW_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnM_CCW.CheckedChanged
        Set_Changed(32UL, True)
    End Sub

    Private Sub rbtnM_EN_High_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnM_EN_High.CheckedChanged
        Set_Changed(512UL, True)
    End Sub

    Private Sub rbtnM_EN_Low_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnM_EN_Low.CheckedChanged
        Set_Changed(512UL, True)
    End Sub

    Private Sub cboM_ClockType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboM_ClockType.SelectedIndexChanged
        Set_Changed(64UL, True)
    End Sub

    Private Sub cboM_ClockIOF_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboM_ClockIOF.SelectedIndexChanged
        Set_Changed(128UL, True)
    End Sub

    ''' <summary>
    ''' The user ID is bit 19 for SPEED and bit 17 otherwise. Every edit is flagged valid, including
    ''' one that empties the box.
    ''' </summary>
    Private Sub mskUserID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskUserID.TextChanged
        Dim ulChgd As ULong

        If iMDrive_Type = SPEED Then
            ulChgd = 524288UL
        Else
            ulChgd = 131072UL
        End If
        Set_Changed(ulChgd, True)
    End Sub

    ''' <summary>
    ''' Returns unless something is flagged as changed or the form is initializing. A SPEED drive
    ''' whose button reads "Accept" only records completion. Otherwise, when no forced type is set,
    ''' a command byte is chosen from the checked menu view and sent through SPI_Send_Recv. The
    ''' first reply byte decides whether the controls are taken as the new stored values.
    ''' </summary>
    Private Sub btnSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSet.Click
        Dim ByteOut As Integer
        Dim iVal As Integer

        If ulChanged <= 0 And Not bInitializing Then Exit Sub
        If iMDrive_Type = SPEED Then
            If btnSet.Text = "Accept" Then
                bDone = True
                btnSet.Text = "Set"
            Else
                UseWaitCursor = True
                If Len(strForceType) = 0 Then
                    ' In factory mode the polling timer is stopped and the code waits 500 ms
                    ' before sending.
                    If bFactory And Timer3.Enabled Then
                        Timer3.Stop()
                        Delay_MSec(500)
                        lblMessages.Text = ""
                    End If

                    ' The menu-specific commands apply only when sVer is 3 or higher; below that
                    ' 128 is sent. For example, Motor with bMForce off gives 128 + 1 + 32 = 161,
                    ' and PN_SN gives 162.
                    iVal = 128 'Set default to read output config
                    bSet = True
                    If sVer >= 3 Then
                        ' The defaults dialog is skipped for two specific user IDs and when
                        ' bShowSP_DfltMsg is off. bSet is set True beforehand and tested after the
                        ' dialog; if it is False, nothing is sent and the prompt flag is turned
                        ' back on.
                        If UCase(Trim(mskUserID.Text)) <> "VELLENO" And UCase(Trim(mskUserID.Text)) <> "SEM" And bShowSP_DfltMsg Then
                            frmDefaults.ShowDialog(Me)
                        Else
                            bSet = True
                        End If
                        If mnuMotor.Checked Then
                            iVal += 1
                            If Not bMForce Then iVal += 32
                        ElseIf mnuOptions.Checked Then
                            iVal = 167
                        ElseIf mnuPN_SN.Checked Then
                            iVal = iVal + 32 + 2
                        End If
                    End If
                    If bSet Then
                        ByteOut = iSet_Output(iVal, 0)
                        SPI_Send_Recv(iVal, ByteOut)
                    Else
                        bShowSP_DfltMsg = True
                    End If
                End If
                ' This check runs even when strForceType blocked sending, and then reads whatever
                ' SPI_Input already holds. Any other reply byte is reported as a lost connection.
                If SPI_Input(1) = Asc("U") Or SPI_Input(1) = Asc("u") Or SPI_Input(1) = Asc("S") Or SPI_Input(1) = Asc("s") Then
                    Init_Values()
                    ' The 1-second delay separates storing the values from reading the current
                    ' view back.
                    Delay_MSec(1000)
                    Recall_Current_View()
                Else
                    Comm_Fault(COMM_LOST)
                End If
                UseWaitCursor = False
            End If

        Else
            ' On a non-SPEED drive the checked menu chooses the command: PN_SN 162, Motor 129 or
            ' 161 depending on bMForce, Options 161 up to revision 30.02 and 167 after it, and 128
            ' otherwise.
            If Len(strForceType) = 0 Then
                bSet = True
                If mnuPN_SN.Checked Then
                    iVal = 162
                ElseIf mnuMotor.Checked Then ' Motor Arrays
                    iVal = 129
                    If Not bMForce Then iVal += &H20
                ElseIf mnuOptions.Checked Then
                    If sRev <= 30.02 Then
                        iVal = 161
                    Else
                        iVal = 167
                    End If
                Else
                    iVal = 128 'Set default to read output config
                    If sVer >= 3 And (UCase(Trim(mskUserID.Text)) <> "VELLENO" And UCase(Trim(mskUserID.Text)) <> "SEM") And bShowMD_DfltMsg Then
                        frmDefaults.ShowDialog(Me)
                    End If

                End If

                If bSet Then
                    ByteOut = iSet_Output(iVal, 0)
                    SPI_Send_Recv(iVal, ByteOut)
                Else
                    bShowMD_DfltMsg = True
                End If


            End If
            ' Here an unrecognised reply leaves the stored values unchanged and raises no fault.
            If SPI_Input(1) = Asc("M") Or SPI_Input(1) = Asc("F") Or SPI_Input(1) = Asc("H") Or SPI_Input(1) = Asc("L") Or SPI_Input(1) = Asc("l") Then
                Init_Values()
                Delay_MSec(1000)
                Recall_Current_View()
            End If
            UseWaitCursor = False
        End If
        ' Calling with 0 returns the caption to regular weight, with the button enabled only if no
        ' fault word is set.
        Set_SET_Button(0)
    End Sub

    ''' <summary>
    ''' Copies the accepted control values into the stored settings after a successful Set, then
    ''' calls Clear_Colors. The SPEED and other drive types store different field sets, and the PWM,
    ''' part, serial and option fields are stored for both.
    ''' </summary>
    Private Sub Init_Values()
        Dim ADCMode As Integer
        Dim Index As Integer


        If iMDrive_Type = SPEED Then
            lACCL = CLng(Val(txtA.Text))
            lVM = CLng(Val(txtVM.Text))
            lVI = CLng(Val(txtVI.Text))
            iMRC = CInt(nudS_MRC.Value)
            iMHC = CInt(nudS_MHC.Value)
            lHCDT = Convert.ToInt64(nudS_HCDT.Value)
            lMSDT = Convert.ToInt64(nudS_MSDT.Value)

            If rbtnA1_A2.Checked Then
                If rbtnA1.Checked Then
                    ADCMode = 0
                Else
                    ADCMode = 1
                End If
            Else
                ADCMode = 2
            End If

            ' All four ADC source slots are copied, not only the one now selected.
            For Index = 0 To 3
                lFullScale(Index) = lFS(Index)
                lCenter(Index) = lCtr(Index)
                iDB(Index) = CInt(lDBd(Index))
                lAverage(Index) = lAVG(Index)
            Next

            If rbtnA1_A2.Checked Then
                iINP_Mode = &H0 'A2 Not enabled
            Else
                iINP_Mode = &H1 'A2 Enabled
            End If
            ' iINP_Mode bits: bit 0 is set when rbtnA1_A2 is unchecked. A1 uses 2 for 0–10 V, 4
            ' for current and 8 for 4–20, and its 0–5 V choice clears bits 1–3. Bit 6 marks CCW.
            ' A2 uses 16, 32 and 128, and its 0–5 V choice clears bits 4, 5 and 7. For example, A1
            ' 4–20 with CCW and A2 0–10 V, with rbtnA1_A2 unchecked, gives 1+4+8+64+16 = 93.
            If rbtnA1_0_5.Checked Then
                iINP_Mode = iINP_Mode And &HFFFFFFF1  'Set Up Mode =0,5 V.
            ElseIf rbtnA1_0_10.Checked Then
                iINP_Mode = iINP_Mode Or 2  'Set Up Mode =0,10 V.
            Else
                iINP_Mode = iINP_Mode Or 4   'Set Up Mode = 0,20 mA.
                If rbtnA1_4_20.Checked Then 'Set Up Mode = 4,20 mA.
                    iINP_Mode = iINP_Mode Or 8
                Else                        'Set Up Mode = 0, 0.20 mA.
                    iINP_Mode = iINP_Mode And &HFFFFFFF7   ' 0, 0.20 mA.
                End If
            End If

            If rbtnS_CCW.Checked Then iINP_Mode = iINP_Mode Or &H40
            If rbtnA2_0_5.Checked Then
                iINP_Mode = iINP_Mode And &HFFFFFF4F  'Set Up Mode =0,5 V.
            ElseIf rbtnA2_0_10.Checked Then
                iINP_Mode = iINP_Mode Or 16  'Set Up Mode =0,10 V.
            Else
                iINP_Mode = iINP_Mode Or 32   'Set Up Mode = 0,20 mA.
                If rbtnA2_4_20.Checked Then 'Set Up Mode = 4,20 mA.
                    iINP_Mode = iINP_Mode Or 128
                Else                        'Set Up Mode = 0, 0.20 mA.
                    iINP_Mode = iINP_Mode And &HFFFFFF7F   ' 0, 0.20 mA.
                End If
            End If

            If chkInvDir.Checked = False Then
                iInvDir = 0 'Not Inverted.
            Else
                iInvDir = 1
            End If
            If chkInvStep.Checked = False Then
                iInvStp = 0 'Not Inverted.
            Else
                iInvStp = 1
            End If
            ' The output clock byte is the list index plus 128 for an inverted direction and 64
            ' for an inverted step. For example, index 1 with only the direction inverted gives
            ' 129.
            iOut_CLKTYP = cboS_OC_TYP.SelectedIndex + (iInvDir * 128) + (iInvStp * 64)
            iStepW = CInt(nudS_OC_StepW.Value)
            iDebounce = CInt(nudSwDebounce.Value)
            iWarnTemp = CInt(nudS_WTemp.Value)
        Else
            iMRC = CInt(nudM_MRC.Value)
            iMHC = CInt(nudM_MHC.Value)
            iMSEL = CInt(Val(cboM_MSEL.Text))
            lHCDT = Convert.ToInt64(nudM_HCDT.Value)
            If rbtnM_CW.Checked Then
                iDIR = 0
            Else
                iDIR = 1
            End If

            iCLKTYP = cboM_ClockType.SelectedIndex
            iCLKIOF = cboM_ClockIOF.SelectedIndex
            iWarnTemp = CInt(nudM_WTemp.Value)
            If rbtnM_EN_High.Checked Then
                iEnable = 1
            Else
                iEnable = 0
            End If
        End If

        ' The PWM, part, serial and option fields are stored for both drive types from their
        ' shared controls.
        iPWMMSK = CInt(Val(txtMSK.Text))
        iPWMPER = CInt(nudPER.Value)
        iPWMSFRQ = CInt(Val(txtSFRQ.Text))
        iPWMCTL = CInt(Val(txtCTL.Text))
        strPartNumber = txtPartNumber.Text
        strSerialNumber = txtSerialNumber.Text
        iOptions(0) = CInt(nudOption_0.Value)
        iOptions(1) = CInt(nudOption_1.Value)
        iOptions(2) = CInt(nudOption_2.Value)
        Clear_Colors()
    End Sub
End Class
