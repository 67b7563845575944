' Runs the form's startup, shutdown, recent-file menu and drive connection. Load resets units,
' reads the ini settings, restores the window position and lists the serial ports. Picking an
' entry in either port combo disables the other combo and fills PortSetting, which Connect then
' opens at 19200 8N1 before calling iGetSettings. The result leads to a comm fault, an upgrade, or
' enabled menus and the device display. Add_FileHistory reorders strFile_History and
' Fill_FileHistory rebuilds the menu items after FILE_MNU_SEP from it. Disposal saves the position
' and settings, closes the port and stops both timers.
Option Strict Off
Option Explicit On

Imports System.IO.Ports

Partial Public Class frmSPI_Interface
    Inherits System.Windows.Forms.Form

    Private Sub frmSPI_Interface_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed

        ' The position is kept only for a normal window, so minimized or maximized coordinates are
        ' not written to the ini.
        If Me.WindowState = System.Windows.Forms.FormWindowState.Normal Then

            lSPI_Left = Me.Left
            lSPI_Top = Me.Top
        End If
        WriteIniInfo()
        SPI_WriteIniInfo(iMDrive_Type)

        Comm.Close()
        Me.Close()

        Timer1.Stop()
        Timer2.Stop()
        bDelayDone = True
        bDone = True

    End Sub

    Private Sub frmSPI_Interface_Load(ByVal sender As Object, ByVal eventSender As System.EventArgs) Handles MyBase.Load
        Me.Width = 515

        GetCommandLineSettings()

        ' Every unit goes back to counts before either ini file is read.
        Reset_Units()
        GetIniInfo()
        SPI_GetIniInfo(iMDrive_Type)

        ' Both values at -1 mean no stored position, so the form is centered on the screen.
        If lSPI_Left = -1 And lSPI_Top = -1 Then

            StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Else
            StartPosition = System.Windows.Forms.FormStartPosition.Manual
            Me.Left = lSPI_Left
            Me.Top = lSPI_Top
        End If

        ' Factory and Set stay disabled until btnConnect_Click gets a good result from the drive.
        btnFactory.Enabled = False
        btnSet.Enabled = False

        ReDim SPI_Input(100)
        ReDim SPI_Output(100)


        Try
            cboUSB.Items.Clear()
            Dim i As Short = 0

            Dim strPortName As String

            ' PS is filled from index 1 and PS(0) is not set here. With ports COM3 and COM1, PS(1)
            ' is COM3 and PS(2) is COM1. Because cboUSB is sorted afterwards, its order can differ
            ' from PS.
            For Each strPortName In System.IO.Ports.SerialPort.GetPortNames()
                i = i + 1
                ReDim Preserve PS(i)
                PS(i) = New PORT
                PS(i).Name = strPortName
                cboUSB.Items.Add(strPortName)
            Next strPortName

            cboUSB.Sorted = True

            lblMessage.Text = "Select Port to Connect with Drive" & vbCrLf & "Then Press Connect."
            lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter

            ' The label is centered in the group box and above cboUSB. Option Strict Off rounds
            ' the Double result to Integer, so a 300 wide box and a 201 wide label give (99)/2 =
            ' 49.5, which rounds to 50.
            lblMessage.Left = (gbxCommInterface.Width - lblMessage.Width) / 2
            lblMessage.Top = (cboUSB.Top - lblMessage.Height) / 2
            lblMessage.Visible = True

            ' bLoaded is set only when listing the ports raised no exception.
            bLoaded = True
        Catch er As System.Exception
            MsgBox("Load error:" + vbCrLf + er.Message, MsgBoxStyle.Critical, "Load Error")
        End Try


    End Sub

    ''' <summary>
    ''' History entry y sits at menu index FILE_MNU_SEP + y. Items that already exist are renamed,
    ''' and new ones are added only beyond iMnuFileCt. On Error Resume Next skips any failing menu
    ''' access.
    ''' </summary>
    Friend Sub Fill_FileHistory()
        On Error Resume Next

        Dim iDrop As System.Windows.Forms.ToolStripItemCollection = Me.mnuFile.DropDownItems
        Dim z As Integer
        Dim y As Integer
        Dim mnu As System.Windows.Forms.ToolStripMenuItem

        If iFile_History_Ct > 0 Then

            z = 0

            ' If the count is above the limit, z skips the oldest slots. With 7 entries and a
            ' limit of 5, z is 2 and entries 3 to 7 are shown.
            If MAX_FILEHISTORY_CT < iFile_History_Ct Then

                z = iFile_History_Ct - MAX_FILEHISTORY_CT
            End If
            iDrop(FILE_MNU_SEP).Enabled = True
            iDrop(FILE_MNU_SEP).Visible = True

            For y = 1 To iFile_History_Ct

                If y <= MAX_FILEHISTORY_CT Then

                    ' iMnuFileCt records the highest menu index created so far. A new item is
                    ' added only when that index does not yet exist, and it is expected to land at
                    ' FILE_MNU_SEP + y.
                    If iMnuFileCt < FILE_MNU_SEP + y Then

                        iMnuFileCt = FILE_MNU_SEP + y

                        mnu = New System.Windows.Forms.ToolStripMenuItem
                        mnu.Text = strFile_History(y + z)
                        mnu.Name = y.ToString
                        AddHandler mnu.Click, AddressOf mnuFileHistory_Click

                        iDrop.Add(mnu)
                    Else
                        iDrop(FILE_MNU_SEP + y).Text = strFile_History(y + z)
                        iDrop(FILE_MNU_SEP + y).Name = y.ToString
                    End If

                    ' A file that no longer exists stays listed but disabled.
                    If System.IO.File.Exists(strFile_History(y + z)) Then

                        iDrop(FILE_MNU_SEP + y).Enabled = True
                    Else
                        iDrop(FILE_MNU_SEP + y).Enabled = False
                    End If

                    iDrop(FILE_MNU_SEP + y).Visible = True
                End If

            Next y
        Else
            ' With no history, the separator is hidden and disabled.
            iDrop(FILE_MNU_SEP).Enabled = False
            iDrop(FILE_MNU_SEP).Visible = False
        End If
        iDrop = Nothing

        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Puts a setup file at the top of the recent-file list, once, keeping at most
    ''' MAX_FILEHISTORY_CT entries, and shows the list.
    ''' </summary>
    Friend Sub Add_FileHistory(ByVal strFile As String)
        ' The new file goes first and older entries follow, skipping exact matches. Adding B to
        ' [A, B, C] gives [B, A, C].
        Dim lstFiles As New List(Of String) From {strFile}
        Dim y As Integer

        For y = 1 To iFile_History_Ct
            If strFile_History(y) <> strFile Then lstFiles.Add(strFile_History(y))
        Next
        iFile_History_Ct = Math.Min(lstFiles.Count, MAX_FILEHISTORY_CT)
        ' The ReDim drops the old array. Index 0 is left unused, matching the 1-based loops.
        ReDim strFile_History(iFile_History_Ct)
        For y = 1 To iFile_History_Ct
            strFile_History(y) = lstFiles(y - 1)
        Next
        Fill_FileHistory()
    End Sub

    ''' <summary>
    ''' Opens a recent setup file as File > Open does with that file chosen.
    ''' </summary>
    Private Sub mnuFileHistory_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The menu text holds the full path that Add_FileHistory stored.
        Dim strFile As String = CType(sender, ToolStripMenuItem).Text

        If iMDrive_Type = MDRIVE Then
            strMD_SetupFile = strFile
            MD_GetSetupInfo()
        ElseIf iMDrive_Type = SPEED Then
            strSPC_SetupFile = strFile
            SPC_GetSetupInfo()
        Else
            ' For any other drive type nothing is opened and the history is left unchanged.
            Exit Sub
        End If
        Add_FileHistory(strFile)
    End Sub

    Private Sub Reset_Units()
        Dim j As Integer
        Dim k As Integer

        For j = 0 To UBound(iUnits, 1)
            For k = 0 To UBound(iUnits, 2)

                ' Every unit index is set back to counts.
                iUnits(j, k) = COUNTS

            Next
        Next

    End Sub

    Private Sub cboParallel_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboParallel.SelectedIndexChanged

        cboUSB.Enabled = False
        btnConnect.Enabled = True
        PortSetting = New PORT

        Dim d As Integer = cboParallel.SelectedIndex

        ' The dialog is shown modally before LS(d) is read.
        If cboParallel.Text = "Non-Standard" Then

            frmNonStandard.ShowDialog(Me)
        End If

        ' An address of 0 leaves PortSetting as the new empty PORT, while Connect stays enabled.
        If LS(d).Address = 0 Then
            Exit Sub
        End If

        PortSetting.Address = LS(d).Address
        PortSetting.Name = LS(d).Name

    End Sub

    Private Sub cboUSB_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboUSB.SelectedIndexChanged

        cboParallel.Enabled = False
        btnConnect.Enabled = True
        PortSetting = New PORT
        ' Address 0 with a name marks a serial port for btnConnect_Click.
        PortSetting.Address = 0
        PortSetting.Name = cboUSB.Text

    End Sub

    Private Sub btnConnect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnConnect.Click

        ' Errors do not stop the handler. The Err.Number check after Comm.Open catches a failed
        ' open.
        On Error Resume Next

        lblFault.Visible = True
        cboFault.Visible = True

        ' Unless a type is forced, the drive type goes back to 0 before the drive is queried.
        If strForceType.Length = 0 Then
            iMDrive_Type = 0
        End If

        lblMessage.Text = ""

        ' Starts at 2 so a port name that is neither a COM name nor a /dev/ path ends in
        ' Comm_Fault(NO_COMM).
        Dim Result As Integer = 2

        If strForceType.Length > 0 Then
            ' A forced type never touches the port. It takes the success path with defaults set.
            Result = 0

            mnuMain.Checked = True

            Set_Defaults(True, "")

        Else

            ' Only the first character or the first five are tested. "COM4" and "/dev/ttyUSB0"
            ' pass, and any other name keeps Result at 2.
            If Mid(PortSetting.Name, 1, 1) = "C" Or Mid(PortSetting.Name, 1, 5) = "/dev/" Then

                Comm.PortName = PortSetting.Name

                ' An already open port keeps its present settings and is queried directly.
                If Comm.IsOpen = False Then

                    Comm.BaudRate = 19200
                    Comm.DataBits = 8
                    Comm.StopBits = StopBits.One
                    Comm.Parity = Parity.None
                    Comm.Open()

                    If Err.Number = 0 Then

                        Result = iGetSettings(False, 0)

                        ' strUSBPort is stored only for a port that answered, programmed or not.
                        If Result = 0 Or Result = NOT_PROGRAMMED Then

                            strUSBPort = PortSetting.Name
                        End If
                    Else
                        Result = Err.Number
                    End If
                Else
                    Result = iGetSettings(False, 0)
                End If
            End If
        End If

        ' Any other result, including an Err.Number from Open, is reported as NO_COMM.
        If Result <> 0 And Result <> NOT_PROGRAMMED Then

            Comm_Fault(NO_COMM)

        ElseIf Result = NOT_PROGRAMMED Then

            bUPGRADE = True
            Start_Upgrade()

        Else

            bConnected = True
            ' An "F" in SPI_Input(1) turns on bShow_PWMs. It is not cleared anywhere in this
            ' handler.
            If SPI_Input(1) = Asc("F") Then bShow_PWMs = True

            ' Below version 3, PN/SN and Upgrade stay disabled and the Motor and Options menus are
            ' not shown.
            If sVer < 3 Then
                btnFactory.Enabled = True
                btnSet.Enabled = True
                ulChanged = 0
                ulFault = 0
                mnuView.Enabled = True
                mnuMain.Enabled = True
                mnuPN_SN.Enabled = False
                mnuRecall.Enabled = True
                mnuUpgrade.Enabled = False
            Else
                'Make visible menus for the buttons
                btnFactory.Enabled = True
                btnSet.Enabled = True
                ulChanged = 0
                ulFault = 0
                mnuView.Enabled = True
                mnuMain.Enabled = True
                mnuPN_SN.Enabled = True
                mnuRecall.Enabled = True
                mnuUpgrade.Enabled = True

                If bShow_PWMs = True Then
                    tssMotor.Visible = True
                    mnuMotor.Visible = True
                End If


                If bShow_OPTNs = True Then
                    tssOptions.Visible = True
                    mnuOptions.Visible = True
                End If
            End If
            Call UncheckMenus()

            ' The main view opens, so a Set sends the main layout, as mnuMain_Click does.
            bPWM_Settings = False
            bOPTNS_Settings = False
            bPNSN_Settings = False
            mnuMain.Checked = True

            Call HidePanels()
            Call Display_Device(True, 64)

        End If

        ' A forced type calls Display_Device here as well as in the success branch above.
        If strForceType.Length > 0 Then
            Call Display_Device(True, 64)
        End If

    End Sub
End Class
