' Identifies the device on the SPI link and sets up the form for it. iGetSettings sends a query,
' or loads strForceType as the reply when that is set, and reads the drive type character from
' reply byte 1. A recognized type fills shared fields such as sVer, sRev, strSPCVersion and
' strUSER_ID and adjusts menu visibility; otherwise the reply is mapped to a connection status
' code. A result of zero means a drive was recognized.
Imports System.IO.Ports

Partial Public Class frmSPI_Interface
    Inherits System.Windows.Forms.Form

    Private Function iGetSettings(ByVal bDisplay As Boolean, ByVal iCommand As Integer) As Integer
        Dim Result As DialogResult
        Dim iByte2Send, Addr As Integer
        Dim bSpeedControl As Boolean
        Dim chDrvType As Char
        Dim iRetVal As Integer
        ' The address is &H40 plus the command, so commands 0 and &H40 both address &H40, while
        ' command 8 addresses &H48.
        If iCommand = 0 Then
            Addr = &H40
            iByte2Send = iSet_Output(Addr, 0)
        Else
            If iCommand = &H40 Then Addr = iCommand Else Addr = iCommand + &H40
            iByte2Send = iSet_Output(Addr, 0)
        End If
        ' When strForceType holds text, no SPI exchange happens; the buffer is filled from that
        ' text and read below as if it were the reply.
        If strForceType.Length > 0 Then
            Set_Defaults(True, "")
            Set_Input_Buffer(strForceType)
        Else
            Call SPI_Send_Recv(Addr, iByte2Send)
        End If
        ' The numeric codes tested below match these characters: 85, 117, 83 and 115 are "U", "u",
        ' "S" and "s".
        chDrvType = Chr(SPI_Input(1))
        Select Case chDrvType
            Case "U", "u", "S"              'Speed control and PWM devices
                bSpeedControl = True
            Case "s"
                bSpeedControl = True
            Case Else
                bSpeedControl = False
        End Select
        If bSpeedControl Then
            iRetVal = 0
            ' The prompt appears only when an earlier call already stored a different drive type;
            ' answering No returns UNKNOWN_DRIVE before any shared field changes.
            If iMDrive_Type > 0 And iMDrive_Type <> SPEED Then

                Result = MDMsgBox("Drive Type Changed." + ControlChars.CrLf + "Continue with New Drive?", MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton1, "Drive Type Changed")
                If Result = Windows.Forms.DialogResult.No Then
                    iRetVal = UNKNOWN_DRIVE
                    Return iRetVal
                End If
            End If
            strSPI_Type = "Speed Control"
            iMDrive_Type = SPEED
            strDrvTyp = Chr(SPI_Input(1))
            ' Command 8 skips version parsing, so sVer and sRev keep their earlier values and the
            ' model choice below relies on them.
            If iCommand <> 8 Then
                If Not bVerOverride Then
                    ' Each byte is split into nibbles: byte 2 of &H31 gives "3.1" and byte 3 of
                    ' &H07 gives "07", so sVer is 3.1 + 7/1000 = 3.107, sRev is 31.07 and the
                    ' stored version is "3.1.07".
                    strSPCVersion = Format((SPI_Input(2) And &HF0) / 16, "") + "." + Format(SPI_Input(2) And &HF, "")
                    strRev = Format((SPI_Input(3) And &HF0) / 16, "") + Format(SPI_Input(3) And &HF, "")

                    sVer = Val(strSPCVersion) + Val(strRev) / 1000
                    sRev = sVer * 10
                    strSPCVersion = strSPCVersion + "." + strRev
                Else
                    ' With the version overridden, the revision is the text after the second dot,
                    ' e.g. "07" from "3.1.07".
                    strRev = Mid(strSPCVersion, InStr(InStr(1, strSPCVersion, ".") + 1, strSPCVersion, ".") + 1)
                    sVer = Val(strSPCVersion) + Val(strRev) / 1000
                    sRev = sVer * 10
                End If
            End If
            ' Upper-case types pick the newer model only when sRev exceeds 30, meaning a version
            ' above 3.0; lower-case types always map to one model.
            Select Case SPI_Input(1)
                Case 85
                    If sRev > 30 Then
                        iSPCType = eSPC_Types.SPE115
                        bShow_PWMs = True
                        bMForce = True
                    Else
                        iSPCType = eSPC_Types.SPCA60
                    End If

                Case 117
                    iSPCType = eSPC_Types.SPCA60

                Case 83
                    If sRev > 30 Then
                        iSPCType = eSPC_Types.SPC160
                        bShow_PWMs = True
                        bMForce = True
                    Else
                        iSPCType = eSPC_Types.SPC35
                    End If
                Case 115
                    iSPCType = eSPC_Types.SPC160

            End Select
            ' And binds tighter than Or, so this reads as version exactly 1.1 with a nonzero
            ' revision byte, or above 1.1, and in both cases below 3.
            If (sVer = 1.1 And SPI_Input(3) > 0 Or sVer > 1.1) And sVer < 3 Then
                mnuMain.Visible = True
                strUSER_ID = ""
                mskUserID.Visible = False
                lblUserID.Visible = False
            ElseIf sVer >= 3 Then
                mnuMain.Visible = True
                mnuUpgrade.Visible = True
                mnuPN_SN.Visible = True
                ' Bytes 4 to 6 are read as a user ID only for the &H40 query; three spaces mean no
                ' ID is set.
                If iCommand = &H40 Then
                    strUSER_ID = Chr(SPI_Input(4)) + Chr(SPI_Input(5)) + Chr(SPI_Input(6))
                    If strUSER_ID = "   " Then
                        strUSER_ID = ""
                    End If
                    mskUserID.Text = strUSER_ID
                End If
            End If
            iRetVal = 0
        ElseIf chDrvType = "M" Or chDrvType = "H" Or chDrvType = "L" Or chDrvType = "l" Or chDrvType = "h" Or chDrvType = "F" Then    'Motor & Lim feedback devices & Hub
            iRetVal = 0
            If iMDrive_Type > 0 And iMDrive_Type <> MDRIVE Then
                Result = MDMsgBox("Drive Type Changed." + ControlChars.CrLf + "Continue with New Drive?", MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton1, "Drive Type Changed")
                If Result = Windows.Forms.DialogResult.No Then
                    iRetVal = UNKNOWN_DRIVE
                    Return iRetVal
                End If
            End If

            strSPI_Type = "Motor Interface"
            iMDrive_Type = MDRIVE
            strDrvTyp = Chr(SPI_Input(1))
            ' 77 and 70 are "M" and "F"; only "F" also shows the motor controls and sets bMForce.
            If (SPI_Input(1) = 77 Or SPI_Input(1) = 70) Then
                iMDType = eMDTypes.MIAVOption
                If SPI_Input(1) = 70 Then
                    tssMotor.Visible = True
                    mnuMotor.Visible = True
                    bMForce = True
                End If
            ElseIf SPI_Input(1) = 76 Then
                iMDType = eMDTypes.LIM
            Else
                iMDType = eMDTypes.MDALV
            End If
            ' Here the version is parsed only for command 0, unlike the speed branch, which parses
            ' it for every command except 8.
            If iCommand = 0 Then
                strSPCVersion = Format((SPI_Input(2) And &HF0) / 16, "") + "." + Format(SPI_Input(2) And &HF, "")
                strRev = Format((SPI_Input(3) And &HF0) / 16, "") + Format(SPI_Input(3) And &HF, "")
                sVer = Val(strSPCVersion) + Val(strRev) / 1000
                sRev = sVer * 10
                strSPCVersion = strSPCVersion + "." + strRev
                ' The user ID is read only for non-MDALV drives at version 2 or above that are
                ' MIAVOption or at version 3, and only while neither the motor nor the options
                ' menu is checked.
                If sVer >= 2 And iMDType <> eMDTypes.MDALV Then
                    If (iMDType = eMDTypes.MIAVOption Or sVer >= 3) And Not mnuMotor.Checked And Not mnuOptions.Checked Then
                        strUSER_ID = Chr(SPI_Input(4)) + Chr(SPI_Input(5)) + Chr(SPI_Input(6))
                        If strUSER_ID = "   " Then
                            strUSER_ID = ""
                        End If
                        mskUserID.Text = strUSER_ID
                    End If
                End If
            End If
        ElseIf chDrvType = "$" Then                'Initial, not programmed device
            iRetVal = NOT_PROGRAMMED
        ElseIf SPI_Input(0) = SPI_Output(0) Then
            iRetVal = LOOP_BACK_CONNECTED
        ElseIf SPI_Input(0) = &H0 Then
            iRetVal = NOT_POWERED
        ElseIf SPI_Input(0) = &HFF Then
            iRetVal = NOT_CONNECTED
        Else
            iRetVal = NO_COMM
        End If
        Return iRetVal
    End Function
End Class
