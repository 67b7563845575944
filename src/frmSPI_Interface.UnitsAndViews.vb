' Converts the analog set-points between raw counts out of 1024 and the selected engineering
' units, splits the PWM control register into per-bit boxes, switches the menu panels and starts
' the upgrade wizard. Set-points are held as counts: Show_ADC_Settings loads them into the numeric
' boxes through sSetForUnits, and SetUnits then passes each box through bConvert_Units, which
' turns the box value back into counts with sSetADValue and out again in the target units while
' setting range tooltips. The menu handlers set the settings-selection flags before calling
' Display_Device, and they do nothing while bUpgrading is set. Delay_MSec and the timer ticks give
' waits that keep the form pumping messages.
Imports System.IO.Ports

Partial Public Class frmSPI_Interface
    Inherits System.Windows.Forms.Form

#Region "View/Format"
    ''' <summary>
    ''' Splits iPWMCTL into one text box per bit, showing 1 for a set bit and 0 otherwise; for
    ''' example 5 shows B0=1 and B2=1 with the rest 0. Bit 6 has no box and is skipped, and bit 0 is
    ''' shown but locked against editing.
    ''' </summary>
    Private Sub Set_PWM_Bits(ByVal bAll As Boolean)
        Dim lTmp, lTmpCTL As Integer

        For lTmp = 0 To 7
            lTmpCTL = iPWMCTL And 2 ^ lTmp
            If lTmpCTL > 0 Then lTmpCTL = 1
            If (lTmp <> 6) Then
                Select Case lTmp
                    Case 0
                        txtCTL_B0.Text = lTmpCTL.ToString
                        txtCTL_B0.Enabled = False
                    Case 1
                        txtCTL_B1.Text = lTmpCTL.ToString
                    Case 2
                        txtCTL_B2.Text = lTmpCTL.ToString
                    Case 3
                        txtCTL_B3.Text = lTmpCTL.ToString
                    Case 4
                        txtCTL_B4.Text = lTmpCTL.ToString
                    Case 5
                        txtCTL_B5.Text = lTmpCTL.ToString
                    Case 7
                        txtCTL_B7.Text = lTmpCTL.ToString
                End Select

            End If
        Next

        ' The whole value is written only when no bit-box click is in progress, so the click
        ' handler, which sets bProcessing and writes txtCTL itself, is not overwritten here.
        If Not (bProcessing) Then txtCTL.Text = iPWMCTL.ToString
    End Sub

    ''' <summary>
    ''' Turns a stored count into the units chosen for this source and slot (0 fullscale, 1 center,
    ''' 2 deadband), returning the value and the matching spin increment. For example 512 counts in
    ''' V_0_10 gives 512*10/1024 = 5.0 with a 0.001 step.
    ''' </summary>
    Private Function sSetForUnits(ByVal Src As Integer, ByVal Index As Integer, ByVal lValue As Long) As UNITS
        Dim ad As New UNITS

        If iUnits(Src, Index) = COUNTS Then
            ad.Value = lValue
            ad.Incr = 1
        ElseIf iUnits(Src, Index) = V_0_5 Then
            ad.Value = (lValue * 5) / 1024
            ad.Incr = 0.001
        ElseIf iUnits(Src, Index) = V_0_10 Then
            ad.Value = (lValue * 10) / 1024
            ad.Incr = 0.001
        ElseIf iUnits(Src, Index) = PWM_PERCENT Then
            ad.Value = (lValue * 100) / 1024
            ad.Incr = 0.001
        Else
            ad.Value = (lValue * 20) / 1024
            ad.Incr = 0.01
        End If
        sSetForUnits = ad
    End Function
    ''' <summary>
    ''' Waits about lMSec milliseconds without freezing the form: Timer1 is restarted with that
    ''' interval and DoEvents runs until its tick sets bDelayDone. Zero returns at once. Other event
    ''' handlers can run during the wait.
    ''' </summary>
    Friend Sub Delay_MSec(ByVal lMSec As Integer)
        If (lMSec) Then

            bDelayDone = False
            Timer1.Stop()
            Timer1.Interval = lMSec
            Timer1.Start()
            Do Until bDelayDone
                System.Windows.Forms.Application.DoEvents()
            Loop
        End If
    End Sub
    ''' <summary>
    ''' One-shot: the timer stops itself so that each Delay_MSec call ends on exactly one tick.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Stop()
        bDelayDone = True
    End Sub

    ''' <summary>
    ''' Shows the connection state in lblMessage: black "Connected" text with the port name for
    ''' NO_FAULT, otherwise red text with a short cause and checklist chosen by the fault code. A
    ''' code with no case here shows an empty red message.
    ''' </summary>
    Private Sub Comm_Fault(ByVal iMsg As Integer)
        Dim sMsg, sInfo As String
        Dim sSpace As String
        sMsg = ""
        sInfo = ""
        sSpace = Space(20) & "• "

        If (iMsg = NO_FAULT) Then
            lblMessage.ForeColor = Color.Black
            lblMessage.Text = "Connected - " & PortSetting.Name
        Else
            lblMessage.ForeColor = Color.Red
            sInfo = ""
            Select Case iMsg
                Case COMM_LOST
                    sMsg = "Could not reconnect to SPI Device."
                Case NO_COMM
                    sMsg = "Could not establish communications with an SPI Device."
                    sInfo = "Make sure that:" & vbCrLf & sSpace & "Cable is Connected." & vbCrLf & sSpace & "Power Applied" & vbCrLf & sSpace & """Stopped"" (Speed Control)" & vbCrLf
                Case NOT_CONNECTED
                    sMsg = "Cable not Connected to PC or Drive."
                    sInfo = "Make sure that:" & vbCrLf & sSpace & "Cable is Connected." & vbCrLf & sSpace & "Power Applied to the Drive" & vbCrLf & vbCrLf & "    To verify cable, jumper pins 7 and 10 at Drive end."
                Case NOT_POWERED
                    sMsg = "Drive may not be Powered"
                    sInfo = "Make sure that:" & vbCrLf & sSpace & "Cable is Connected." & vbCrLf & sSpace & "Power Applied to the Drive" & vbCrLf & vbCrLf & "    To verify cable, jumper pins 7 and 10 at Drive end."
                Case LOOP_BACK_CONNECTED
                    sMsg = "Cable has ""Loop-Back"" Connected."
                    sInfo = vbCrLf & "   Remove Jumper between pins 7 and 10." & vbCrLf & "Then make sure that:" & vbCrLf & sSpace & "Cable is Connected to the Drive." & vbCrLf & sSpace & "Power Applied to the Drive" & vbCrLf
                Case ACCESS_DENIED
                    sMsg = "Access denied to selected COM Port."
                    sInfo = "Select Another Comm Port."
                Case UNKNOWN_DRIVE
                    sMsg = "Unknown Drive Type"
            End Select

            ' The label is hidden while its text and position change, then centred horizontally in
            ' the comm group box and placed halfway down the space above cboUSB, using its size
            ' after the new text is set.
            lblMessage.Visible = False
            lblMessage.TextAlign = ContentAlignment.MiddleLeft
            lblMessage.Text = sMsg & vbCrLf & sInfo
            lblMessage.Left = (gbxCommInterface.Width - lblMessage.Width) / 2
            lblMessage.Top = (cboUSB.Top - lblMessage.Height) / 2
            lblMessage.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Re-applies the current units to all three set-point boxes of the active source. Passing the
    ''' same units as source and target leaves the value unchanged and only refreshes labels,
    ''' increments, decimals and tooltips.
    ''' </summary>
    Private Sub SetUnits()
        Dim lTmp As Integer
        For lTmp = 0 To 2
            bConvert_Units(lTmp, iUnits(iADC_Src, lTmp), iUnits(iADC_Src, lTmp))
        Next
    End Sub

    ''' <summary>
    ''' Selects Analog 1: only its group box stays editable. Show_ADC_Settings must run before
    ''' SetUnits, because SetUnits reads back the values it has just loaded.
    ''' </summary>
    Private Sub rbtnA1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnA1.CheckedChanged

        If (rbtnA1.Checked) Then

            gbxA2.Enabled = False
            gbxA1.Enabled = True
            iADC_Src = ADC_SRC_A1
            Show_ADC_Settings()
            SetUnits()
        End If
    End Sub

    Private Sub rbtnA2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnA2.CheckedChanged
        If (rbtnA2.Checked) Then

            gbxA2.Enabled = True
            gbxA1.Enabled = False
            iADC_Src = ADC_SRC_A2
            Show_ADC_Settings()
            SetUnits()
        End If

    End Sub

    Private Sub rbtnA1_A2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnA1_A2.CheckedChanged
        ' Ignored while defaults are being applied, so setting the radio buttons in code does not
        ' reload the boxes halfway through.
        If (bSetting_Defaults) Then Exit Sub
        If (rbtnA1_A2.Checked) Then
            rbtnA1.Visible = True
            rbtnA2.Visible = True
            gbxA1.Visible = True
            gbxA2.Visible = True
            ' Lets the visibility changes above be processed before the A1/A2 choice is read.
            System.Windows.Forms.Application.DoEvents()
            If (rbtnA1.Checked) Then
                gbxA1.Enabled = True
                gbxA2.Enabled = False
                iADC_Src = ADC_SRC_A1
            Else
                gbxA1.Enabled = False
                gbxA2.Enabled = True
                iADC_Src = ADC_SRC_A2
            End If
            Show_ADC_Settings()
            SetUnits()
        End If
    End Sub

    ''' <summary>
    ''' PWM source: the analog selectors and group boxes are hidden, and the boxes are loaded from
    ''' the PWM entries of the arrays.
    ''' </summary>
    Private Sub rbtnPWM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnPWM.CheckedChanged
        If (rbtnPWM.Checked) Then

            rbtnA1.Visible = False
            rbtnA2.Visible = False
            gbxA1.Visible = False
            gbxA2.Visible = False
            iADC_Src = ADC_SRC_PWM
            Show_ADC_Settings()
            SetUnits()
        End If
    End Sub
    ''' <summary>
    ''' Reads a set-point box (0 fullscale, 1 center, 2 deadband) and converts its display value
    ''' back to counts for the given units. Units are tested as bit flags in the order COUNTS,
    ''' volts, percent, and anything else is treated as 0-20 mA. For example 2.5 in V_0_5 gives
    ''' CLng(2560)/5 = 512, and 10 mA gives 10/20*1024 = 512.
    ''' </summary>
    Private Function sSetADValue(ByVal Index As Integer, ByVal iUnits As Integer) As Single
        Dim sOutput As Single
        Dim sTmp As Single
        ' With Resume Next, a failing statement is skipped and sOutput keeps what it held, which
        ' is 0 if nothing was assigned.
        On Error Resume Next
        Select Case Index
            Case 0
                sTmp = CType(nudFS.Value, Single)
            Case 1
                sTmp = CType(nudC.Value, Single)
            Case 2
                sTmp = CType(nudDB.Value, Single)
        End Select
        If (iUnits And COUNTS) Then
            sOutput = sTmp
        ElseIf (iUnits And (V_0_5 Or V_0_10)) Then
            If (iUnits And V_0_5) Then
                sOutput = CType((sTmp * 1024), Long) / 5
            Else
                sOutput = CType((sTmp * 1024), Long) / 10
            End If
        ElseIf (iUnits And PWM_PERCENT) Then
            sOutput = CType((sTmp * 1024), Long) / 100
        Else
            sOutput = sTmp / 20 * 1024
        End If
        On Error GoTo 0
        sSetADValue = sOutput
    End Function
    ''' <summary>
    ''' Re-expresses one set-point box in new units and reports whether the result lies inside the
    ''' allowed range. The box value is first turned into counts with the old units, then scaled
    ''' into the new ones. Limits follow a common pattern: one unit step is full range divided by
    ''' 1024, fullscale may reach 1023 steps, center 1022 steps and deadband 255 steps. The units
    ''' are stored in iUnits for the source chosen by the radio buttons.
    ''' </summary>
    Private Function bConvert_Units(ByVal Index As Integer, ByVal iFromUnits As Integer, ByVal iToUnits As Integer) As Boolean
        Dim sCurValue, sFS_CTR_Min, sFS_CTR_Max, sDB_Max As Single
        Dim iDec As Integer
        Dim sIncr As Single
        Dim sMsg, sName As String
        Dim sSrc As String
        Dim iHndl As Integer
        Dim sDigFS_Max As Single
        Dim sDig_Min As Single
        sMsg = ""
        sName = ""
        bConvert_Units = False
        ' Firmware below version 3 keeps a single unit row, index 0; later versions use rows 0, 1
        ' and 2 for Analog 1, Analog 2 and PWM.
        If (sVer < 3) Then
            sCurValue = sSetADValue(Index, iFromUnits)
            iHndl = 0
        Else
            If (rbtnA1_A2.Checked) Then
                If (rbtnA1.Checked) Then
                    iHndl = 0
                Else
                    iHndl = 1
                End If
            Else
                iHndl = 2
            End If
            sCurValue = sSetADValue(Index, iFromUnits)
        End If
        Select Case iToUnits
            Case COUNTS
                sDigFS_Max = 1023
                sFS_CTR_Max = 1022
                ' In counts, a 4-20 mA input cannot go below count 205, and fullscale must stay at
                ' least one count above it, so the minimums become 205 and 206 instead of 0 and 1.
                ' This applies to whichever analog input is selected.
                If (rbtnA1_A2.Checked And rbtnA1.Checked) Then
                    If (rbtnA1_4_20.Checked) Then
                        sFS_CTR_Min = 206
                        sDig_Min = 205
                    Else
                        sFS_CTR_Min = 1
                        sDig_Min = 0
                    End If
                Else
                    If (rbtnA2_4_20.Checked) Then
                        sFS_CTR_Min = 206
                        sDig_Min = 205
                    Else
                        sFS_CTR_Min = 1
                        sDig_Min = 0
                    End If
                End If
                sDB_Max = 255
                sName = "Cts"
                sIncr = 1
                iDec = 0
            Case V_0_5
                ' One step of 0-5 V is 5/1024 V, so fullscale may reach 1023 steps, about 4.995 V,
                ' and deadband 255 steps, about 1.245 V.
                sFS_CTR_Min = 0.0048828125
                sDigFS_Max = sFS_CTR_Min * 1023
                sFS_CTR_Max = sFS_CTR_Min * 1022
                sDig_Min = 0
                sDB_Max = sFS_CTR_Min * 255
                sName = "Volts"
                sIncr = 0.001
                iDec = 3
                sCurValue = sCurValue / 1024 * 5

            Case V_0_10
                sFS_CTR_Min = 0.009765625
                sDigFS_Max = sFS_CTR_Min * 1023
                sFS_CTR_Max = sFS_CTR_Min * 1022
                sDig_Min = 0
                sDB_Max = sFS_CTR_Min * 255
                sName = "Volts"
                sIncr = 0.001
                iDec = 3
                sCurValue = sCurValue / 1024 * 10

            Case MA_4_20
                ' The 4 mA floor is 205 steps of 20/1024 mA, about 4.004 mA, and the lowest
                ' fullscale is 206 steps. sFS_CTR_Min is rescaled last because the lines before it
                ' need the single step size.
                sFS_CTR_Min = 0.01953125
                sDigFS_Max = sFS_CTR_Min * 1023
                sFS_CTR_Max = sFS_CTR_Min * 1022
                sDB_Max = sFS_CTR_Min * 255
                sDig_Min = sFS_CTR_Min * 205
                sFS_CTR_Min = sFS_CTR_Min * 206

                sName = "mA"
                sIncr = 0.01
                iDec = 2
                sCurValue = sCurValue / 1024 * 20
            Case MA_0_20
                sFS_CTR_Min = 0.01953125
                sDigFS_Max = sFS_CTR_Min * 1023
                sFS_CTR_Max = sFS_CTR_Min * 1022
                sDB_Max = sFS_CTR_Min * 255
                sDig_Min = 0
                sName = "mA"
                sIncr = 0.01
                iDec = 2
                sCurValue = sCurValue / 1024 * 20

            Case PWM_PERCENT
                sFS_CTR_Min = 0.09765625
                sFS_CTR_Max = sFS_CTR_Min * 1022
                sDigFS_Max = sFS_CTR_Min * 1023
                sDB_Max = sFS_CTR_Min * 255
                sDig_Min = 0

                sName = " %"
                sIncr = 0.001
                iDec = 3
                sCurValue = sCurValue / 1024 * 100
        End Select

        ' The new units are recorded before the box is rewritten, so later conversions start from
        ' them.
        iUnits(iHndl, Index) = iToUnits
        Select Case Index
            Case 0
                lblFS_Units.Text = sName
                nudFS.Value = sCurValue
                nudFS.Increment = sIncr
                nudFS.DecimalPlaces = iDec
                ' The range test uses a different window for each box: fullscale from the
                ' fullscale minimum to 1023 steps, center from the digital minimum to 1022 steps,
                ' deadband from 0 to 255 steps.
                If (sCurValue >= sFS_CTR_Min And sCurValue <= sDigFS_Max) Then bConvert_Units = True
            Case 1
                lblC_Units.Text = sName
                nudC.Value = sCurValue
                nudC.Increment = sIncr
                nudC.DecimalPlaces = iDec
                If (sCurValue >= sDig_Min And sCurValue <= sFS_CTR_Max) Then bConvert_Units = True
            Case 2
                lblDB_Units.Text = sName
                nudDB.Value = sCurValue
                nudDB.Increment = sIncr
                nudDB.DecimalPlaces = iDec
                If (sCurValue >= 0 And sCurValue <= sDB_Max) Then bConvert_Units = True
        End Select

        If (rbtnA1_A2.Checked) Then
            If (rbtnA1.Checked) Then
                sSrc = "Analog 1 "
            Else
                sSrc = "Analog 2 "
            End If
        Else
            sSrc = "PWM "
            ' The PWM source always reports success, whatever the range test found.
            bConvert_Units = True
        End If

        ' The increment's text is used as the numeric format for the tooltip limits; counts use
        ' "0", so whole numbers are shown.
        If (sIncr = 1) Then
            sMsg = "0"
        Else
            sMsg = sIncr.ToString
        End If
        Select Case Index
            Case 0
                TTP.SetToolTip(nudFS, sSrc & "Fullscale: " & Format(sFS_CTR_Min, sMsg) & " to " & Format(sDigFS_Max, sMsg) & " " & sName)
            Case 1
                TTP.SetToolTip(nudC, sSrc & "Center: " & Format(sDig_Min, sMsg) & " to " & Format(sFS_CTR_Max, sMsg) & " " & sName)
            Case 2
                TTP.SetToolTip(nudDB, sSrc & "Deadband: 0 to " & Format(sDB_Max, sMsg) & " " & sName)
        End Select


    End Function
    ''' <summary>
    ''' Loads the three set-point boxes and the input filter from lFullScale, lCenter, iDB and
    ''' lAverage for the active source. Each count goes through sSetForUnits once for the value and
    ''' once for the increment.
    ''' </summary>
    Private Sub Show_Analog_Settings()
        Dim lAccel, lDecel As Long
        lAccel = lFullScale(iADC_Src)
        nudFS.Value = sSetForUnits(iADC_Src, 0, lAccel).Value
        nudFS.Increment = sSetForUnits(iADC_Src, 0, lAccel).Incr
        lAccel = lCenter(iADC_Src)
        nudC.Value = sSetForUnits(iADC_Src, 1, lAccel).Value
        nudC.Increment = sSetForUnits(iADC_Src, 1, lAccel).Incr

        lAccel = iDB(iADC_Src)
        nudDB.Value = sSetForUnits(iADC_Src, 2, lAccel).Value
        nudDB.Increment = sSetForUnits(iADC_Src, 2, lAccel).Incr
        lDecel = lAverage(iADC_Src)
        nudInpFilter.Value = lDecel
        Exit Sub
    End Sub
    ''' <summary>
    ''' Same loading as Show_Analog_Settings, but from lFS, lCtr, lDBd and lAVG; the radio-button
    ''' handlers use this one before SetUnits.
    ''' </summary>
    Private Sub Show_ADC_Settings()
        Dim lAccel, lDecel As Long
        lAccel = lFS(iADC_Src)
        nudFS.Value = sSetForUnits(iADC_Src, 0, lAccel).Value
        nudFS.Increment = sSetForUnits(iADC_Src, 0, lAccel).Incr
        lAccel = lCtr(iADC_Src)
        nudC.Value = sSetForUnits(iADC_Src, 1, lAccel).Value
        nudC.Increment = sSetForUnits(iADC_Src, 1, lAccel).Incr

        lAccel = lDBd(iADC_Src)
        nudDB.Value = sSetForUnits(iADC_Src, 2, lAccel).Value
        nudDB.Increment = sSetForUnits(iADC_Src, 2, lAccel).Incr
        lDecel = lAVG(iADC_Src)
        nudInpFilter.Value = lDecel
        Exit Sub
    End Sub

#End Region

#Region "Menus"
    ''' <summary>
    ''' Shows each panel only when its menu item is checked; the main item opens either the motor
    ''' panel or the speed-control panel depending on iMDrive_Type.
    ''' </summary>
    Private Sub HidePanels()
        gbxCommInterface.Visible = mnuComm.Checked
        gbxMotorInterface.Visible = (mnuMain.Checked) And (iMDrive_Type <> SPEED)
        gbxSpeedControlInterface.Visible = (mnuMain.Checked) And (iMDrive_Type = SPEED)
        gbxPN_SN_Interface.Visible = mnuPN_SN.Checked
        gbxPWM_Interface.Visible = mnuMotor.Checked
        gbxOptions_Interface.Visible = mnuOptions.Checked
        gbxUpgrade_Interface.Visible = mnuUpgrade.Checked
    End Sub
    ''' <summary>
    ''' Returns to port selection: the port is closed, the connection flag is cleared, only the comm
    ''' panel is shown, and the view, recall, upgrade, motor and options menus are disabled or
    ''' hidden until the next connect.
    ''' </summary>
    Private Sub mnuComm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuComm.Click

        If Not (bUpgrading) Then
            If (Comm.IsOpen) Then Comm.Close()
            bConnected = False
            btnConnect.Enabled = True
            UncheckMenus()

            mnuComm.Checked = True
            HidePanels()
            GetCommandLineSettings()
            cboUSB.Enabled = True
            cboParallel.Enabled = True
            btnConnect.Enabled = False
            btnConnect.Enabled = True
            mnuView.Enabled = False
            mnuAnalog.Visible = False
            mnuRecall.Enabled = False
            mnuUpgrade.Enabled = False
            tssMotor.Visible = False
            mnuMotor.Visible = False
            tssOptions.Visible = False
            mnuOptions.Visible = False
        End If


    End Sub
    ''' <summary>
    ''' Clears every view check so that each handler can check exactly one item before calling
    ''' HidePanels.
    ''' </summary>
    Private Sub UncheckMenus()
        mnuComm.Checked = False
        mnuMain.Checked = False
        mnuAnalog.Visible = False
        mnuPN_SN.Checked = False
        mnuMotor.Checked = False
        mnuOptions.Checked = False
        mnuUpgrade.Checked = False

    End Sub
    ''' <summary>
    ''' Opens the main view. All settings-selection flags are cleared before Display_Device reads
    ''' the device with request code 64.
    ''' </summary>
    Private Sub mnuMain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMain.Click
        If Not (bUpgrading) Then
            bPWM_Settings = False
            bOPTNS_Settings = False
            bPNSN_Settings = False
            UncheckMenus()
            mnuMain.Checked = True
            mnuAnalog.Visible = True
            HidePanels()
            If (iMDrive_Type = SPEED) Then
                pnlSpeedControlInterface.Visible = False
                gbxSpeedControlInterface.Visible = True
            Else
                gbxMotorInterface.Visible = True
            End If

            Display_Device(True, 64)
        End If
    End Sub

    ''' <summary>
    ''' Opens the part/serial view with only bPNSN_Settings set. Cut, delete and paste are enabled
    ''' only when bShow_PNSN allows editing.
    ''' </summary>
    Private Sub mnuPN_SN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPN_SN.Click
        If Not (bUpgrading) Then
            UncheckMenus()
            mnuPN_SN.Checked = True
            HidePanels()
            bPWM_Settings = False
            bOPTNS_Settings = False
            bPNSN_Settings = True
            Display_Device(True, 34)
            If (bShow_PNSN) Then
                tsmCut.Enabled = True
                tsmDelete.Enabled = True
                tsmPaste.Enabled = True
            Else
                tsmCut.Enabled = False
                tsmDelete.Enabled = False
                tsmPaste.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the PWM view: bPWM_Settings is the only flag set when Display_Device is called with
    ''' code 33.
    ''' </summary>
    Private Sub mnuMotor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMotor.Click
        If Not (bUpgrading) Then
            UncheckMenus()
            mnuMotor.Checked = True
            HidePanels()
            bPWM_Settings = True
            bOPTNS_Settings = False
            bPNSN_Settings = False
            Display_Device(True, 33)
        End If



    End Sub

    ''' <summary>
    ''' Opens the options view with only bOPTNS_Settings set before Display_Device is called with
    ''' code 39.
    ''' </summary>
    Private Sub mnuOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptions.Click


        If Not (bUpgrading) Then
            UncheckMenus()
            mnuOptions.Checked = True
            HidePanels()
            bPWM_Settings = False
            bOPTNS_Settings = True
            bPNSN_Settings = False
            Display_Device(True, 39)
        End If
    End Sub
    ''' <summary>
    ''' Asks for confirmation, then decides whether the connected drive may be upgraded. bUPGRADE
    ''' starts false and becomes true only if the reported type letter matches iMDrive_Type, or the
    ''' type byte is 36, so a mismatch does not start the wizard.
    ''' </summary>
    Private Sub mnuUpgrade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUpgrade.Click
        Dim vAns As DialogResult
        Dim lTmp, lPlace As Integer
        Dim sString As String
        bUPGRADE = False

        vAns = MDMsgBox("Are you Sure you want" & vbCrLf & "to Upgrade?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Upgrade")
        If (vAns = DialogResult.Yes) Then
            bPWM_Settings = False
            ' With bMForce set, the serial number and the four PWM bytes are read and saved to the
            ' INI file before the upgrade, and the selection flags are switched for each read and
            ' restored afterwards. If either read fails, the defaults set just above are saved.
            If (bMForce) Then
                strSN_PWM_InfoFile = strStart_Dir & "\UPGD_PWM_Info.INI"

                strDrvType = Chr(SPI_Input(1))
                Dim bTmpPNSN As Boolean = bPNSN_Settings
                Dim bTmpPWM As Boolean = bPWM_Settings
                bPNSN_Settings = True
                bPWM_Settings = False
                strTmpSN = "No SN"
                iTmpMSK = 0
                iTmpPER = 0
                iTmpSFRQ = 0
                iTmpCTL = 0
                If (iGetSettings(False, 34) = 0) Then
                    sString = ""
                    ' The serial number comes from bytes 39-53, or 36-50 in a speed control's
                    ' layout. Bytes of 255 are dropped, and an all-255 result keeps "No SN".
                    For lPlace = If(iMDrive_Type = SPEED, 36, 39) To If(iMDrive_Type = SPEED, 50, 53)
                        If (SPI_Input(lPlace) <> 255) Then sString = sString & Chr(SPI_Input(lPlace))
                    Next

                    If (Len(sString) > 0) Then strTmpSN = sString
                    bPNSN_Settings = False
                    bPWM_Settings = True
                    ' The PWM read is attempted only after the serial read succeeds; its bytes 4
                    ' to 7 hold the mask, period, frequency and control values.
                    If (iGetSettings(False, 33) = 0) Then
                        iTmpMSK = SPI_Input(4)
                        iTmpPER = SPI_Input(5)
                        iTmpSFRQ = SPI_Input(6)
                        iTmpCTL = SPI_Input(7)
                    End If

                End If
                iniSN_PWM_Settings.UPGD_Set_PWM_Info()

                bPNSN_Settings = bTmpPNSN
                bPWM_Settings = bTmpPWM

            End If

            ' Without a forced type, the device is queried and its reply byte 1 gives the type
            ' letter; otherwise the forced type's first character is put into that byte so that
            ' the same Select decides.
            If Len(strForceType) = 0 Then
                lTmp = iSet_Output(224, 5)
                SPI_Send_Recv(224, lTmp)
            Else
                SPI_Input(1) = Asc(strForceType)
            End If
            Select Case SPI_Input(1)

                Case Asc("M"), Asc("F"), Asc("H"), Asc("L"), Asc("l"), Asc("h")
                    If (iMDrive_Type = MDRIVE) Then bUPGRADE = True

                Case Asc("U"), Asc("u"), Asc("S"), Asc("s")
                    If (iMDrive_Type = SPEED) Then bUPGRADE = True

                Case 36
                    bUPGRADE = True
            End Select
            Start_Upgrade()
        End If

    End Sub
    ''' <summary>
    ''' Sets up the upgrade wizard when bUPGRADE is set. bUpgrading makes every menu handler do
    ''' nothing, the main menu is disabled, and both SPI buffers are reallocated as 101 fresh
    ''' elements. The step texts 0-8 are indexed by iStep_Num, which starts at 0.
    ''' </summary>
    Private Sub Start_Upgrade()
        Const SPACE As String = "     "
        If (bUPGRADE) Then
            UncheckMenus()
            HidePanels()
            mnuUpgrade.Checked = True
            gbxUpgrade_Interface.Visible = True

            txtPrevVer.Text = ""
            txtUpgdVer.Text = ""
            txtSer_Num.Text = ""
            ' The PWM values saved per serial are read back from this file after the upgrade,
            ' also on a blank board, which comes here without the Upgrade menu.
            strSN_PWM_InfoFile = strStart_Dir & "\UPGD_PWM_Info.INI"
            bUpgrading = True
            btnFactory.Visible = False
            btnSet.Visible = False
            lblUserID.Visible = False
            mskUserID.Visible = False
            lblFault.Visible = False
            cboFault.Visible = False
            MainMenu.Enabled = False
            btnNext.Visible = True
            btnPrevious.Visible = True
            ReDim SPI_Output(100)
            ReDim SPI_Input(100)
            Select Case iMDrive_Type
                Case SPEED
                    strSPI_Type = "Speed Control"
                    iUpgdType = MDO_UPGRADE

                Case MDRIVE
                    strSPI_Type = "Motor Interface"
                    iUpgdType = MDM_UPGRADE

                ' An unrecognised drive is recorded as type 3 and uses the generic upgrade path.
                Case Else
                    strSPI_Type = "Unknown"
                    iMDrive_Type = 3
                    iUpgdType = MDX_UPGRADE
            End Select
            ReDim strUpgd_Msgs(8)
            txtUpgdMsg.ForeColor = Color.Blue
            strUpgd_Msgs(0) = "Welcome to the:" & vbCrLf & SPACE & strSPI_Type & " UPGRADER" & vbCrLf & SPACE & "Press NEXT to Continue"
            strUpgd_Msgs(1) = "Step 1 - Reminder:" & vbCrLf & SPACE & "Press CANCEL Button if need to Save Settings"
            strUpgd_Msgs(2) = "Step 2:" & vbCrLf & SPACE & "Upgrade File Selected"
            strUpgd_Msgs(3) = "Step 3:" & vbCrLf & SPACE & "Connect SPI Cable to " & strSPI_Type
            strUpgd_Msgs(4) = "Step 4:" & vbCrLf & SPACE & "Power Up or Cycle Power to " & strSPI_Type
            strUpgd_Msgs(5) = "Step 5:" & vbCrLf & SPACE & "Establishing COMM with " & strSPI_Type
            strUpgd_Msgs(6) = "Step 6:" & vbCrLf & SPACE & "Press UPGRADE Button to Start"
            strUpgd_Msgs(7) = "Step 7:" & vbCrLf & SPACE & "Press ABORT to Abort Upgrade"
            strUpgd_Msgs(8) = "Step 8:" & vbCrLf & SPACE & "Reseting " & strSPI_Type & vbCrLf & SPACE & "Press DONE, then Select Port/Reconnect"
            iMsg_Dir = MSG_PREV
            iStep_Num = 0

            txtUpgdMsg.Text = strUpgd_Msgs(iStep_Num)
            btnNext.Enabled = True
        End If
    End Sub

#End Region

#Region "Action"

    ''' <summary>
    ''' Re-reads the device for whichever view is checked: the motor view uses request 1, or 33 with
    ''' bMForce, options 39, part/serial 34, and anything else 0. ulChanged is cleared afterwards
    ''' because the boxes then match the device.
    ''' </summary>
    Private Sub Recall_Current_View()
        Dim iTmp As Integer
        Me.UseWaitCursor = True
        If (mnuMotor.Checked) Then
            iTmp = 1
            If bMForce Then iTmp = iTmp + 32


        ElseIf (mnuOptions.Checked) Then
            iTmp = 39
        ElseIf (mnuPN_SN.Checked) Then
            iTmp = 34
        Else
            iTmp = 0
        End If
        Display_Device(True, iTmp)
        ulChanged = 0
        Me.UseWaitCursor = False

    End Sub
    Private Sub mnuRecall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRecall.Click
        ' In factory mode with Timer3 running, the timer is stopped and 600 ms pass, with messages
        ' pumped, before the device is re-read.
        If (bFactory And Timer3.Enabled) Then
            Timer3.Stop()
            Delay_MSec(600)
        End If
        lblMessages.Text = ""
        Clear_Colors()

        ' Fault and change masks are cleared and the Set button is updated before the reload, so
        ' the form starts from an unchanged state.
        ulFault = 0
        ulChanged = 0
        Set_SET_Button(ulChanged)
        Recall_Current_View()
        btnSet.Focus()
    End Sub

#End Region

    ''' <summary>
    ''' One-shot: stops itself and sets bDone for code waiting on Timer2.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Timer2.Stop()
        bDone = True

    End Sub

    ''' <summary>
    ''' Toggles one bit of the control value. The bit number is the 9th character of the box name,
    ''' so txtCTL_B5 gives 5. The bit is cleared and then ORed with the new value: for example 37
    ''' with B2 switched to 0 gives 37 And Not 4 = 33. bProcessing blocks re-entry and stops
    ''' Set_PWM_Bits from overwriting txtCTL meanwhile.
    ''' </summary>
    Private Sub txtCTL_B1_5_7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCTL_B5.Click, txtCTL_B3.Click, txtCTL_B2.Click, txtCTL_B7.Click, txtCTL_B4.Click, txtCTL_B1.Click
        Dim iTmp As Integer
        Dim lNewCTL, lCurCTL As Long
        Dim lNewCHG As ULong
        If Not bProcessing Then
            bProcessing = True
            iTmp = Val(Mid(sender.name, 9, 1))

            If (sender.text = "1") Then
                sender.text = "0"
                lNewCTL = 0
            Else
                sender.text = "1"
                lNewCTL = 1
            End If
            sender.refresh()
            lCurCTL = Val(txtCTL.Text)
            lCurCTL = lCurCTL And (Not (2 ^ iTmp))
            lCurCTL = lCurCTL Or (lNewCTL * (2 ^ iTmp))
            ' The change flag passed to Set_Changed depends on the drive type, and it is 0 when
            ' the new value equals the old text.
            If (iMDrive_Type = SPEED) Then
                lNewCHG = 8388608
            Else
                lNewCHG = 8192
            End If
            If (lCurCTL.ToString = txtCTL.Text) Then lNewCHG = 0
            txtCTL.Text = lCurCTL.ToString
            Set_Changed(lNewCHG, True)

            bProcessing = False
        End If

    End Sub

    ''' <summary>
    ''' Packs reverse into the high nibble and forward into the low nibble of the mask: REV 3 and
    ''' FOR 5 give 16*3+5 = 53. The guard keeps a change made while this runs from repeating the
    ''' update.
    ''' </summary>
    Private Sub nudMSK_REV_FOR_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudMSK_FOR.ValueChanged, nudMSK_REV.ValueChanged
        Dim iTmp As Integer
        If Not bProcessing Then
            bProcessing = True
            iTmp = CInt(16 * nudMSK_REV.Value + nudMSK_FOR.Value)
            txtMSK.Text = iTmp.ToString


            bProcessing = False
        End If
    End Sub

End Class
