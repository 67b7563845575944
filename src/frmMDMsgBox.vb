' Shows a message box built from the shared strMessage, strTitle and iMsgBoxStyle values, sizing
' itself to the message and showing only the buttons and icon that the style asks for. Each button
' handler records a MsgBoxResult in MBR and disposes the form. The Disposed handler then copies
' MBR into DialogResult.
Imports Microsoft.VisualBasic.MsgBoxResult
Public Class frmMDMsgBox
    ''' <summary>
    ''' MBR starts at 0 (MsgBoxResult.None) on load, and a style or button with no mapping leaves it
    ''' there.
    ''' </summary>
    Dim MBR As Microsoft.VisualBasic.MsgBoxResult

    Private Sub frmMDMsgBox_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        DialogResult = MBR
    End Sub

    Private Sub frmMDMsgBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        lblMsg.Text = strMessage
        ' The label's right edge plus a 15 pixel margin; e.g. Left 12 and Width 300 give 327,
        ' which beats the 264 minimum, so the form becomes 327 wide.
        Dim lblMsgWidth As Integer = lblMsg.Left + lblMsg.Width + 15

        If lblMsgWidth < 264 Then
            Me.Width = 264
        Else
            Me.Width = lblMsgWidth
        End If

        ' With a 327 wide form and a 75 wide button, OK sits at 126, Yes at 46 and Cancel at 206;
        ' the Double from "/" is rounded when assigned.
        btnOK.Left = (Me.Width - btnOK.Width) / 2

        btnYes.Left = btnOK.Left - 80
        btnCancel.Left = btnOK.Left + 80

        Me.Text = strTitle
        MBR = 0
        DialogResult = MBR
        ' The low four bits of iMsgBoxStyle choose the buttons; btnOK is relabelled "No" for the
        ' yes/no styles.
        Select Case iMsgBoxStyle And &HF
            Case MsgBoxStyle.OkOnly
                btnYes.Visible = False
                btnCancel.Visible = False
                btnOK.Text = "Ok"
                btnOK.Visible = True
                btnOK.Focus()
            Case MsgBoxStyle.OkCancel
                btnYes.Visible = False
                btnOK.Text = "Ok"
                btnOK.Visible = True
                btnCancel.Text = "Cancel"
                btnCancel.Visible = True
                btnCancel.Focus()
            Case MsgBoxStyle.AbortRetryIgnore
            Case MsgBoxStyle.YesNoCancel
                btnYes.Visible = True
                btnOK.Text = "No"
                btnOK.Visible = True
                btnCancel.Text = "Cancel"
                btnCancel.Visible = True
                btnCancel.Focus()
            Case MsgBoxStyle.YesNo
                btnCancel.Visible = False
                btnOK.Text = "No"
                btnOK.Visible = True
                btnYes.Visible = True
                btnYes.Focus()
            Case MsgBoxStyle.RetryCancel
        End Select
        ' The &H70 bits choose the icon, and a style with none of them leaves ImageIndex as
        ' designed.
        Select Case (iMsgBoxStyle And &H70)
            Case MsgBoxStyle.Critical
                lblImage.ImageIndex = 0
            Case MsgBoxStyle.Question
                lblImage.ImageIndex = 1
            Case MsgBoxStyle.Exclamation
                lblImage.ImageIndex = 2
            Case MsgBoxStyle.Information
                lblImage.ImageIndex = 3
        End Select
    End Sub

    Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYes.Click
        ' Yes records a result only in the YesNoCancel and YesNo styles.
        Select Case (iMsgBoxStyle And &HF)
            Case MsgBoxStyle.OkOnly
            Case MsgBoxStyle.OkCancel
            Case MsgBoxStyle.AbortRetryIgnore
            Case MsgBoxStyle.YesNoCancel, MsgBoxStyle.YesNo
                MBR = Microsoft.VisualBasic.MsgBoxResult.Yes
            Case MsgBoxStyle.RetryCancel
        End Select
        Me.Dispose()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The same button means Ok or No depending on the style, matching the label set in Load.
        Select Case (iMsgBoxStyle And &HF)
            Case MsgBoxStyle.OkOnly, MsgBoxStyle.OkCancel
                MBR = Microsoft.VisualBasic.MsgBoxResult.Ok
            Case MsgBoxStyle.AbortRetryIgnore
            Case MsgBoxStyle.YesNoCancel, MsgBoxStyle.YesNo
                MBR = Microsoft.VisualBasic.MsgBoxResult.No
            Case MsgBoxStyle.RetryCancel
        End Select
        Me.Dispose()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cancel records a result only where Load showed it: OkCancel and YesNoCancel.
        Select Case (iMsgBoxStyle And &HF)
            Case MsgBoxStyle.OkOnly
            Case MsgBoxStyle.OkCancel
                MBR = Microsoft.VisualBasic.MsgBoxResult.Cancel
            Case MsgBoxStyle.AbortRetryIgnore
            Case MsgBoxStyle.YesNoCancel
                MBR = Microsoft.VisualBasic.MsgBoxResult.Cancel
            Case MsgBoxStyle.YesNo
            Case MsgBoxStyle.RetryCancel
        End Select
        Me.Dispose()
    End Sub
End Class
