' Streams a firmware file to the drive over SPI as part of the upgrade wizard, calibrates an
' analog input, shows a live velocity and A/D readout, and handles several settings controls.
' Every device exchange follows the same order: load strComm_Str if text is needed, call
' iSet_Output with a command, pass its return value to SPI_Send_Recv, then read the reply from
' SPI_Input. The upgrade loop and the Cancel/Abort handler share the bUpgrading flag, and
' Application.DoEvents inside the loop lets an Abort click run while a transfer is in progress.
' Settings handlers record edits by OR-ing bits into ulChanged or by calling Set_Changed.
Option Explicit On

Partial Public Class frmSPI_Interface
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns the first value into "high nibble.low nibble" and appends the second as two hex
    ''' digits, so iVal1 = &amp;H23 and iVal2 = &amp;H5 give "2.3.05".
    ''' </summary>
    Private Function strBinary_2_Text(ByVal iVal1 As Integer, ByVal iVal2 As Integer) As String
        'Two values. One significant, other not, convert to more
        'human readable format

        Dim strNew As String = ""
        Dim strTmp As String

        ' If either value is &HFF or more, including exactly 255, nothing is built and the result
        ' is an empty string.
        If iVal1 < &HFF Then
            strTmp = Format((iVal1 And &HF0) / 16, "0") & "." & Format(iVal1 And &HF, "0")
            If iVal2 < &HFF Then
                strTmp = strTmp & "." & Microsoft.VisualBasic.Right("00" & Hex(iVal2), 2)
                strNew = strTmp
            End If
        End If

        Return strNew

    End Function

    ''' <summary>
    ''' The action depends on the wizard step in iStep_Num. SAVE_STP ends the wizard, UPGD_STP
    ''' starts the transfer, and any other step either aborts a running transfer or closes the
    ''' wizard after one.
    ''' </summary>
    Private Sub btnUpgd_Cncl_Click(sender As System.Object, e As System.EventArgs) Handles btnUpgd_Cncl.Click
        Dim btnX As Button
        Dim iRtns As Integer

        btnX = btnUpgd_Cncl

        If iStep_Num = SAVE_STP Then
            'was cancel
            Call End_UpGd()

        ElseIf iStep_Num = UPGD_STP Then
            'Did upgrade?
            If iStep_Num = WELCOME Then
                'Done?
                pbrPercent.Value = 0
                Call End_UpGd()
            Else
                'get next step?
                iStep_Num = iStep_Num + 1
                ' The step is advanced before the transfer, and bUPGRADE_Drive advances it again
                ' when it succeeds. The Previous and Next buttons are hidden so the step cannot
                ' change while data is being sent.
                txtUpgdMsg.Text = strUpgd_Msgs(iStep_Num)      'next step message
                btnX.Focus()
                btnX.Text = "Abort"
                btnNext.Visible = False
                btnPrevious.Visible = False

                ' bUpgd_OK is kept after this call, because the closing branch below sends the
                ' "::r" command only when the last transfer succeeded.
                bUpgd_OK = bUPGRADE_Drive()

                If bUpgd_OK = False Then
                    bUpgrading = False
                    Write_ERROR(UPGD_FAILED)
                Else
                    ' SelectionColor applies to the SelectedText that follows it, so "Cycle
                    ' Power!" is inserted in blue and the text after it in black. This replaces
                    ' the message that bUPGRADE_Drive left in the box.
                    txtUpgdMsg.Text = ""
                    txtUpgdMsg.SelectionStart = 0
                    txtUpgdMsg.SelectedText = "Upgrade... Done." & vbCrLf & vbCrLf
                    txtUpgdMsg.SelectionColor = Color.Blue
                    txtUpgdMsg.SelectedText = "Cycle Power!" & vbCrLf & vbCrLf
                    txtUpgdMsg.SelectionColor = Color.Black
                    txtUpgdMsg.SelectedText = "Press DONE"
                End If
            End If
        Else
            ' A click here while bUpgrading is set is the Abort. Clearing the flag ends the send
            ' loop in bUPGRADE_Drive, which then sends its own end-of-file record and shows
            ' "Aborted".
            btnX.Focus()
            btnX.Text = "Cancel"
            If bUpgrading = True Then
                bUpgrading = False
                Write_ERROR(UPGD_ABORTED)
                btnNext.Visible = False
                btnPrevious.Visible = False
            Else
                'Read upgrade count...
                If bUpgd_OK = True Then
                    ' "::r" goes out with command &H80. A reply of &H24 in SPI_Input(1) is the
                    ' value this file treats as success everywhere; 36 is the same number. Only
                    ' then is there a one-second wait and a request to reconnect.
                    strComm_Str = "::r"
                    iRtns = iSet_Output(&H80, &H4)
                    SPI_Send_Recv(&H80, iRtns)

                    If SPI_Input(1) = &H24 Then
                        Call Delay_MSec(1000)
                        bReconnect = True
                    End If
                End If

                Call End_UpGd()
                ' The PWM values saved for this serial number before the upgrade go back into the
                ' Motor Settings view, marked for Set.
                If bReconnect And bMForce Then
                    ' The flag is cleared first so the restore runs once. mnuMotor_Click runs
                    ' before the fields are written, so the iTmp values replace whatever it puts
                    ' into them.
                    bReconnect = False
                    mnuMotor_Click(Nothing, Nothing)
                    UPGD_Get_PWM_Info()
                    txtMSK.Text = iTmpMSK.ToString
                    nudPER.Value = iTmpPER
                    txtSFRQ.Text = iTmpSFRQ.ToString
                    txtCTL.Text = iTmpCTL.ToString
                End If
            End If
        End If

        btnX = Nothing

    End Sub

    ''' <summary>
    ''' Returns True only when the end-of-file record is reached. The sequence is: open the file,
    ''' send "::e" and wait 20 seconds, check the device is ready, then send the qualifying records
    ''' one at a time until the end-of-file record, a failed send or an abort.
    ''' </summary>
    Private Function bUPGRADE_Drive() As Boolean
        Dim iLoopCntr As Integer
        Dim iRtns As Integer
        Dim iSendLine As Integer
        Dim iStatus As Integer
        Dim lError As Long
        Dim lTimer As Double

        ' With Resume Next, a statement that raises an error is skipped and execution goes on with
        ' the next line. This covers cases such as an out-of-range progress value.
        On Error Resume Next
        ' Only a file sent through to its end-of-file record counts as upgraded.
        bUPGRADE_Drive = False
        ' Both buffers hold indexes 0 to 100. The code below reads bytes 1 and 3 of each reply.
        ReDim SPI_Output(0 To 100)
        ReDim SPI_Input(0 To 100)
        bUpgrading = True


        Dim lLineSize As Long
        Dim lTotal_Bytes As Long
        Dim lVal As Long
        Dim strHexLine As String
        Dim strHexNum As String
        Dim strNewLine As String


        lTotal_Bytes = 0
        iSendLine = 0
        ' If the file does not open, no command is sent, the file is not closed here, and the
        ' result stays False.
        If bOpen_Upgd_File() = True Then
            txtUpgdMsg.Text = "Upgrading..."

            ' The reply is checked against 36, which equals the &H24 tested elsewhere.
            strComm_Str = "::e"
            iRtns = iSet_Output(128, 4)
            SPI_Send_Recv(128, iRtns)
            If SPI_Input(1) = 36 Then
                'examine line and send
                Me.UseWaitCursor = True
                Me.Focus()
                Delay_MSec(20000)
                Me.UseWaitCursor = False
                Me.Focus()

                ' The record stream starts only if the poll returns &H24 with a zero status byte
                ' in SPI_Input(3).
                iRtns = iSet_Output(64, iRtns)
                SPI_Send_Recv(64, iRtns)
                If SPI_Input(1) = &H24 And SPI_Input(3) = 0 Then
                    Delay_MSec(50)

                    ' The start time is taken only in factory mode, where each progress update
                    ' shows the elapsed seconds.
                    If bFactory = True Then
                        lTimer = DateAndTime.Timer
                    End If
                    'bUpgrading = active, user hasn't aborted
                    While EOF(iUpgd_FileNum) = False And bUpgrading = True
                        strNewLine = LineInput(iUpgd_FileNum)

                        ' Lines are read as Intel HEX records: character 1 is ':', 2-3 the byte
                        ' count, 4-7 the address, 8-9 the record type and 10 onward the data.
                        ' Lines that do not start with ':' are skipped without a DoEvents call.
                        If Mid(strNewLine, 1, 1) = ":" Then
                            'Valid line
                            lVal = lHex2Dec(Mid(strNewLine, 8, 2))
                            Select Case lVal
                                Case 0
                                    'Record Data
                                    'The next line sent will cause an update
                                    If lVal = 0 Then
                                        strHexNum = Mid(strNewLine, 4, 4)
                                        lError = lHex2Dec(strHexNum)
                                        ' Data records are sent only after a type-2 record whose
                                        ' data does not start with "0" (iStatus = 1), or at
                                        ' address &H4000 and above while iStatus is 0. iStatus
                                        ' starts at 0, so with no type-2 record yet, address 3FF0
                                        ' is skipped and 4000 is sent.
                                        If iStatus = 1 Or (iStatus = 0 And lError >= &H4000) Then
                                            strHexLine = Mid(strNewLine, 2, 2)
                                            lLineSize = lHex2Dec(strHexLine)
                                            lTotal_Bytes = lTotal_Bytes + lLineSize
                                            If lLineSize > 0 Then
                                                Dim sngPercent As Single
                                                ' Only the bytes of records actually sent count
                                                ' toward progress. For example, 1,600 bytes sent of
                                                ' an lFile_Size of 6,400 gives 25. Any result above
                                                ' 100 is held at 100 so the bar's maximum is not
                                                ' exceeded.
                                                sngPercent = (lTotal_Bytes / lFile_Size) * 100
                                                If sngPercent > 100 Then
                                                    sngPercent = 100
                                                End If
                                                pbrPercent.Value = sngPercent
                                                txtUpgdMsg.Text = "Upgrading... "
                                                txtUpgdMsg.Text = txtUpgdMsg.Text & Format(sngPercent, " ##0") & "%"

                                                If bFactory = True Then
                                                    txtUpgdMsg.Text = txtUpgdMsg.Text & vbCrLf & "Addr: "

                                                    ' The displayed address has the segment flag as a
                                                    ' prefix: " 01" when iStatus is 1, " 00" otherwise.
                                                    If iStatus = 1 Then
                                                        txtUpgdMsg.Text = txtUpgdMsg.Text & " 01" & strHexNum
                                                    Else
                                                        txtUpgdMsg.Text = txtUpgdMsg.Text & " 00" & strHexNum
                                                    End If
                                                    txtUpgdMsg.Text = txtUpgdMsg.Text & " : " & CInt(DateAndTime.Timer - lTimer).ToString & " Secs"
                                                End If

                                                ' A nonzero iSendLine marks the current record for
                                                ' sending. It is cleared after each send attempt.
                                                iSendLine = -1
                                            End If
                                        End If
                                    End If

                                Case 2
                                    'Extended Segment Address
                                    If lVal = 2 Then
                                        iSendLine = -1
                                        ' Every type-2 record is sent. Its first data character
                                        ' sets iStatus, which controls which of the following data
                                        ' records are sent.
                                        If Mid(strNewLine, 10, 1) = "0" Then
                                            iStatus = 0
                                        Else
                                            iStatus = 1
                                        End If
                                    End If

                                ' An end-of-file record is marked for sending only when iDrvType
                                ' is DRV_NONE. It still ends the loop below either way.
                                Case 1
                                    'Send EOF only for drive type 1
                                    If iDrvType = DRV_NONE Then iSendLine = -1
                            End Select
                            If iSendLine <> 0 Then
                                'Send file line
                                iLoopCntr = 50
                                ' Polls readiness up to 50 times at 100 ms intervals, about 5
                                ' seconds in all. When the count runs out, the send below is still
                                ' attempted.
                                Do Until iLoopCntr = 0
                                    iRtns = iSet_Output(64, iRtns)
                                    SPI_Send_Recv(64, iRtns)
                                    If SPI_Input(1) = &H24 Then Exit Do
                                    Delay_MSec(100)
                                    iLoopCntr = iLoopCntr - 1
                                Loop

                                Delay_MSec(50)

                                iSendLine = 0
                                ' Records are sent with a trailing null character. A failed send
                                ' leaves the loop with the result still False. In factory mode the
                                ' status byte is shown as two hex digits in angle brackets.
                                If bSend_Line(strNewLine & vbNullChar) = False Then

                                    If bFactory = True Then
                                        txtUpgdMsg.Text = txtUpgdMsg.Text & " <" & Microsoft.VisualBasic.Right("00" & Hex(SPI_Input(3)), 2) & ">"
                                    Else
                                        txtUpgdMsg.Text = "Failed"
                                    End If

                                    Exit While
                                End If
                            End If

                            ' Reaching the end-of-file record counts as success whether or not
                            ' that record was sent to this drive type.
                            If lVal = 1 Then
                                txtUpgdMsg.Text = "Done"
                                bUPGRADE_Drive = True
                                strComm_Str = ""
                                Exit While
                            End If


                            ' Lets the form repaint and lets an Abort click reach
                            ' btnUpgd_Cncl_Click between records.
                            Application.DoEvents()
                        End If
                    End While

                End If
            End If

            ' bUpgrading is False here only if the Abort handler cleared it. A fixed end-of-file
            ' record is then sent after a 200 ms pause.
            If bUpgrading = False Then

                strNewLine = ":00000001FF" & vbNullChar
                Delay_MSec(200)
                bSend_Line(strNewLine)
                txtUpgdMsg.Text = "Aborted"

            ElseIf bUPGRADE_Drive Then

                ' On success the step moves on and the button becomes DONE. When control returns,
                ' the caller replaces the message text with its own.
                bUpgrading = False


                iStep_Num = iStep_Num + 1
                txtUpgdMsg.Text = strUpgd_Msgs(iStep_Num)      'next step message

                btnUpgd_Cncl.Focus()
                btnUpgd_Cncl.Text = "DONE"
                Application.DoEvents()

            End If

            ' Runs after every attempt once the file has opened, whether it succeeded, failed or
            ' was aborted: the bar is filled, a beep sounds and the file is closed.
            pbrPercent.Value = 100

            Beep()
            Dim afilenums(0 To 0) As Integer                                      'just 1 file

            afilenums(0) = iUpgd_FileNum
            ' FileClose accepts an array of file numbers; here it holds only the upgrade file.
            FileClose(afilenums)


        Else
        End If

        On Error GoTo 0

    End Function

    ''' <summary>
    ''' Sends one text line with command &amp;H80, then polls with &amp;H40 until the device
    ''' answers. Returns True only for &amp;H24 with a zero status byte in SPI_Input(3), and calls
    ''' Write_ERROR(LOST_COMM) in every other case.
    ''' </summary>
    Private Function bSend_Line(ByVal strNewLine As String) As Boolean
        Dim iRtns As Integer
        Dim bRtns As Boolean

        bRtns = False
        bComm_Ok = False

        strComm_Str = strNewLine
        iRtns = iSet_Output(&H80, 4)
        SPI_Send_Recv(&H80, iRtns)
        If SPI_Input(1) = 36 Then
            Do
                ' The poll interval is 50 ms when the port name starts with "C" and 16 ms
                ' otherwise. The loop has no retry limit and ends only when SPI_Input(1) is
                ' nonzero.
                If Mid(PortSetting.Name, 1, 1) = "C" Then
                    Delay_MSec(50)
                Else
                    Delay_MSec(16)
                End If
                iRtns = iSet_Output(&H40, iRtns)
                SPI_Send_Recv(&H40, iRtns)
            Loop Until SPI_Input(1) <> &H0

            ' A nonzero reply that is not &H24, or a nonzero status byte, counts as a
            ' lost-communication failure.
            If SPI_Input(1) = &H24 And SPI_Input(3) = 0 Then
                Delay_MSec(50)        '50 worked better

                bRtns = True
            Else
                bRtns = False
                Write_ERROR(LOST_COMM)      'world not ending error
            End If
        Else
            Write_ERROR(LOST_COMM)      'world not ending error

        End If

        bSend_Line = bRtns
    End Function

    ''' <summary>
    ''' Two phases. The first tracks the highest and lowest readings while the input is moved, until
    ''' bDone is set or a read fails. The second averages 50 readings at rest to get the center and
    ''' the dead band. Full scale is then the center plus the smaller of the two spans.
    ''' </summary>
    Private Sub mnuInitialize_Click(sender As System.Object, e As System.EventArgs) Handles mnuInitialize.Click

        'Tared, averaged and set points for driver, FS, center and dead band set.

        Const iCmnd As Integer = 8

        Dim bCheck As Boolean
        Dim bEnable As Boolean
        Dim dblTimer As Double
        Dim iNdx As Integer
        Dim iRtns As Integer
        Dim strTmp As String

        Dim dblSaveFS As Double
        Dim dblSaveC As Double
        Dim dblSaveDB As Double

        Dim iMaxVal As Integer
        Dim iMinVal As Integer
        Dim iCtrMax As Integer
        Dim iCtrMin As Integer
        Dim iRetries As Integer
        Dim lCenter As Long
        Dim lA2D_Cnt As Long
        Dim lAvg As Long

        Dim lA2D As Long

        bAbort = False
        btnExit.Text = "Abort"
        bInitializing = True

        ' The Set button's enabled and bold state are saved so they can be restored after a failed
        ' read or an Abort.
        bEnable = btnSet.Enabled
        bCheck = btnSet.Font.Bold
        Call Set_SET_Button(0)

        btnSet.Text = "Accept"
        btnSet.Enabled = True
        nudFS.ForeColor = Color.Blue
        nudC.ForeColor = Color.Blue
        nudDB.ForeColor = Color.Blue

        ' The displayed values are saved because the loops overwrite these controls live. They are
        ' put back only on Abort.
        dblSaveFS = nudFS.Value
        dblSaveC = nudC.Value
        dblSaveDB = nudDB.Value

        lblFS.Text = "MAX"
        lblC.Text = "CTR"
        lblDB.Text = "MIN"

        lAvg = lAverage(0)

        iNdx = 0

        lblFS.Text = "MAX"
        lblC.Text = "CTR"
        lblDB.Text = "MIN"

        ' Channel index 1 is used unless rbtnA1_A2 is checked together with rbtnA1.
        If rbtnA1_A2.Checked = True Then
            If rbtnA1.Checked = True Then
                iNdx = 0
            Else
                iNdx = 1
            End If
        Else
            iNdx = 1
        End If


        lAvg = lAverage(iNdx)

        pgrbInitializing.Style = ProgressBarStyle.Marquee
        pgrbInitializing.Value = 10
        pgrbInitializing.Visible = True
        bDone = False

        Timer2.Stop()

        Dim iEx As Single
        ' The log10 of the averaging count decides the timeout. Counts up to 5 (log 0.699),
        ' including 0 where the log is negative infinity, get 30 seconds. Counts up to 50 get 65
        ' seconds. Larger counts leave Timer2 stopped, so the user must press Accept.
        iEx = CSng(Math.Log(CDbl(lAvg)) / Math.Log(10))

        Select Case iEx
            Case Is < 0.7
                Timer2.Interval = 30000
                Timer2.Start()
            Case Is < 1.7
                Timer2.Interval = 65000
                Timer2.Start()
            Case Is < 2.7
                Timer2.Interval = 65000
            Case Else
                Timer2.Interval = 65000
        End Select
        strTmp = lblMessages.Text
        If Timer2.Enabled Then
            lblMessages.Text = Format(Timer2.Interval / 1000, "0 Seconds Remaining")
            dblTimer = DateAndTime.Timer
        Else
            lblMessages.Text = "Press Accept when done"
        End If
        iRtns = 0
        ' Max starts at 0 and min at 1023, so the first valid reading in that range replaces both.
        iMaxVal = 0
        iMinVal = 1023
        lA2D_Cnt = 0

        ' Nothing in this method sets bDone, so the first phase runs until another handler,
        ' reached through DoEvents, sets it, or a read fails.
        Do Until bDone = True Or iRtns <> 0
            Application.DoEvents()
            lA2D_Cnt = lA2D_Cnt + 1

            'done yet?
            iRtns = iGetSettings(False, iCmnd)
            If iRtns = 0 Then
                ' The first lAvg + 1 readings are discarded. With lAvg = 4, readings 1 to 5 are
                ' ignored and tracking starts at reading 6.
                If lA2D_Cnt > lAvg + 1 Then

                    'valid mode?
                    If SPI_Input(2) < &H80 Then

                        ' A reading is byte 2 times 256 plus byte 3. Replies whose byte 2 is &H80
                        ' or more are skipped.
                        lA2D = SPI_Input(2) * &H100 + SPI_Input(3)
                        'new min or max
                        If lA2D > iMaxVal Then
                            iMaxVal = lA2D
                        End If
                        If lA2D < iMinVal Then
                            iMinVal = lA2D
                        End If

                        If iMaxVal >= iMinVal Then
                            lCenter = Math.Abs((iMaxVal - iMinVal) \ 2)
                        End If

                        ' While the input is moved, FS shows the running maximum, C the current
                        ' reading and DB the running minimum, converted by sSetForUnits. The
                        ' labels read MAX, CTR and MIN.
                        nudFS.Value = sSetForUnits(iNdx, 0, iMaxVal).Value
                        nudC.Value = sSetForUnits(iNdx, 1, lA2D).Value
                        nudDB.Value = sSetForUnits(iNdx, 2, iMinVal).Value
                    End If
                End If
            Else
                Exit Do
            End If
            If Timer2.Enabled Then
                lblMessages.Text = Format((Timer2.Interval / 1000) - (DateAndTime.Timer - dblTimer), "0 Seconds Remaining")
            End If
        Loop

        ' The second phase runs only if the first ended without a read error or an Abort.
        If iRtns = 0 And bAbort = False Then
            'Processed indexed values

            iCtrMax = 0
            iCtrMin = 1023
            lCenter = 0
            lA2D_Cnt = 1
            iRetries = 3
            ' Collects 50 valid center samples (the count starts at 1 and exits above 50). The
            ' loop gives up on the fourth reading with the high bit set, on a failed read or on
            ' Abort.
            Do Until False
                'done yet?
                If Timer2.Enabled Then
                    lblMessages.Text = Format((Timer2.Interval / 1000) - (DateAndTime.Timer - dblTimer), "0 Seconds Remaining")
                End If
                Application.DoEvents()
                iRtns = iGetSettings(False, iCmnd)
                If iRtns = 0 Then
                    'valid mode?
                    If SPI_Input(2) < &H80 Then
                        lA2D = SPI_Input(2) * &H100 + SPI_Input(3)
                        lCenter = lCenter + lA2D
                        'new min or max
                        If lA2D > iCtrMax Then
                            iCtrMax = lA2D
                        End If
                        If lA2D < iCtrMin Then
                            iCtrMin = lA2D
                        End If
                        lA2D_Cnt = lA2D_Cnt + 1
                    Else
                        If iRetries > 0 Then
                            iRetries = iRetries - 1
                        Else
                            Exit Do
                        End If
                    End If
                End If
                If lA2D_Cnt > 50 Or iRtns <> 0 Or bAbort Then Exit Do
            Loop

            ' The count starts at 1, so dividing by lA2D_Cnt - 1 averages exactly the samples
            ' summed. For example, 50 samples totalling 25,000 give a center of 500.
            If lA2D_Cnt > 1 And bAbort = False Then

                'Get average
                lCenter = lCenter \ (lA2D_Cnt - 1)

                If iRtns = 0 Then

                    ' The spans are measured from the average center. With max 900, min 200 and
                    ' center 500, the spans are 400 and 300, so the smaller, 300, is kept and full
                    ' scale becomes 800.
                    iMaxVal = Math.Abs(iMaxVal - lCenter)
                    iMinVal = Math.Abs(iMinVal - lCenter)

                    If iMinVal < iMaxVal And iMinVal > 0 Then
                        iMaxVal = iMinVal
                    End If

                    bInitializing = False
                    btnSet.Enabled = True
                    ' Bits 8 to 10 of ulChanged mark full scale, center and dead band as changed,
                    ' and the Set button is enabled for Accept.
                    ulChanged = ulChanged Or &H700UL

                    ' The dead band is the spread of the resting samples. The raw counts go into
                    ' lDBd, lCtr and lFS, and the unit-converted values go into the controls.
                    nudDB.Value = sSetForUnits(iNdx, 2, iCtrMax - iCtrMin).Value
                    lDBd(iNdx) = iCtrMax - iCtrMin

                    nudC.Value = sSetForUnits(iNdx, 1, lCenter).Value
                    lCtr(iNdx) = lCenter

                    ' A full scale above &H400 is reduced by one count only, so center 600 with
                    ' span 425 gives 1025 and is stored as 1024.
                    If iMaxVal + lCenter > &H400 Then
                        iMaxVal = iMaxVal - 1
                    End If

                    nudFS.Value = sSetForUnits(iNdx, 0, iMaxVal + lCenter).Value
                    lFS(iNdx) = iMaxVal + lCenter

                End If
            End If

            ' ShowFault also receives zero after a successful run.
            ShowFault(iRtns)
        Else
            If bAbort = False Then
                ShowFault(1)                                'Comm error
            End If
        End If

        ' The saved Set button state is restored only when a read failed and there was no Abort.
        If bAbort = False Then

            If iRtns <> 0 Then
                btnSet.Enabled = bEnable
                Call Set_SET_Button(bCheck)
            End If
        End If

        lblFS.Text = "FS"
        lblC.Text = "C"
        lblDB.Text = "DB"

        ' On Abort the original FS, C and DB values and the Set button emphasis are restored.
        If bAbort = True Then
            nudFS.Value = dblSaveFS
            nudC.Value = dblSaveC
            nudDB.Value = dblSaveDB
            Call Set_SET_Button(bCheck)
        End If
        lblMessages.Text = strTmp
        btnSet.Text = "Set"
        btnExit.Text = "Exit"
        bInitializing = False

        pgrbInitializing.Style = ProgressBarStyle.Continuous
        pgrbInitializing.Value = 0
        pgrbInitializing.Visible = False

    End Sub

    ''' <summary>
    ''' The velocity must be shown before the &amp;H48 exchange overwrites SPI_Input. Show_A2D then
    ''' puts its value in front of the velocity text, so the label reads the A/D count followed by
    ''' the velocity.
    ''' </summary>
    Private Sub Timer3_Tick(sender As System.Object, e As System.EventArgs) Handles Timer3.Tick

        SPI_Send_Recv(&H63, iSet_Output(&H63, 0))
        Call Show_Velocity()

        SPI_Send_Recv(&H48, iSet_Output(&H48, 0))
        Call Show_A2D()

    End Sub


    Private Sub Show_Velocity()

        Dim lVel As Long

        ' Bytes 4 to 6 form a 24-bit count divided by 1.67772, and a zero in byte 7 makes the
        ' result negative. For bytes 1, 0, 0: 65,536 / 1.67772 ≈ 39,062.5, which is stored as
        ' 39,063.
        lVel = (CLng(SPI_Input(4)) * 65536.0 + CLng(SPI_Input(5)) * &H100 + CLng(SPI_Input(6))) / 1.67772
        If SPI_Input(7) = 0 Then lVel = lVel * -1
        lblMessages.Text = Format(lVel, "#,##0")

    End Sub

    Private Sub Show_A2D()

        Dim lVal As Long
        ' Byte 2 times 256 plus byte 3, followed by three spaces, is put in front of the existing
        ' label text.
        lVal = (CLng(SPI_Input(2)) * &H100) + CLng(SPI_Input(3))
        lblMessages.Text = Format(lVal, "#,##0   ") & lblMessages.Text

    End Sub

    Private Sub lblMessages_Click(sender As System.Object, e As System.EventArgs) Handles lblMessages.Click

        ' Each click switches the half-second readout on or off. Switching it off replaces the
        ' reading with "OFF".
        If Timer3.Enabled = False Then
            Timer3.Interval = 500
            Timer3.Enabled = True
        Else
            Timer3.Enabled = False
            lblMessages.Text = "OFF"
        End If

    End Sub



    Private Sub chkNoSave_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkNoSave.CheckedChanged

        Dim ulTmp As ULong

        ' Changes made while bProcessing is set are not recorded.
        If bProcessing = True Then Exit Sub
        If iMDrive_Type = SPEED Then
            ulTmp = &HF00000UL
        Else
            ulTmp = &H3C00UL
        End If
        ' For speed drives the mask is bits 20 to 23, otherwise bits 10 to 13. When the box
        ' matches bNoSave again, only the Set button emphasis is removed, and the bits stay set.
        If chkNoSave.Checked <> bNoSave Then
            ' Adds to ulChanged; the mask depends on the drive type.
            ulChanged = ulChanged Or ulTmp
            Call Set_SET_Button(1)
        Else
            Call Set_SET_Button(0)
        End If

    End Sub

    Private Sub mnuSave_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles mnuSave.MouseUp
        ' The setup is written to a fixed file name in strStart_Dir that depends on the drive
        ' type. Other drive types save nothing.
        If iMDrive_Type = MDRIVE Then
            strMD_SetupFile = strStart_Dir & "\MotorSetup.mot"
            MD_WriteSetupInfo()
            Add_FileHistory(strMD_SetupFile)
        ElseIf iMDrive_Type = SPEED Then
            strSPC_SetupFile = strStart_Dir & "\SpeedControl.OSC"
            SPC_WriteSetupInfo()
            Add_FileHistory(strSPC_SetupFile)
        End If

    End Sub

    Private Sub mnuOpen_Click(sender As System.Object, e As System.EventArgs) Handles mnuOpen.Click
        Dim result As DialogResult
        Dim strTmp As String

        strTmp = ""
        If iMDrive_Type = MDRIVE Then
            strTmp = strStart_Dir & "\MotorSetup.mot"
        ElseIf iMDrive_Type = SPEED Then
            strTmp = strStart_Dir & "\SpeedControl.OSC"
        Else
            strTmp = ""
        End If

        ' drGet_File receives the default path for the drive type. Setup is loaded and added to
        ' the history only when it returns DialogResult.Yes.
        result = drGet_File(OPEN_FILE, iMDrive_Type, strTmp)
        If result = DialogResult.Yes Then
            If iMDrive_Type = MDRIVE Then
                MD_GetSetupInfo()
                Add_FileHistory(strMD_SetupFile)
            ElseIf iMDrive_Type = SPEED Then
                SPC_GetSetupInfo()
                Add_FileHistory(strSPC_SetupFile)
            End If
        End If

    End Sub


    Private Sub nudRange_ValueChanged(sender As Object, e As System.EventArgs) Handles nudRange.ValueChanged

        Dim dblTemp As Decimal

        dblTemp = nudRange.Value

        ' Ranges 1 to 9 set the velocity limits, with limits shrinking as the range number rises
        ' up to 8. In range 1 the maximum is 60,000 for half/full-step or direct drives and
        ' 100,000 otherwise. Any other value leaves the previous limits in place.
        If dblTemp = 1 Then
            lVMin = 200
            If iDrvType = DRV_HLF_FUL Or iDrvType = DRV_DIRECT Then
                lVMax = 60000
            Else
                lVMax = 100000
            End If
        ElseIf dblTemp = 2 Then
            lVMin = 100     '@=0, 18
            lVMax = 50000       '=9, 9000
        ElseIf dblTemp = 3 Then
            lVMin = 50

            lVMax = 25000            '=9, 4500
        ElseIf dblTemp = 4 Then
            lVMin = 20

            lVMax = 10000            '=9, 1800
        ElseIf dblTemp = 5 Then
            lVMin = 10

            lVMax = 5000            '=9, 900
        ElseIf dblTemp = 6 Then
            lVMin = 5

            lVMax = 2500            '=9, 450
        ElseIf dblTemp = 7 Then

            lVMin = 2           '=9
            lVMax = 1000            '9, 180
        ElseIf dblTemp = 8 Then

            lVMin = 1          '=13
            lVMax = 500           '13,  90
        ElseIf dblTemp = 9 Then

            lVMin = 1
            lVMax = 5000000
        End If
        ' The tooltips show the new limits for both velocity boxes.
        With TTP
            .SetToolTip(txtVM, "Maximum Velocity: " & Format(lVMin, "") & " to " & Format(lVMax, "") & " steps/sec")
            .SetToolTip(txtVI, "Initial Velocity: " & Format(lVMin, "") & " to " & Format(lVMax, "") & " steps/sec")
        End With

        ' Marks bits 0 to 2 as changed, then rechecks both velocities once the new limits are in
        ' place.
        Call Set_Changed(7UL, True)

        Call VI_Changed()
        Call VM_Changed()

    End Sub

    Private Sub DCLT_Changed(sender As Object, e As System.EventArgs) Handles rbtnDecel.CheckedChanged
        ' &H400000000 is bit 34. The event fires both when this button becomes checked and when it
        ' becomes unchecked.
        Call Set_Changed(&H400000000UL, True)

    End Sub

    Private Sub DrvMode_Changed(sender As Object, e As System.EventArgs) Handles rbtnFullStp.CheckedChanged
        ' &H800000000 is bit 35, set each time the full-step button's checked state changes.
        Call Set_Changed(&H800000000UL, True)
    End Sub



End Class
