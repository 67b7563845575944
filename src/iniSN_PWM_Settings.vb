''' <summary>
''' Keeps PWM values per unit in an INI file with one section per serial number taken from strTmpSN.
''' The values pass through the shared iTmpMSK, iTmpPER, iTmpSFRQ, iTmpCTL and strDrvType.
''' UPGD_Get_PWM_Info reads them, and UPGD_Set_PWM_Info writes them with a timestamp. strTmpSN must
''' be set before either call.
''' </summary>
Module iniSN_PWM_Settings
  Friend Sub UPGD_Get_PWM_Info()

    On Error Resume Next
    strIniFileName = strSN_PWM_InfoFile
    Dim strTmpVer As String
    Dim strTmpDate As String
    Dim strTmpTime As String
    Dim strSection As String

    strSection = "SPI_Interface"
    strTmpVer = GetIniString(strSection, "Ver", "0.0.00")
    strSection = strTmpSN
    strTmpDate = GetIniString(strSection, "Date", "")
    strTmpTime = GetIniString(strSection, "Time", "")
    ' Values are stored as hex text and parsed with the &H prefix, so "0F" becomes 15.
    iTmpMSK = Val("&H" & GetIniString(strSection, "PWMMSK", "66"))       'bt has to be Integer
    iTmpPER = Val("&H" & GetIniString(strSection, "PWMPER", "5A"))
    iTmpSFRQ = Val("&H" & GetIniString(strSection, "PWMSFRQ", "AA"))     'sfrq has to be integer
    iTmpCTL = Val("&H" & GetIniString(strSection, "PWMCTL", "2E"))       'ctl has to be integer
    strDrvType = GetIniString(strSection, "DrvType", "")

    On Error GoTo 0
  End Sub

  Friend Sub UPGD_Set_PWM_Info()

    On Error Resume Next
    Dim J As Integer
    Dim T As Date
    Dim strDir As String
    Dim I As Integer
    Dim strSection As String

    strDir = CurDir()


    ChDir(strStart_Dir)

    ' Dir returns an empty string when the file is missing, so the header and Ver are written only
    ' when the file is first created and existing sections are kept.
    If Len(Dir(strSN_PWM_InfoFile)) = 0 Then            'File Does not exist yet
      I = FreeFile()
      FileOpen(I, strSN_PWM_InfoFile, OpenMode.Output)
      PrintLine(I, "[SPI_Interface]")
      PrintLine(I)
      PrintLine(I, "' Settings Follow:")
      FileClose(I)

      strIniFileName = strSN_PWM_InfoFile
      strSection = "SPI_Interface"
      J = WriteIniString(strSection, "Ver", strVersion)
    End If

    strIniFileName = strSN_PWM_InfoFile
    T = Now

    strSection = strTmpSN
    J = WriteIniString(strSection, "Date", T.ToShortDateString)
    J = WriteIniString(strSection, "Time", T.ToLongTimeString)
    ' Each value is padded to two hex digits, so 5 becomes "05". Only the last two digits are
    ' kept, so 256 becomes "00".
    J = WriteIniString(strSection, "PWMMSK", Right$("00" & Hex(iTmpMSK), 2))
    J = WriteIniString(strSection, "PWMPER", Right$("00" & Hex(iTmpPER), 2))
    J = WriteIniString(strSection, "PWMSFRQ", Right$("00" & Hex(iTmpSFRQ), 2))
    J = WriteIniString(strSection, "PWMCTL", Right$("00" & Hex(iTmpCTL), 2))
    J = WriteIniString(strSection, "DrvType", strDrvType)

    ChDir(strDir)
    On Error GoTo 0
  End Sub

End Module
