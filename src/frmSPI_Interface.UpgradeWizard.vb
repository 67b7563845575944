' Runs a step-by-step firmware upgrade wizard on this form, plus some setup-screen housekeeping.
' The Next and Previous buttons move the shared counter iStep_Num in either direction, skip
' SAVE_STP, and then call Process_Nxt_Prev, which shows strUpgd_Msgs for that step and sets the
' buttons. At SEL_FILE the user picks a hex upgrade file, and bGet_Upgd_Ver scans it for version
' and type records. At EST_COMM, moving forward, bEstablish_COMM and then bGet_Serial_Number talk
' to the device over SPI. Each exchange builds strComm_Str, calls iSet_Output and SPI_Send_Recv,
' and then tests bytes in SPI_Input. End_UpGd puts the normal screen back.
Imports SPI_Interface.iniMotorInterface
Imports SPI_Interface.iniSpeedControl
Imports SPI_Interface.StartUpModule

Partial Public Class frmSPI_Interface
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Sets ulChanged to zero and turns field text black again. Only the controls for the current
    ''' iMDrive_Type (SPEED or MDRIVE) are reset, plus the shared group at the end. Any other type
    ''' value resets just the shared group.
    ''' </summary>
    Private Sub Clear_Colors()

        ulChanged = 0
        If iMDrive_Type = SPEED Then
            ' Speed Control
            txtA.ForeColor = Color.Black
            txtD.ForeColor = Color.Black
            txtVM.ForeColor = Color.Black
            txtVI.ForeColor = Color.Black
            nudFS.ForeColor = Color.Black
            nudC.ForeColor = Color.Black
            nudDB.ForeColor = Color.Black
            nudS_MRC.ForeColor = Color.Black
            nudS_MHC.ForeColor = Color.Black
            nudS_HCDT.ForeColor = Color.Black
            cboS_MSEL.ForeColor = Color.Black
            nudS_MSDT.ForeColor = Color.Black
            cboS_OC_TYP.ForeColor = Color.Black
            nudS_OC_StepW.ForeColor = Color.Black
            nudSwDebounce.ForeColor = Color.Black
            nudS_WTemp.ForeColor = Color.Black
            nudRange.ForeColor = Color.Black

        ElseIf iMDrive_Type = MDRIVE Then
            ' Motor
            nudM_MRC.ForeColor = Color.Black
            nudM_MHC.ForeColor = Color.Black
            cboM_MSEL.ForeColor = Color.Black
            nudM_HCDT.ForeColor = Color.Black
            cboM_ClockType.ForeColor = Color.Black
            cboM_ClockIOF.ForeColor = Color.Black
            nudM_WTemp.ForeColor = Color.Black
        End If
        ' These controls belong to both drive types, so they are reset whatever the type.
        txtMSK.ForeColor = Color.Black
        nudPER.ForeColor = Color.Black
        txtSFRQ.ForeColor = Color.Black
        txtCTL.ForeColor = Color.Black
        txtPartNumber.ForeColor = Color.Black
        txtSerialNumber.ForeColor = Color.Black
        nudOption_0.ForeColor = Color.Black
        nudOption_1.ForeColor = Color.Black
        nudOption_2.ForeColor = Color.Black

    End Sub


    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        frmAbout.ShowDialog(Me)
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Save As on mouse-up. When the setup path for the current drive type is still empty, it gets
    ''' a default under strStart_Dir. For example, MDRIVE with an empty strMD_SetupFile gives
    ''' strStart_Dir &amp; "\MotorSetup.mot". Nothing is written unless drGet_File returns
    ''' DialogResult.Yes.
    ''' </summary>
    Private Sub mnuSaveAs_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mnuSaveAs.MouseUp
        Dim drFile_Ret As DialogResult, strFile As String = ""
        If iMDrive_Type = MDRIVE Then
            If strMD_SetupFile.Length = 0 Then
                strMD_SetupFile = strStart_Dir & "\MotorSetup.mot"
            End If
            strFile = strMD_SetupFile
        ElseIf iMDrive_Type = SPEED Then
            If strSPC_SetupFile.Length = 0 Then
                strSPC_SetupFile = strStart_Dir & "\SpeedControl.osc"
            End If
            strFile = strSPC_SetupFile
        Else        ' iMDrive_Type unknown
        End If

        ' If the drive type is unknown, strFile stays empty and neither Select case below matches,
        ' so nothing is written.
        drFile_Ret = drGet_File(SAVE_FILE, iMDrive_Type, strFile)
        If drFile_Ret = DialogResult.Yes Then
            Select Case iMDrive_Type
                Case MDRIVE
                    MD_WriteSetupInfo()
                    ' Add_FileHistory receives the module-level path rather than the local
                    ' strFile, and the write routines take no argument.
                    Add_FileHistory(strMD_SetupFile)
                Case SPEED
                    SPC_WriteSetupInfo()
                    Add_FileHistory(strSPC_SetupFile)
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Switches direction to MSG_NEXT and advances one step. Landing on SAVE_STP moves one step
    ''' further, so the step before SAVE_STP goes straight to the step after it.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        If iMsg_Dir = MSG_PREV Then
            iMsg_Dir = MSG_NEXT
        End If
        txtUpgdMsg.ForeColor = Color.Black
        iStep_Num = iStep_Num + 1
        If iStep_Num = SAVE_STP Then       ' Skipped to reduce Upgd messages.
            iStep_Num = iStep_Num + 1
        End If
        Process_Nxt_Prev(btnNext)

    End Sub


    ''' <summary>
    ''' The first Previous after moving forward flips the direction. From UPGD_STP it steps back two
    ''' here and one more below, three in all, and shows Next again. From any other step it clears
    ''' the shown previous-version and serial fields.
    ''' </summary>
    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        If iMsg_Dir = MSG_NEXT Then
            iMsg_Dir = MSG_PREV
            If iStep_Num = UPGD_STP Then
                iStep_Num = iStep_Num - 2
                btnNext.Visible = True
            Else
                txtPrevVer.Text = ""
                txtSer_Num.Text = ""
            End If
        End If

        ' The zero floor keeps iStep_Num a valid index into strUpgd_Msgs. SAVE_STP is skipped
        ' backwards too, and the message turns blue when that skip happens.
        If iStep_Num > 0 Then
            iStep_Num = iStep_Num - 1
            If iStep_Num = SAVE_STP Then
                iStep_Num = iStep_Num - 1
                txtUpgdMsg.ForeColor = Color.Blue
            End If
        End If

        Process_Nxt_Prev(btnPrevious)

    End Sub

    ''' <summary>
    ''' btnClicked is used only to give focus back to the pressed button at step 0. The first Select
    ''' sets up each step. The second Select runs the device handshake. The last block sets the
    ''' Cancel/Upgrade caption.
    ''' </summary>
    Private Sub Process_Nxt_Prev(ByRef btnClicked As Button)
        Dim drFile_Ret As DialogResult, bOK As Boolean

        ' iStep_Num must already be in range here. Both button handlers adjust it before calling.
        txtUpgdMsg.Text = strUpgd_Msgs(iStep_Num)

        ' Select Case takes the first matching case. A step equal to one of the named constants is
        ' handled by its own case before the Is < 1 and Is > 6 ranges are tried.
        Select Case iStep_Num
            Case SEL_FILE
                btnPrevious.Enabled = True
                ' If the user does not confirm a file, Exit Sub skips the handshake and caption
                ' logic below.
                drFile_Ret = drGet_File(OPEN_FILE, UPGDFILE, strUpgd_File)    ' Does not affect file
                If drFile_Ret = DialogResult.Yes Then
                    ' On a type mismatch, bGet_Upgd_Ver also lowers iStep_Num and writes a red
                    ' message. In that case Next is hidden so that only Previous can be used.
                    bOK = bGet_Upgd_Ver()
                    If bOK Then
                        Application.DoEvents()
                        btnPrevious.Visible = True
                    Else
                        btnPrevious.Visible = True
                        btnNext.Visible = False
                        btnPrevious.Focus()
                    End If
                Else
                    Exit Sub
                End If

            ' No action is taken in the first Select; the second Select handles this step.
            Case EST_COMM
                '   Assume no more input from user, so disable Buttons
            Case CYCL_PWR
                txtUpgdMsg.ForeColor = Color.Blue
            Case Is < 1
                btnPrevious.Enabled = False
                btnPrevious.Visible = True
                btnNext.Visible = True
                btnClicked.Focus()
            Case UPGD_STP
                btnPrevious.Visible = True
                btnNext.Visible = False
            Case Is > 6
                btnPrevious.Visible = False
                btnNext.Visible = False
        End Select

        ' The communication attempt runs only when iMsg_Dir is MSG_NEXT. Both navigation buttons
        ' stay hidden until it succeeds or reports failure.
        Select Case iStep_Num
            Case EST_COMM
                ' Disable Previous, Next buttons
                btnPrevious.Visible = False
                btnNext.Visible = False
                bComm_Ok = False
                If iMsg_Dir = MSG_NEXT Then
                    bOK = bEstablish_COMM()
                    If bOK Then
                        bOK = bGet_Serial_Number()
                        If bOK Then
                            bComm_Ok = True
                            btnPrevious.Visible = True
                            btnNext.Visible = True
                            ' On success the wizard moves one extra step by itself and shows that
                            ' step's message, so the user does not have to click Next again.
                            iStep_Num += 1
                            txtUpgdMsg.Text = strUpgd_Msgs(iStep_Num)
                        End If

                    End If
                    ' On any failure, whether in the handshake or the serial read, the text turns
                    ' red and Previous and Cancel are offered again.
                    If bComm_Ok = False Then
                        txtUpgdMsg.ForeColor = Color.Red
                        txtUpgdMsg.Text = vbCrLf & "          COMM not Established   " & vbCrLf & _
                                          "       Try again (Previous) or CANCEL"
                        btnPrevious.Visible = True
                        btnUpgd_Cncl.Enabled = True
                    End If
                End If
            Case ABRT_STP

        End Select

        ' The Cancel button reads "Upgrade" only at UPGD_STP. Steps above UPGD_STP other than
        ' SAVE_STP keep whatever caption they had.
        If iStep_Num = SAVE_STP Then
            btnUpgd_Cncl.Focus()
            btnUpgd_Cncl.Text = "Cancel"
        ElseIf iStep_Num = UPGD_STP Then
            btnPrevious.Enabled = True
            btnPrevious.Visible = True
            btnNext.Visible = False
            btnUpgd_Cncl.Enabled = True
            btnUpgd_Cncl.Focus()
            btnUpgd_Cncl.Text = "Upgrade"
        ElseIf iStep_Num < UPGD_STP Then
            btnUpgd_Cncl.Text = "Cancel"
        End If

    End Sub

    ''' <summary>
    ''' Stops Timer1, resets the progress bar and message, hides the upgrade panel and shows the
    ''' normal controls and menu again. It then clears bUPGRADE and calls the connect handler with
    ''' Nothing arguments.
    ''' </summary>
    Private Sub End_UpGd()
        Timer1.Enabled = False
        bDelayDone = True
        pbrPercent.Value = 0
        txtUpgdMsg.Text = ""
        gbxUpgrade_Interface.Visible = False
        btnFactory.Visible = True
        btnSet.Visible = True
        lblUserID.Visible = True
        mskUserID.Visible = True
        lblFault.Visible = True
        cboFault.Visible = True
        MainMenu.Enabled = True
        bUPGRADE = False
        btnConnect_Click(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Performs the device handshake. If strForceType is not empty, it returns True without
    ''' touching the device. Otherwise a status read is sent with 64. When a drive type is known and
    ''' matches the first reply byte, a 138-prefixed command and a second read follow. After that,
    ''' "::z" and a second command string are each sent with 128 and followed by a 64 read. Success
    ''' needs reply byte 1 equal to 36 and byte 3 equal to 0 at the end.
    ''' </summary>
    Private Function bEstablish_COMM() As Boolean

        ' With Resume Next, a runtime error inside the sequence just moves on to the next
        ' statement. The result therefore stays False unless the final check is actually reached.
        On Error Resume Next

        Dim iByte2Send As Integer
        Dim bCOMM_Not_Est As Boolean

        Me.UseWaitCursor = True
        bEstablish_COMM = False
        bCOMM_Not_Est = False

        If Len(strForceType) = 0 Then
            iByte2Send = iSet_Output(64, 5)
            SPI_Send_Recv(64, iByte2Send)
            If Len(strDrvTyp) <> 0 Then
                ' Asc takes only the first character of strDrvTyp for the comparison.
                If SPI_Input(1) = Asc(strDrvTyp) Then
                    strComm_Str = Chr(138) & "2956102"
                    iByte2Send = iSet_Output(138, 12)
                    SPI_Send_Recv(138, iByte2Send)
                    If SPI_Input(1) = Asc(strDrvTyp) Then
                        Delay_MSec(100)
                        iByte2Send = iSet_Output(64, iByte2Send)
                        SPI_Send_Recv(64, iByte2Send)
                        If SPI_Input(1) <> 36 Then
                            bCOMM_Not_Est = True
                        End If
                    End If
                End If
            End If

            ' When the drive-type branch did not run, this test reads whatever reply byte the
            ' first 64 read left in SPI_Input(1).
            If bCOMM_Not_Est = False Then
                If SPI_Input(1) = 36 Then
                    Delay_MSec(50)
                    strComm_Str = "::z" : iByte2Send = 4
                    iByte2Send = iSet_Output(128, iByte2Send)
                    SPI_Send_Recv(128, iByte2Send)
                    If SPI_Input(1) = 36 Then
                        Delay_MSec(50)
                        iByte2Send = iSet_Output(64, iByte2Send)
                        SPI_Send_Recv(64, iByte2Send)
                        Delay_MSec(150)
                        strComm_Str = ":ZensaTec" : iByte2Send = 4      ' GOOD!
                        iByte2Send = iSet_Output(128, iByte2Send)
                        SPI_Send_Recv(128, iByte2Send)

                        If SPI_Input(1) = 36 Then
                            Delay_MSec(150)
                            iByte2Send = iSet_Output(64, iByte2Send)
                            SPI_Send_Recv(64, iByte2Send)
                            ' Both conditions are needed: byte 1 must be 36 and byte 3 must be 0.
                            If SPI_Input(1) = 36 And SPI_Input(3) = 0 Then
                                Delay_MSec(50)
                                bEstablish_COMM = True
                            End If
                        End If
                    End If
                Else
                    bEstablish_COMM = False
                End If
            End If
        Else        ' Else for If: Len(strForceType) or
            bEstablish_COMM = True
        End If

        Me.UseWaitCursor = False
        ' Restores normal error raising before returning, so later code is not running under
        ' Resume Next.
        On Error GoTo 0

        Return bEstablish_COMM


    End Function

    ''' <summary>
    ''' Sends three queries in turn, "::v", "::c" and "::s". Each is sent with 128 and answered by a
    ''' 64 read, and each runs only if the previous reply passed its checks. The results fill
    ''' txtPrevVer, strCore_Ver_Num and strSer_Num. Any failed check leaves the result False. There
    ''' is no error trap here, so exceptions reach the caller. If strForceType is set, it returns
    ''' True at once.
    ''' </summary>
    Private Function bGet_Serial_Number() As Boolean
        Dim bOK As Boolean, iByte2Send As Integer, strLoc_Ver_Num As String
        Dim i As Integer

        Me.UseWaitCursor = True
        bOK = False

        If Len(strForceType) = 0 Then
            strComm_Str = "::v" : iByte2Send = 4
            iByte2Send = iSet_Output(128, iByte2Send)
            SPI_Send_Recv(128, iByte2Send)
            If SPI_Input(1) = 36 Then
                Delay_MSec(50)
                iByte2Send = iSet_Output(64, iByte2Send * 2)
                SPI_Send_Recv(64, iByte2Send * 2)
                If SPI_Input(1) = 36 And SPI_Input(3) = 0 Then
                    Delay_MSec(50)
                    txtPrevVer.Text = strBinary_2_Text(SPI_Input(4), SPI_Input(5))
                    strComm_Str = "::c" : iByte2Send = 4
                    iByte2Send = iSet_Output(128, iByte2Send)
                    SPI_Send_Recv(128, iByte2Send)
                    If SPI_Input(1) = 36 Then
                        Delay_MSec(50)
                        iByte2Send = iSet_Output(64, iByte2Send * 2)
                        SPI_Send_Recv(64, iByte2Send * 2)
                        If SPI_Input(1) = 36 And SPI_Input(3) = 0 Then
                            Delay_MSec(50)
                            strCore_Ver_Num = ""
                            strLoc_Ver_Num = ""
                            For i = 4 To 11
                                strLoc_Ver_Num = strLoc_Ver_Num & Chr(SPI_Input(i))
                            Next
                            ' Bytes 4 to 11 are read as two four-digit hex fields. The minor field
                            ' is padded to two digits. For example "0002" and "0005" give "2" and
                            ' "5", and Right("005", 2) makes "2.05". "0001000A" gives "1.10".
                            strCore_Ver_Num = Format(Val("&H" & Mid(strLoc_Ver_Num, 1, 4)), "")    ' Rev version
                            strLoc_Ver_Num = Format(Val("&H" & Mid(strLoc_Ver_Num, 5, 4)), "")      ' Minor version
                            strCore_Ver_Num = strCore_Ver_Num & "." & Microsoft.VisualBasic.Right("00" & strLoc_Ver_Num, 2)

                            strComm_Str = "::s" : iByte2Send = 4
                            iByte2Send = iSet_Output(128, iByte2Send)
                            SPI_Send_Recv(128, iByte2Send)
                            If SPI_Input(1) = 36 Then
                                Delay_MSec(50)

                                ' SEND Product Command - first to exit Boot Mode.
                                iByte2Send = iSet_Output(64, 20)
                                SPI_Send_Recv(64, 20)
                                If SPI_Input(1) = 36 And SPI_Input(3) = 0 Then
                                    Delay_MSec(50)
                                    strLoc_Ver_Num = ""         ' intialize space for Serial number
                                    ' The upper bound comes from iByte2Send, the value iSet_Output
                                    ' returned for the 20-byte read. That value sets how many
                                    ' reply characters are copied.
                                    For i = 4 To (iByte2Send + 15)
                                        strLoc_Ver_Num = strLoc_Ver_Num & Chr(SPI_Input(i))
                                    Next
                                    ' Control and high characters become spaces and the ends are
                                    ' trimmed. Only the first 15 remaining characters are then
                                    ' kept as the serial number.
                                    strLoc_Ver_Num = strMake_Visible(strLoc_Ver_Num)
                                    strSer_Num = Trim(Mid(strLoc_Ver_Num, 1, 15))
                                    txtSer_Num.Text = strSer_Num
                                    If strSer_Num <> strTmpSN Then
                                        strTmpSN = strSer_Num
                                    End If
                                    bOK = True
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Else        ' Else for If: Len(strForceType) or
            bOK = True
        End If

        Me.UseWaitCursor = False

        Return bOK

    End Function

    ''' <summary>
    ''' Shows a red error text in the upgrade box and resets the button to "Cancel". LOST_COMM and
    ''' any unlisted code leave the text empty, but the color and button are still changed.
    ''' </summary>
    Private Sub Write_ERROR(ByVal iError_Num As Integer)
        Dim strWr_Error As String = ""

        Select Case iError_Num
            Case NO_UPGD_FILE
                strWr_Error = vbCrLf & "         Could not find Upgrade File" & vbCrLf & _
                "        Press CANCEL to EXIT Program"""
            Case UPGD_ABORTED
                strWr_Error = vbCrLf & "              ABORTED UPGRADE"
            Case LOST_COMM
            Case UPGD_FAILED
                strWr_Error = "UPGRADE Failed!" & vbCrLf & "Verify that you have the correct file." & vbCrLf & _
                    "Then rerun ""Upgrade!"""
        End Select

        txtUpgdMsg.ForeColor = Color.Red
        txtUpgdMsg.Text = strWr_Error
        btnUpgd_Cncl.Focus()
        btnUpgd_Cncl.Text = "Cancel"

    End Sub

    ''' <summary>
    ''' A non-zero Len counts as True. An empty path means the file dialog was cancelled: it returns
    ''' False without a message. A path that Dir cannot find shows NO_UPGD_FILE. On success the file
    ''' is open read-only on iUpgd_FileNum, with others blocked from writing, and the caller must
    ''' close it.
    ''' </summary>
    Private Function bOpen_Upgd_File() As Boolean

        bOpen_Upgd_File = False
        If Len(StartUpModule.strUpgd_File) Then
            If Len(Dir(StartUpModule.strUpgd_File)) Then
                iUpgd_FileNum = FreeFile()
                FileOpen(iUpgd_FileNum, StartUpModule.strUpgd_File, OpenMode.Input, OpenAccess.Read, OpenShare.LockWrite)
                bOpen_Upgd_File = True
            Else
                Write_ERROR(NO_UPGD_FILE)
                bOpen_Upgd_File = False
            End If
        Else
            ' File didnot drgetfile ie was canceled
        End If

    End Function

    ''' <summary>
    ''' Builds the value from the rightmost digit, multiplying each digit by the next power of 16.
    ''' For example "1F" gives 15*1 + 1*16 = 31. An empty string returns the default 0. Digits are
    ''' taken case-insensitively through UCase.
    ''' </summary>
    Private Function lHex2Dec(ByVal strHex As String) As Long
        Dim lDecimal As Long, lHexDigit As Long
        Dim icnt As Integer, i As Integer

        icnt = 0
        lDecimal = 0
        If Len(strHex) Then
            For i = Len(strHex) To 1 Step -1
                lHexDigit = Asc(UCase(Mid(strHex, i, 1)))
                If lHexDigit >= Asc("A") Then
                    lHexDigit = lHexDigit - Asc("A") + 10
                Else
                    lHexDigit = lHexDigit - Asc("0")
                End If
                lDecimal = lDecimal + lHexDigit * (16 ^ icnt)
                icnt = icnt + 1
            Next i
            lHex2Dec = lDecimal
        End If

    End Function

    ''' <summary>
    ''' Reads the upgrade file line by line. Only lines starting with ":" count. The two characters
    ''' at positions 8 and 9 choose the handling: 2 marks a header, and 0 marks a data line whose
    ''' length is added to lFile_Size. The result is set only by a type record at &amp;HFF70, so a
    ''' file without one returns False. If there are several, the last one decides.
    ''' </summary>
    Private Function bGet_Upgd_Ver() As Boolean
        Dim strData As String, lFileAddr As Long, lBytecount As Long, strAddrs As String
        Dim strByteCount As String, bWr_Ok As Boolean = Nothing

        bGet_Upgd_Ver = False

        ' lFile_Size is reset so that each scan totals only the current file.
        lFile_Size = 0
        If bOpen_Upgd_File() Then
            Me.UseWaitCursor = True
            While Not EOF(iUpgd_FileNum)
                strData = LineInput(iUpgd_FileNum)
                If Mid(strData, 1, 1) = ":" Then        ' IF for Hex code line begin with : (data begins within)
                    ' For a line such as ":10010000...", positions 2-3 hold "10", 4-7 hold "0100"
                    ' and 8-9 hold "00", so this reads 0.
                    lBytecount = lHex2Dec(Mid(strData, 8, 2))

                    ' Section of code to properly add header code to beginning of code to disable jump to code
                    If lBytecount = 2 Then      ' if code begins with a header...
                        ' Then disable most obvious memory to direct running of code
                        If Mid(strData, 10, 1) = "1" Then       ' found code that disables jump to program
                            ' bWr_Ok controls whether the later &HFF60 and &HFF70 records are read
                            ' at all. A header whose data does not begin with "1" turns it off.
                            bWr_Ok = True           ' bWr_OK to write to memory - Found and working
                        Else
                            bWr_Ok = False          ' bWr_OK to not rite to memory - Header not found
                        End If
                    ElseIf lBytecount = 0 Then
                        strByteCount = Mid(strData, 2, 2)
                        lBytecount = lHex2Dec(strByteCount)
                        strAddrs = Mid(strData, 4, 4)
                        lFileAddr = lHex2Dec(strAddrs)
                        lFile_Size = lFile_Size + lBytecount

                        If bWr_Ok Then
                            If lFileAddr = &HFF60 Then      ' Upgrade version location
                                ' Uses data characters 10, 11 and 12-13. For example "1203" shows
                                ' "1.2.03", because the last part is padded to two digits.
                                txtUpgdVer.Text = (Val(Mid(strData, 10, 1))).ToString & "." & (Val(Mid(strData, 11, 1))).ToString
                                txtUpgdVer.Text = txtUpgdVer.Text & "." & Microsoft.VisualBasic.Right("00" & (Val(Mid(strData, 12, 2))).ToString, 2)
                            ElseIf lFileAddr = &HFF70 Then  ' Upgrade type location
                                ' Two hex digits become one character code. For example "4D" gives
                                ' 77, which is "M".
                                strFileTyp = Chr(CInt(Val("&H" & Mid(strData, 10, 2))))
                                ' The file's letter group must match the drive's letter group. An
                                ' unknown drive type accepts either group. The checks are
                                ' case-sensitive, so a letter not listed, such as "m", is
                                ' rejected.
                                Select Case strDrvTyp
                                    Case "M", "H", "L", "l", "h" ' Direct H => 7 MSec,L=> 28 Msec, l => 1 MHz
                                        Select Case strFileTyp
                                            Case "M", "H", "L", "l", "h"
                                                bGet_Upgd_Ver = True
                                            Case Else
                                                bGet_Upgd_Ver = False
                                        End Select
                                    Case "U", "u", "S", "s"
                                        Select Case strFileTyp
                                            Case "U", "u", "S", "s"
                                                bGet_Upgd_Ver = True
                                            Case Else
                                                bGet_Upgd_Ver = False
                                        End Select
                                    Case Else       ' _MDM_TYPE_UNKNOWN
                                        Select Case strFileTyp
                                            Case "M", "H", "L", "l", "h", "U", "u", "S", "s"
                                                bGet_Upgd_Ver = True
                                            Case Else
                                                bGet_Upgd_Ver = False
                                        End Select
                                End Select

                                If Not bGet_Upgd_Ver Then
                                    ' Curr Driver Type M or H, file type U and S, Bad code, wrong type message
                                    ' Curr Driver Type U or S, file type M and H, Bad code, wrong type message
                                    ' File Type H or M
                                    ' File Type u or S
                                    ' Bad code,  File Message
                                    txtUpgdMsg.ForeColor = Color.Red
                                    txtUpgdMsg.Text = " Illegal Upgrade File!" & vbCrLf
                                    Select Case strDrvTyp
                                        Case "M", "H", "L", "l", "h" ' Direct H => 7 MSec,L=> 28 Msec, l => 1 MHz
                                            txtUpgdMsg.Text = txtUpgdMsg.Text & "    MDM upgrade needed."
                                        Case "U", "u", "S", "s"
                                            txtUpgdMsg.Text = txtUpgdMsg.Text & "    MDO upgrade needed."
                                        Case Else       ' _MDM_TYPE_UNKNOWN
                                            txtUpgdMsg.Text = txtUpgdMsg.Text & "    MDM or MDO upgrade needed."
                                    End Select
                                    txtUpgdMsg.Text = txtUpgdMsg.Text & vbCrLf & " Please Select Another Upgrade File (Previous) or CANCEL"
                                    ' The step goes back one, and the False result makes
                                    ' Process_Nxt_Prev hide Next and focus Previous.
                                    iStep_Num = iStep_Num - 1
                                End If
                            End If
                        End If
                    End If
                End If
            End While
        End If
        ' FileClose is called whether or not the file was opened.
        FileClose(iUpgd_FileNum)
        Me.UseWaitCursor = False

    End Function


    ''' <summary>
    ''' Replaces every character with a code from 0 to 32 or above 126 by a space, in place with the
    ''' Mid statement, and then trims. For example Chr(0) &amp; "AB12" &amp; Chr(200) becomes " AB12
    ''' " and then "AB12".
    ''' </summary>
    Private Function strMake_Visible(ByVal strText As String) As String
        Dim i As Integer, iChar As Integer, iLen As Integer

        iLen = Len(strText)
        For i = 1 To iLen

            iChar = Asc(Mid(strText, i, 1))

            Select Case iChar
                Case 0 To 32
                    iChar = 32
                Case Is > 126
                    iChar = 32
            End Select

            Mid(strText, i, 1) = Chr(iChar)   'Values 0 to 32 and any ascii value greater than 126 replaced with 32

        Next

        Return Trim(strText)

    End Function

End Class
