' Holds the fixed prompt and warning texts shown during the upgrade steps. Several pieces end with
' a space or begin with a line break, so they read whole only when joined with other text.
' Examples are a name placed between the two Welcome parts, or after Step3 to Step5.
Option Strict Off
Option Explicit On

Module modMessages

#Region "Upgrade GUI Error and Warning Messages"
    'Upgrade GUI Error and Warning Messages

    'Upgrade GUI Messages

    'Upgrade GUI Prompts
    Friend Const MD_UPGD_MSG_Welcome_A = "Welcome to the:" & vbCrLf & "     "
    Friend Const MD_UPGD_MSG_Welcome_B = " UPGRADER" & vbCrLf & "     Press NEXT to Continue"

    Friend Const MD_UPGD_MSG_Step1 = "Step 1 - Reminder:" & vbCrLf & "     Press " & _
            "CANCEL Button if need to Save Settings"

    Friend Const MD_UPGD_MSG_Step2 = "Step 2:" & vbCrLf & "     Upgrade File Selected"
    Friend Const MD_UPGD_MSG_Step3 = "Step 3:" & vbCrLf & "     Connect SPI Cable to "
    Friend Const MD_UPGD_MSG_Step4 = "Step 4:" & vbCrLf & "     Power Up or Cycle Power to "
    Friend Const MD_UPGD_MSG_Step5 = "Step 5:" & vbCrLf & "     Establishing COMM with "
    Friend Const MD_UPGD_MSG_Step6 = "Step 6:" & vbCrLf & "     Press UPGRADE Button to Start"
    Friend Const MD_UPGD_MSG_Step7 = "Step 7:" & vbCrLf & "     Press ABORT to Abort Upgrade"
    ''' <summary>
    ''' Step8_A and Step8_B frame inserted text in the same way, with B starting on a new line.
    ''' </summary>
    Friend Const MD_UPGD_MSG_Step8_A = "Step 8:" & vbCrLf & "     Reseting "
    Friend Const MD_UPGD_MSG_Step8_B = vbCrLf & "     Press DONE, then Select Port/Reconnect"
    Friend Const MD_UPGD_MSG_Step9 = "Upgrade... Done." & vbCrLf & "" & vbCrLf & ""
    Friend Const MD_UPGD_MSG_Step9_A = "Cycle Power!" & vbCrLf & "" & vbCrLf & ""
    Friend Const MD_UPGD_MSG_Step9_B = "Press DONE"

    'Upgrade Warning Dialogs
    Friend Const UPGD_WRNG_1 = vbCrLf & "          COMM not Established   " & vbCrLf & _
        "       Try again (Previous) or CANCEL"
    Friend Const UPGD_WRNG_2 = vbCrLf & "         Could not find Upgrade File" & vbCrLf & _
            "        Press CANCEL to EXIT Program"""
    Friend Const UPGD_WRNG_3 = vbCrLf & "              ABORTED UPGRADE"
    Friend Const UPGD_WRNG_4 = "  The CORE Version Numbers DO NOT Match," & vbCrLf & _
        "  Contact Factory" & vbCrLf & _
        "     UPGRADE Will ABORT!" & vbCrLf & _
        "     Press CANCEL"
    Friend Const UPGD_WRNG_5 = "  If You need to change the Serial Number," & vbCrLf & _
        "     do it now!" & vbCrLf & _
        "     Then press NEXT"

    ''' <summary>
    ''' Each doubled quote inside the string prints as a single quote mark, so Upgrade! appears in
    ''' quotes.
    ''' </summary>
    Friend Const UPGD_WRNG_6 = "UPGRADE Failed!" & vbCrLf & "Verify that you have the correct file." & _
        vbCrLf & "Then rerun ""Upgrade!"""

    ''' <summary>
    ''' Ends with a line break so further text can follow on the next line.
    ''' </summary>
    Friend Const UPGD_WRNG_7 = " Illegal Upgrade File!" & vbCrLf

    ''' <summary>
    ''' The three drive-type warnings share the same four-space indent.
    ''' </summary>
    Friend Const UPGD_WRNG_8 = "    MDM upgrade needed."
    Friend Const UPGD_WRNG_9 = "    MDO upgrade needed."
    Friend Const UPGD_WRNG_10 = "    MDM or MDO upgrade needed."

    ' new for 2.4.2 upgrade
    Friend Const UPGD_WRNG_11 = vbCrLf & " Please Select Another Upgrade File (Previous) or CANCEL"

#End Region

End Module
