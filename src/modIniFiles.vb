' Loads and saves two ini settings files: the speed-control setup file, whose keys fill the
' controls on frmSPI_Interface and the shared arrays lFS, lCtr, lDBd and lAVG, and the main
' interface file, which holds window position, message flags, port choices and the recent-file
' list. Every routine first points strIniFileName at its file, because the GetIni and WriteIni
' calls that follow name only a section and a key. Each writer changes to strStart_Dir and backs
' the file up. It then recreates the file with just its section headers, fills in the keys and
' restores the previous directory. WriteIniInfo empties the same file that SPI_WriteIniInfo fills,
' so the history writer has to run after it or the history is lost.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System
Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Module iniSpeedControl

    ''' <summary>
    ''' Reads the Setup section back into the form. If a drive is connected and the saved DrvType
    ''' differs from iDrvType, the user is asked whether to cancel, and a Yes answer leaves without
    ''' loading anything. sVer picks the key set: below 3.0 it is the short layout, otherwise the
    ''' layout with user ID, deceleration, input-mode bits and three FullScale/Center/DB/filter
    ''' sets.
    ''' </summary>
    Friend Sub SPC_GetSetupInfo()
        Dim iStat, iDt, iCt, iType As Integer
        Dim sSect As String

        ' Any failing statement is skipped and loading goes on with the next key. One example is a
        ' stored number outside a NumericUpDown's range. A damaged file therefore yields a partly
        ' loaded form rather than an exception.
        On Error Resume Next

        strIniFileName = strSPC_SetupFile

        sSect = "Speed Control"
        strINIVersion = GetIniString(sSect, "Ver", "0.0.00")

        sSect = "Setup"

        ' iStat stays 0 unless the mismatch prompt is answered. A No answer (MsgBoxResult.No, 7)
        ' lets loading continue but makes iStat nonzero, which later skips setting the half/full
        ' step buttons from the saved drive type.
        iStat = 0
        iType = GetIniInt(sSect, "DrvType", eDrive.MDM)
        'Potential mismatch
        If bConnected Then
            'check for drive type mismatch, do not load setup data
            If iType <> iDrvType Then
                iStat = MsgBox("Saved Drive Type doesn't match Connect Drive Type" & vbCrLf & "Cancel Loading Setup Data?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, "Load Setup")
                If iStat = MsgBoxResult.Yes Then Exit Sub
            End If
        End If
        ' The Setup section's own Ver is kept in strSPCVersion and written back unchanged by
        ' SPC_WriteSetupInfo. It is separate from the Ver read into strINIVersion above.
        strSPCVersion = GetIniString(sSect, "Ver", "")
        With frmSPI_Interface
            .SetupForSpeedControl()

            If sVer < 3.0 Then
                iCt = GetIniInt(sSect, "Range", 3)
                .txtVI.Text = GetIniString(sSect, "VI", "400")
                .txtVM.Text = GetIniString(sSect, "VM", "20000")
                .txtA.Text = GetIniString(sSect, "ACCL", "2000")
                .nudS_MRC.Value = GetIniInt(sSect, "MRC", "25")
                .nudS_MHC.Value = GetIniInt(sSect, "MHC", "5")
                .nudRange.Value = iCt
                ' A DCLT of 0 selects deceleration; any other stored value, such as 1 or -1,
                ' selects no deceleration.
                iDt = GetIniInt(sSect, "DCLT", "0")
                'update radio button
                If iDt = 0 Then
                    .rbtnDecel.Checked = True
                Else
                    .rbtnNoDecel.Checked = True
                End If

                .nudFS.Value = GetIniInt(sSect, "FullScale", "1023")
                .nudC.Value = GetIniInt(sSect, "Center", "0")
                .nudDB.Value = GetIniInt(sSect, "DB", "1")
                'drive type
                Select Case iDrvType
                    Case eDrive.MDO, eDrive.MDO2
                        iHalfFull = GetIniInt(sSect, "HALF/FULL", "1")
                    Case eDrive.MDM
                        ' A missing MSEL key keeps the current iMSEL.
                        iMSEL = GetIniInt(sSect, "MSEL", iMSEL)
                    Case Else
                End Select

                'stepper drive 
                If iStat = 0 Then
                    Select Case iType
                        Case eDrive.MDO, eDrive.MDO2
                            ' HALF/FULL holds 1 for half step, as the drive reports it.
                            If iHalfFull = 1 Then
                                .rbtnHalfStp.Checked = True
                            Else
                                .rbtnFullStp.Checked = True
                            End If
                        Case Else
                    End Select

                End If

                ' In this layout InpMode is matched as a whole value. A value with extra bits set
                ' matches no case and leaves the analog radio buttons as they were.
                iINP_Mode = GetIniInt(sSect, "InpMode", "0")
                Select Case iINP_Mode
                    Case eAnalogInput.A1_0_5V
                        .rbtnA1_0_5.Checked = True
                    Case eAnalogInput.A1_0_20mA
                        .rbtnA1_0_20.Checked = True
                    Case eAnalogInput.A1_4_20mA
                        .rbtnA1_4_20.Checked = True
                End Select

            Else
                .mskUserID.Text = GetIniString(sSect, "USERID", "VELLENO")
                .txtVI.Text = GetIniString(sSect, "VI", "1000")
                .txtVM.Text = GetIniString(sSect, "VM", "768000")
                .txtA.Text = GetIniString(sSect, "ACCL", "1000000")
                .txtD.Text = GetIniString(sSect, "DECL", "1000000")
                .nudS_MRC.Value = GetIniInt(sSect, "MRC", "25")
                .nudS_MHC.Value = GetIniInt(sSect, "MHC", "5")
                ' Set 0's full scale, center and dead band go both into the shared arrays and onto
                ' the form. Sets 1 and 2, read further down, go into the arrays only.
                lFS(0) = GetIniLng(sSect, "FullScale", "1023")
                .nudFS.Value = lFS(0)
                lCtr(0) = GetIniLng(sSect, "Center", "0")
                .nudC.Value = lCtr(0)
                lDBd(0) = GetIniLng(sSect, "DB", "1")
                .nudDB.Value = lDBd(0)
                ' MSEL is kept here as combo text, not in iMSEL. If the key is missing, the combo
                ' keeps its current text.
                .cboS_MSEL.Text = GetIniString(sSect, "MSEL", .cboS_MSEL.Text)

                iINP_Mode = GetIniInt(sSect, "InpMode", "0")
                ' InpMode is a bit mask in this layout. Each test below checks its own bit, so
                ' inversion, current or voltage range and direction are chosen independently of
                ' one another.
                If (iINP_Mode And eAnalogInput.A2_INVERT) Then
                    .rbtnA2.Checked = True
                Else 'INVERT Off
                    .rbtnA1.Checked = True
                End If

                If (iINP_Mode And eAnalogInput.A1_0_20mA) <> 0 Then
                    ' Within the current range, bit value 8 set selects 4-20 mA and clear selects
                    ' 0-20 mA.
                    If (iINP_Mode And 8) Then
                        .rbtnA1_4_20.Checked = True
                    Else
                        .rbtnA1_0_20.Checked = True
                    End If
                Else '20mA Off
                    If (iINP_Mode And eAnalogInput.A1_0_10V) Then
                        .rbtnA1_0_10.Checked = True
                    Else
                        .rbtnA1_0_5.Checked = True
                    End If
                End If

                'digital inp mode
                If (iINP_Mode And eDigInput.DIG_CCW) Then
                    .rbtnS_CCW.Checked = True
                Else
                    .rbtnS_CW.Checked = True
                End If

                .nudS_HCDT.Value = GetIniLng(sSect, "HCDT", "500")
                .nudS_MSDT.Value = GetIniLng(sSect, "MSDT", "0")

                'output check
                .cboS_OC_TYP.SelectedIndex = GetIniInt(sSect, "OutCkTyp", "0")
                .nudS_OC_StepW.Value = GetIniInt(sSect, "OutCkWidth", "10")

                .nudSwDebounce.Value = GetIniInt(sSect, "SS_Debounce", "0")
                .nudS_WTemp.Value = GetIniInt(sSect, "WARNTEMP", "80")

                'ADC filter, speed range
                lAVG(0) = GetIniString(sSect, "ADC_FILTER", "1")
                ' The same ADC_FILTER key feeds both lAVG(0) and the input filter control.
                .nudInpFilter.Value = GetIniInt(sSect, "ADC_FILTER", "1")

                ' Sets 1 and 2 use the base key name with suffix 2 or 3, so FullScale2 goes into
                ' lFS(1) and FullScale3 into lFS(2). Missing keys default to the same 1023, 0, 1
                ' and 1 as set 0.
                lFS(1) = GetIniLng(sSect, "FullScale2", "1023")
                lCtr(1) = GetIniLng(sSect, "Center2", "0")
                lDBd(1) = GetIniLng(sSect, "DB2", "1")
                lAVG(1) = GetIniLng(sSect, "ADC_FILTER2", "1")

                lFS(2) = GetIniLng(sSect, "FullScale3", "1023")
                lCtr(2) = GetIniLng(sSect, "Center3", "0")
                lDBd(2) = GetIniLng(sSect, "DB3", "1")
                lAVG(2) = GetIniLng(sSect, "ADC_FILTER3", "1")

            End If

        End With

        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Rebuilds the setup file from the form and the shared arrays. It uses the same sVer split and
    ''' key names that SPC_GetSetupInfo reads.
    ''' </summary>
    Friend Sub SPC_WriteSetupInfo()
        Dim iPA, iStat As Integer
        Dim sDir, sSect As String

        ' Because errors are skipped, a failed write does not stop later keys from being
        ' attempted, and the saved directory is still restored at the end.
        On Error Resume Next
        ' The current directory is saved so that the file is written in strStart_Dir when its name
        ' is relative, and the old directory is put back afterwards.
        sDir = CurDir()
        ChDir(strStart_Dir)   'for VB6 save ini files in executable directory

        ' The backup is taken before the file is opened for Output, which empties it; after that,
        ' the old contents survive only in the copy.
        Backup_File(strSPC_SetupFile)

        iPA = FreeFile()
        ' Only the two section headers are written before the file is closed. The keys added next
        ' are therefore the file's whole content, and any key this routine does not write is
        ' dropped.
        FileOpen(iPA, strSPC_SetupFile, OpenMode.Output)

        PrintLine(iPA, "[Speed Control]")
        PrintLine(iPA)
        PrintLine(iPA, "[Setup]")
        FileClose(iPA)

        strIniFileName = strSPC_SetupFile

        sSect = "Speed Control"
        iStat = WriteIniString(sSect, "Ver", strVersion)

        'setup data
        sSect = "Setup"
        iStat = WriteIniString(sSect, "Ver", strSPCVersion)
        With frmSPI_Interface
            If sVer < 3.0 Then
                iStat = WriteIniString(sSect, "Range", CStr(.nudRange.Value))
                iStat = WriteIniString(sSect, "VI", .txtVI.Text)
                iStat = WriteIniString(sSect, "VM", .txtVM.Text)
                iStat = WriteIniString(sSect, "ACCL", .txtA.Text)
                iStat = WriteIniString(sSect, "MRC", .nudS_MRC.Value.ToString)
                iStat = WriteIniString(sSect, "MHC", .nudS_MHC.Value.ToString)
                ' In the older layout the deceleration flag comes from iDCLT, not from the radio
                ' buttons that loading sets.
                iStat = WriteIniString(sSect, "DCLT", iDCLT.ToString)
                iStat = WriteIniString(sSect, "FullScale", .nudFS.Value.ToString)
                iStat = WriteIniString(sSect, "Center", .nudC.Value.ToString)
                iStat = WriteIniString(sSect, "DB", .nudDB.Value.ToString)
                iStat = WriteIniString(sSect, "DrvType", iDrvType.ToString)
                iStat = WriteIniString(sSect, "InpMode", iINP_Mode.ToString)

                Select Case iDrvType
                    Case eDrive.MDO, eDrive.MDO2
                        iStat = WriteIniString(sSect, "HALF/FULL", iHalfFull.ToString)
                    Case eDrive.MDM
                        iStat = WriteIniString(sSect, "MSEL", iMSEL.ToString)
                End Select
            Else
                ' The newer layout always records DrvType as MDM, whatever iDrvType is. A later
                ' load with a connected drive of another type therefore raises the mismatch
                ' prompt.
                iStat = WriteIniString(sSect, "DrvType", Format(eDrive.MDM, ""))
                iStat = WriteIniString(sSect, "USERID", .mskUserID.Text)
                iStat = WriteIniString(sSect, "VI", .txtVI.Text)
                iStat = WriteIniString(sSect, "VM", .txtVM.Text)
                iStat = WriteIniString(sSect, "ACCL", .txtA.Text)
                iStat = WriteIniString(sSect, "DECL", .txtD.Text)

                iStat = WriteIniString(sSect, "MRC", .nudS_MRC.Value.ToString)
                iStat = WriteIniString(sSect, "MHC", .nudS_MHC.Value.ToString)
                ' The arrays, not the controls, supply FullScale, Center and DB here. Edits made
                ' in the controls reach the file only once they have been copied into lFS, lCtr
                ' and lDBd.
                iStat = WriteIniString(sSect, "FullScale", lFS(0).ToString)
                iStat = WriteIniString(sSect, "Center", lCtr(0).ToString)
                iStat = WriteIniString(sSect, "DB", lDBd(0).ToString)
                iStat = WriteIniString(sSect, "MSEL", .cboS_MSEL.Text)

                iStat = WriteIniString(sSect, "InpMode", iINP_Mode.ToString)
                iStat = WriteIniString(sSect, "HCDT", .nudS_HCDT.Value.ToString)
                iStat = WriteIniString(sSect, "MSDT", .nudS_MSDT.Value.ToString)

                iStat = WriteIniString(sSect, "OutCkTyp", .cboS_OC_TYP.SelectedIndex.ToString)
                iStat = WriteIniString(sSect, "OutCkWidth", .nudS_OC_StepW.Value.ToString)
                iStat = WriteIniString(sSect, "SS_Debounce", .nudSwDebounce.Value.ToString)
                ' WARNTEMP is written from iWarnTemp, while loading puts it into nudS_WTemp.
                iStat = WriteIniString(sSect, "WARNTEMP", iWarnTemp.ToString)

                iStat = WriteIniString(sSect, "ADC_FILTER", lAVG(0).ToString)
                iStat = WriteIniString(sSect, "FullScale2", lFS(1).ToString)
                iStat = WriteIniString(sSect, "Center2", lCtr(1).ToString)
                iStat = WriteIniString(sSect, "DB2", lDBd(1).ToString)
                iStat = WriteIniString(sSect, "ADC_FILTER2", lAVG(1).ToString)

                iStat = WriteIniString(sSect, "FullScale3", lFS(2).ToString)
                iStat = WriteIniString(sSect, "Center3", lCtr(2).ToString)
                iStat = WriteIniString(sSect, "DB3", lDBd(2).ToString)
                iStat = WriteIniString(sSect, "ADC_FILTER3", lAVG(2).ToString)
            End If
        End With

        ChDir(sDir)

    End Sub

End Module

'for ini file information
Module iniSPI_Interface

    ''' <summary>
    ''' Loads window position, message flags, the last connected interface and port settings from
    ''' the main settings file. Left and Top fall back to -1 when they are missing.
    ''' </summary>
    Public Sub GetIniInfo()

        On Error Resume Next

        strIniFileName = strINI_FileName

        strINIVersion = GetIniString("SPI_Interface", "Ver", "1.0")

        'Setup Startup Position
        Dim sSect As String = "Setup"
        lSPI_Left = GetIniLng(sSect, "Left", -1)
        lSPI_Top = GetIniLng(sSect, "Top", -1)
        ' Under Option Strict Off the string converts to Boolean. "0" gives False, and "-1", which
        ' is how WriteIniInfo stores True, gives True.
        bShowMD_DfltMsg = GetIniString(sSect, "MD_DFLTMSG", "0")
        bShowSP_DfltMsg = GetIniInt(sSect, "SP_DFLTMSG", 0)
        strSPI_Last_Connected = GetIniString(sSect, "LastConnected", "")
        'Com Port Information
        iStd_PortAddr = GetIniInt(sSect, "LPT_PORT", 0)
        bNonStandard = GetIniString(sSect, "NONSTD", "False")
        iNonStd_Port = GetIniInt(sSect, "NONSTD_LPT", 0)
        iNonStd_PortAddr = GetIniInt(sSect, "NONSTD_LPT_PORT", 0)

        On Error GoTo 0

    End Sub

    ''' <summary>
    ''' Recreates the main settings file with its three section headers, then writes the program
    ''' version and the Setup keys. The LastOpened header is left empty for SPI_WriteIniInfo to
    ''' fill. Any FileCt or File keys saved earlier are lost, so that routine has to run afterwards.
    ''' </summary>
    Public Sub WriteIniInfo()
        Dim iPA, iStat As Integer
        Dim sDir As String
        Dim strTmp As String = ""

        On Error Resume Next

        sDir = CurDir()
        ChDir(strStart_Dir)   'for VB6 save ini files in executable directory

        Backup_File(strINI_FileName)

        iPA = FreeFile()
        FileOpen(iPA, strINI_FileName, OpenMode.Output)

        PrintLine(iPA, "[SPI_Interface]")
        PrintLine(iPA)
        PrintLine(iPA, "[Setup]")
        PrintLine(iPA)
        PrintLine(iPA, "[LastOpened]")

        FileClose(iPA)
        FileClose(iPA)

        strIniFileName = strINI_FileName

        strTmp = "SPI_Interface"
        iStat = WriteIniString(strTmp, "Ver", strVersion)

        'setup Startup Position
        strTmp = "Setup"
        iStat = WriteIniString(strTmp, "Left", lSPI_Left.ToString)
        iStat = WriteIniString(strTmp, "Top", lSPI_Top.ToString)
        ' Booleans are stored through CInt, so True is saved as -1 and False as 0.
        iStat = WriteIniString(strTmp, "MD_DFLTMSG", CInt(bShowMD_DfltMsg).ToString)
        iStat = WriteIniString(strTmp, "SP_DFLTMSG", CInt(bShowSP_DfltMsg).ToString)
        ' LastConnected is written from strSPI_Type, while loading reads it into
        ' strSPI_Last_Connected.
        iStat = WriteIniString(strTmp, "LastConnected", strSPI_Type)
        'Com Port Information
        iStat = WriteIniString(strTmp, "PORT", PortSetting.Name)
        iStat = WriteIniString(strTmp, "NONSTD", Format(bNonStandard, "0"))
        iStat = WriteIniString(strTmp, "NONSTD_LPT", iNonStd_Port)
        iStat = WriteIniString(strTmp, "NONSTD_LPT_PORT", iNonStd_PortAddr)

        On Error GoTo 0
        ChDir(sDir)

    End Sub

    ''' <summary>
    ''' Loads the recent-file count and names into the File menu. FileCt tells how many File keys to
    ''' read; File0 is the newest and lands in strFile_History(1).
    ''' </summary>
    Public Sub SPI_GetIniInfo(ByVal iType As Integer)
        Dim ct As Integer
        Dim strTmp As String = ""

        On Error Resume Next

        strIniFileName = strINI_FileName

        ' iType only chooses which section's Ver is read into strINIVersion. A value matching
        ' neither case leaves the section name empty.
        Select Case iType
            Case eSPI.SPC
                strTmp = "MotorInterface"
            Case eSPI.MFC
                strTmp = "SpeedControl"
        End Select
        strINIVersion = GetIniString(strTmp, "Ver", "0.0")

        'SPC
        strTmp = "Setup"
        iSPC_FileCt = GetIniInt(strTmp, "FileCt", 0)

        'File History
        strTmp = "LastOpened"
        ' The array is sized one past the count, so entries run from 1 to FileCt and index 0 is
        ' unused. For example, FileCt 3 gives indices 0-3 and reads File0, File1 and File2 into
        ' entries 1, 2 and 3. FileCt 0 leaves one unused entry and reads nothing.
        ReDim strFile_History(iSPC_FileCt)

        'Commands Last Opened
        For ct = 0 To iSPC_FileCt - 1
            strFile_History(ct + 1) = GetIniString(strTmp, "File" & Format(ct, ""), "")
        Next ct
        iFile_History_Ct = iSPC_FileCt
        frmSPI_Interface.Fill_FileHistory()

        On Error GoTo 0

    End Sub

    ''' <summary>
    ''' Writes the recent-file count and list into the settings file, which WriteIniInfo has just
    ''' recreated with its sections.
    ''' </summary>
    Public Sub SPI_WriteIniInfo(ByVal iType As Integer)
        Dim ct, iStat As Integer

        On Error Resume Next

        Dim sDir As String
        Dim strTmp As String = ""

        sDir = CurDir()
        ChDir(strStart_Dir)   'for VB6 save ini files in executable directory

        strIniFileName = strINI_FileName

        strTmp = "SPI Interface"
        iStat = WriteIniString(strTmp, "Ver", strVersion)

        strTmp = "Setup"
        ' The history count is copied back into iSPC_FileCt, the reverse of loading. This keeps
        ' FileCt equal to the number of File keys written below.
        iSPC_FileCt = iFile_History_Ct
        iStat = WriteIniString(strTmp, "FileCt", Format(iSPC_FileCt, ""))

        strTmp = "LastOpened"

        iStat = WriteIniSection(strTmp, Nothing)
        ' A count of 0 writes only FileCt. A count of 2 writes File0 from strFile_History(1) and
        ' File1 from strFile_History(2), the same offset by one that loading undoes.
        If iSPC_FileCt Then
            For ct = 0 To iSPC_FileCt - 1
                iStat = WriteIniString(strTmp, "File" & Format(ct, ""), strFile_History(ct + 1))
            Next ct
        End If

        On Error GoTo 0

        ChDir(sDir)

    End Sub

End Module
