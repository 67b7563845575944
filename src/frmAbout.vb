''' <summary>
''' An About dialog that fills its labels from the assembly's metadata when it loads. It points
''' three link labels at web and mail targets, and a right click on any of three path labels copies
''' that path to the clipboard. The load handler swaps each link label's first link for one holding
''' the matching field. The click handlers then read back either that stored LinkData or the label's
''' visible text. strApp_Dir, strINI_FileName and strStart_Dir come from outside this class and are
''' read again at click time, so a copy takes their current value.
''' </summary>
Public Class frmAbout

    Dim strOnlineManual As String = "https://www.motion-vendor.example"
    Dim strWebURL As String = "https://www.motion-vendor.example"
    Dim strContactEmail As String = "info@motion-vendor.example"
    Dim strSupEmail As String = "support@motion-vendor.example"
    Dim strTutorials As String = "https://www.motion-vendor.example"

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()

    End Sub

    Private Sub frmAbout_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim strProductName As String

        strProductName = My.Application.Info.ProductName

        Try
            ' Links(0) expects the label to already have a link. If it has none, indexing throws,
            ' and the Catch skips every later assignment.
            llblURL.Links.Remove(llblURL.Links(0)) ' remove any links that might exist
            ' Link to your web site - add it to this link label
            llblURL.Links.Add(0, llblURL.Text.Length, strWebURL)

            llblEmail.Links.Remove(llblEmail.Links(0))
            ' Link to your email address - add it to this link label
            llblEmail.Links.Add(0, llblEmail.Text.Length, strContactEmail)

            ' Here the link length comes from the URL string rather than the label text, so the
            ' clickable span covers the whole label only when the two lengths match.
            llblTutorials.Links.Remove(llblTutorials.Links(0))
            ' Link to the tutorials page - add it to this link label
            llblTutorials.Links.Add(0, strTutorials.Length, strTutorials)

            Me.Text = "About " & My.Application.Info.ProductName

            lblName.Text = strProductName
            lblName2.Text = strProductName
            lblName3.Text = strProductName
            lblName4.Text = strProductName

            lblDesc.Text = My.Application.Info.Description
            lblVersion.Text = "Assembly Version: " & My.Application.Info.Version.ToString
            lblCopyright.Text = My.Application.Info.Copyright

            lblCurDir.Text = "Application Location: " & strApp_Dir
            ' The tooltip reuses the label text just set, so it repeats the path and adds the copy
            ' hint on a second line.
            ToolTip1.SetToolTip(lblCurDir, (lblCurDir.Text & vbCrLf & "Right Click to Copy Path to Clipboard"))

            lblSettingsDir.Text = "Settings File: " & strINI_FileName
            ToolTip1.SetToolTip(lblSettingsDir, (lblSettingsDir.Text & vbCrLf & "Right Click to Copy Path to Clipboard"))

            lblDataDir.Text = "Data Location: " & strStart_Dir
            ToolTip1.SetToolTip(lblDataDir, (lblDataDir.Text & vbCrLf & "Right Click to Copy Path to Clipboard"))


        Catch ex As Exception
            ' ex.ToString shows the exception type, message and stack trace, not just the message.
            MsgBox(ex.ToString)
        End Try

    End Sub

    Private Sub cmdInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInfo.Click

        Try
            ' Shell needs this exact absolute path; if the program is absent there, the exception
            ' lands in the Catch below.
            Call Shell("C:\Program Files\Common Files\Microsoft Shared\MSInfo\Msinfo32.exe", AppWinStyle.MinimizedFocus)
        Catch
            MsgBox("System Information not available or not found on this operating system.", MsgBoxStyle.Critical, "System Info Open Error")
        End Try


    End Sub


    Private Sub llblURL_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblURL.LinkClicked

        ' LinkData is the URL string stored for this link during load.
        Dim sInfo As New ProcessStartInfo(e.Link.LinkData.ToString())

        Process.Start(sInfo)

    End Sub

    Private Sub llblEmail_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblEmail.LinkClicked

        ' The address is cut from the label's visible text using the clicked link's range, not
        ' from LinkData. For example, a link at Start 0 with Length 10 turns the first ten
        ' characters into the mailto target.
        System.Diagnostics.Process.Start("mailto:" & llblEmail.Text.Substring(e.Link.Start, e.Link.Length))

    End Sub

    Private Sub llblSupEmail_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblSupEmail.LinkClicked

        ' Load never resets this label's link, so the range comes from the designer.
        System.Diagnostics.Process.Start("mailto:" & llblSupEmail.Text.Substring(e.Link.Start, e.Link.Length))

    End Sub

    Private Sub llblTutorials_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblTutorials.LinkClicked

        Dim sInfo As New ProcessStartInfo(e.Link.LinkData.ToString())

        Process.Start(sInfo)

    End Sub

    Private Sub lblCurDir_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblCurDir.MouseClick

        ' Only the right button copies; other buttons do nothing.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Clipboard.Clear()
            ' SetText rejects a null or empty string, so an unset path raises an exception here.
            Clipboard.SetText(strApp_Dir)
        End If

    End Sub

    Private Sub lblSettingsDir_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblSettingsDir.MouseClick

        If e.Button = Windows.Forms.MouseButtons.Right Then
            Clipboard.Clear()
            Clipboard.SetText(strINI_FileName)
        End If

    End Sub

    Private Sub lblDataDir_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblDataDir.MouseClick

        If e.Button = Windows.Forms.MouseButtons.Right Then
            Clipboard.Clear()
            Clipboard.SetText(strStart_Dir)
        End If

    End Sub
End Class
