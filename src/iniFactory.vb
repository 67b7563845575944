''' <summary>
''' Loads saved setup values from the factory setup file into frmSPI_Interface and shared globals,
''' using one of two key layouts chosen by iMDrive_Type. MDRIVE reads motor current, resolution and
''' direction, plus clock, enable and optional PWM fields when sVer is 3 or more. SPEED reads a
''' speed profile and scaling for three analog channels. Any other drive type reads nothing. Under
''' On Error Resume Next, a failed read or assignment is skipped and loading continues with the next
''' key.
''' </summary>
Module iniFactory

  Friend Sub FAC_GetSetupInfo()
    On Error Resume Next

    ' Points the shared strIniFileName at the factory file before any Get helper runs, since the
    ' helpers are given only a section and a key.
    strIniFileName = strFAC_SetupFile
    Dim I As Integer
    Dim J As Integer
    Dim K As Integer
    Dim strSection As String
    Dim strVer As String
    With frmSPI_Interface
      If iMDrive_Type = MDRIVE Then
        strSection = "Motor Interface"
        strINIVersion = GetIniString(strSection, "Ver", "0.0.0.0")
        strSection = "Setup"
        I = 0
        ' 2 is the drive type assumed when the key is absent.
        K = GetIniInt(strSection, "DrvType", 2)
        ' The mismatch check runs only while connected. Yes returns before any control changes,
        ' though strINIVersion is already updated. No loads the saved values anyway.
        If bConnected Then
          If K <> iDrvType Then
            I = MsgBox("Saved Drive Type doesn't match Connect Drive Type" & vbCrLf & "Cancel Loading Setup Data?", vbCritical + vbYesNo, "Load Setup")
            If I = vbYes Then
              Exit Sub
            End If
          End If
        End If
        ' The USERID key and the block below are read only when sVer is 3 or more. An older sVer
        ' leaves those controls unchanged.
        If sVer >= 3 Then
          .mskUserID.Text = GetIniString(strSection, "USERID", "VELLENO")
        End If
        .nudM_MRC.Value = GetIniInt(strSection, "MRC", "25")
        .nudM_MHC.Value = GetIniInt(strSection, "MHC", "5")
        .cboM_MSEL.Text = GetIniString(strSection, "MSEL", "256")
        iHalfFull = GetIniInt(strSection, "HLFFUL", "0")
        .nudM_HCDT.Value = GetIniInt(strSection, "HCDT", "500")
        J = GetIniInt(strSection, "CW_CCW", "0")
        ' Only 0 selects clockwise. Any other value, such as -1 from CInt(True), selects
        ' counter-clockwise.
        If J = 0 Then
          .rbtnM_CW.Checked = True
        Else
          .rbtnM_CCW.Checked = True
        End If

        If sVer >= 3 Then
          .cboM_ClockType.SelectedIndex = GetIniInt(strSection, "CLKTYP", "0")
          .cboM_ClockIOF.SelectedIndex = GetIniInt(strSection, "CLKIOF", "2")
          .nudM_WTemp.Value = GetIniInt(strSection, "WARNTMP", "80")

          J = GetIniInt(strSection, "ENABLE", "1")
          ' 0 checks rbtnM_EN_High and any other value checks rbtnM_EN_Low.
          If J = 0 Then
            .rbtnM_EN_High.Checked = True
          Else
            .rbtnM_EN_Low.Checked = True
          End If

          If bShow_PWMs = True Then
            .txtMSK.Text = GetIniString(strSection, "PWMMSK", "102")
            .nudPER.Value = GetIniInt(strSection, "PWMPER", "90")
            .txtSFRQ.Text = GetIniString(strSection, "PWMSFRQ", "170")
            .txtCTL.Text = GetIniString(strSection, "PWMCTL", "46")
          End If
        End If
      ElseIf iMDrive_Type = SPEED Then
        strSection = "Speed Control"
        strINIVersion = GetIniString(strSection, "Ver", "0.0.00")
        strSection = "Setup"
        ' strVer defaults to empty, so a file without a Setup Ver takes the second branch. For
        ' example, "3.1" takes the first branch, while "1.4" or "" take the second.
        strVer = GetIniString(strSection, "Ver", "")

        'Update Speed Control Form
        If Mid(strVer, 1, 1) = "3" Then
          'FAC
          .txtVI.Text = GetIniString(strSection, "VI", "1000")
          .txtVM.Text = GetIniString(strSection, "VM", "768000")
          .txtA.Text = GetIniString(strSection, "ACCL", "1000000")
          .txtD.Text = GetIniString(strSection, "DECL", "1000000")
        Else
          'QSH v1.4
          .txtVI.Text = GetIniString(strSection, "VI", "400")
          .txtVM.Text = GetIniString(strSection, "VM", "20000")
          .txtA.Text = GetIniString(strSection, "ACCL", "2000")

          'QSH V1.2
          iWith_DCLT = GetIniInt(strSection, "DCLT", 0)   'Use Decel Ramp
          iHalfFull = GetIniInt(strSection, "HALF/FULL", 0)
          .nudRange.Value = GetIniInt(strSection, "Range", "3")
        End If
        .nudS_MRC.Value = GetIniInt(strSection, "MRC", "25")
        .nudS_MHC.Value = GetIniInt(strSection, "MHC", "5")

        ' Channel 0 uses unsuffixed keys, and channels 1 and 2 use the suffixes 2 and 3. Each
        ' value is stored twice, for example FullScale into both lFS(0) and lFullScale(0).
        lFS(0) = GetIniLng(strSection, "FullScale", "1023")
        lFullScale(0) = lFS(0)
        lCtr(0) = GetIniLng(strSection, "Center", "0")
        lCenter(0) = lCtr(0)
        lDBd(0) = GetIniLng(strSection, "DB", "1")
        ' A deadband beyond the Integer range makes CInt raise an error, which is skipped and
        ' leaves iDB(0) as it was.
        iDB(0) = CInt(lDBd(0))
        .cboS_MSEL.Text = GetIniString(strSection, "MSEL", "256")
        iINP_Mode = GetIniInt(strSection, "InpMode", "0")
        .nudS_HCDT.Value = GetIniLng(strSection, "HCDT", "500")
        .nudS_MSDT.Value = GetIniLng(strSection, "MSDT", "0")
        iOut_CLKTYP = GetIniInt(strSection, "OutCkTyp", "0")
        .nudS_OC_StepW.Value = GetIniInt(strSection, "OutCkWidth", "10")
        .nudSwDebounce.Value = GetIniInt(strSection, "SS_Debounce", "0")
        .nudS_WTemp.Value = GetIniInt(strSection, "WARNTEMP", "80")
        lAVG(0) = GetIniLng(strSection, "ADC_FILTER", "1")
        lAverage(0) = lAVG(0)
        ' Only channel 0 is shown on the form; channels 1 and 2 stay in the arrays.
        .nudFS.Value = lFS(0)
        .nudC.Value = lCtr(0)
        .nudDB.Value = lDBd(0)
        .nudInpFilter.Value = lAVG(0)

        lFS(1) = GetIniLng(strSection, "FullScale2", "1023")
        lFullScale(1) = lFS(1)
        lCtr(1) = GetIniLng(strSection, "Center2", "0")
        lCenter(1) = lCtr(1)
        lDBd(1) = GetIniLng(strSection, "DB2", "1")
        iDB(1) = CInt(lDBd(1))
        lAVG(1) = GetIniLng(strSection, "ADC_FILTER2", "1")
        lAverage(1) = lAVG(1)

        lFS(2) = GetIniLng(strSection, "FullScale3", "1023")
        lFullScale(2) = lFS(2)
        lCtr(2) = GetIniLng(strSection, "Center3", "0")
        lCenter(2) = lCtr(2)
        lDBd(2) = GetIniLng(strSection, "DB3", "1")
        iDB(2) = CInt(lDBd(2))
        lAVG(2) = GetIniLng(strSection, "ADC_FILTER3", "1")
        lAverage(2) = lAVG(2)
      Else
      End If
    End With
  End Sub
End Module
