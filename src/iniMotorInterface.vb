''' <summary>
''' Reads and writes the motor interface setup file, whose keys match the MDRIVE fields on
''' frmSPI_Interface. MD_GetSetupInfo fills the form and iHalfFull from the file. MD_WriteSetupInfo
''' rebuilds the file from the form, using the same key names the loader reads. Both point
''' strIniFileName at strMD_SetupFile first, and under On Error Resume Next any failing step is
''' skipped.
''' </summary>
Module iniMotorInterface

  Friend Sub MD_GetSetupInfo()
    On Error Resume Next

    strIniFileName = strMD_SetupFile
    Dim J As Integer
    Dim K As Integer
    Dim L As Integer
    Dim strSection As String

    'Read Motor Interface Setup INI section
    strSection = "Motor Interface"
    strINIVersion = GetIniString(strSection, "Ver", "0.0.00")
    strSection = "Setup"
    J = 0
    ' 2 when no drive type was saved.
    L = GetIniInt(strSection, "DrvType", 2)
    ' Yes on a drive type mismatch returns before the form is touched, and the check is skipped
    ' entirely when not connected.
    If bConnected Then
      If L <> iDrvType Then
        J = MsgBox("Saved Drive Type doesn't match Connect Drive Type" & vbCrLf & "Cancel Loading Setup Data?", vbCritical + vbYesNo, "Load Setup")
        If J = vbYes Then
          Exit Sub
        End If
      End If
    End If
    With frmSPI_Interface
      If sVer >= 3 Then
        .mskUserID.Text = GetIniString(strSection, "USERID", "VELLENO")
      End If
      .nudM_MRC.Value = GetIniInt(strSection, "MRC", "25")
      .nudM_MHC.Value = GetIniInt(strSection, "MHC", "5")
      .cboM_MSEL.Text = GetIniString(strSection, "MSEL", "256")
      iHalfFull = GetIniInt(strSection, "HLFFUL", "0")
      .nudM_HCDT.Value = GetIniInt(strSection, "HCDT", "500")
      K = GetIniInt(strSection, "CW_CCW", "0")
      If K = 0 Then
        .rbtnM_CW.Checked = True
      Else
        .rbtnM_CCW.Checked = True
      End If

      If sVer >= 3 Then
        .cboM_ClockType.SelectedIndex = GetIniInt(strSection, "CLKTYP", "0")
        .cboM_ClockIOF.SelectedIndex = GetIniInt(strSection, "CLKIOF", "2")
        .nudM_WTemp.Value = GetIniInt(strSection, "WARNTMP", "80")
        ' A nonzero value checks the active-low button; 0 checks the active-high one.
        If CBool(GetIniInt(strSection, "ENABLE", "1")) Then .rbtnM_EN_Low.Checked = True Else .rbtnM_EN_High.Checked = True

        If bShow_PWMs = True Then
          .txtMSK.Text = GetIniString(strSection, "PWMMSK", "102")
          .nudPER.Value = GetIniInt(strSection, "PWMPER", "90")
          .txtSFRQ.Text = GetIniString(strSection, "PWMSFRQ", "170")
          .txtCTL.Text = GetIniString(strSection, "PWMCTL", "46")
        End If
      End If
    End With
    On Error GoTo 0
  End Sub

  Friend Sub MD_WriteSetupInfo()
    On Error Resume Next
    Dim J As Integer
    Dim K As Integer
    Dim strDir As String
    Dim strSection As String


    ' The current directory is saved here and restored at the end, so the write, which runs
    ' relative to strStart_Dir, leaves the caller's directory unchanged.
    strDir = CurDir()


    ChDir(strStart_Dir)
    Backup_File(strMD_SetupFile)

    ' Opening for Output empties the file and writes both section headers in order, so keys from
    ' an earlier save that are no longer written do not survive. Backup_File runs first, before
    ' this truncation.
    K = FreeFile()
    FileOpen(K, strMD_SetupFile, OpenMode.Output)
    PrintLine(K, "[Motor Interface]")
    PrintLine(K)
    PrintLine(K, "[Setup]")
    FileClose(K)

    strIniFileName = strMD_SetupFile
    strSection = "Motor Interface"
    J = WriteIniString(strSection, "Ver", strVersion)
    strSection = "Setup"
    J = WriteIniString(strSection, "Ver", strSPCVersion)

    With frmSPI_Interface
      ' DrvType is saved so that MD_GetSetupInfo can compare it with the connected drive.
      J = WriteIniString(strSection, "DrvType", Format(iDrvType))
      If sVer >= 3 Then
        J = WriteIniString(strSection, "USERID", .mskUserID.Text)
      End If
      J = WriteIniString(strSection, "MRC", .nudM_MRC.Value.ToString)
      J = WriteIniString(strSection, "MHC", .nudM_MHC.Value.ToString)
      J = WriteIniString(strSection, "MSEL", .cboM_MSEL.Text)
      J = WriteIniString(strSection, "HLFFUL", iHalfFull.ToString)
      J = WriteIniString(strSection, "HCDT", .nudM_HCDT.Value.ToString)
      ' CInt(True) is -1, so a checked CCW or active-low button is stored as -1 and an unchecked
      ' one as 0. The loader treats any nonzero value as checked.
      J = WriteIniString(strSection, "CW_CCW", CInt(.rbtnM_CCW.Checked).ToString)
      If sVer >= 3 Then
        J = WriteIniString(strSection, "CLKTYP", .cboM_ClockType.SelectedIndex.ToString)
        J = WriteIniString(strSection, "CLKIOF", .cboM_ClockIOF.SelectedIndex.ToString)
        J = WriteIniString(strSection, "WARNTMP", iWarnTemp.ToString)
        J = WriteIniString(strSection, "ENABLE", CInt(.rbtnM_EN_Low.Checked).ToString)

        If bShow_PWMs = True Then
          J = WriteIniString(strSection, "PWMMSK", .txtMSK.Text)
          J = WriteIniString(strSection, "PWMPER", .nudPER.Value.ToString)
          J = WriteIniString(strSection, "PWMSFRQ", .txtSFRQ.Text)
          J = WriteIniString(strSection, "PWMCTL", .txtCTL.Text)
        End If
      End If
    End With
    ChDir(strDir)
    On Error GoTo 0
  End Sub
End Module
