Public Class frmDefaults
    ''' <summary>
    ''' Runs on every close, so the tick box is saved whether Yes or No was pressed. Drive type 2
    ''' keeps its own flag; -1 means keep asking, 0 means stop.
    ''' </summary>
    Private Sub frmDefaults_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If chkDefaults.Checked Then
            If iMDrive_Type = SPEED Then
                bShowSP_DfltMsg = 0
            Else
                bShowMD_DfltMsg = 0
            End If
        Else
            If iMDrive_Type = SPEED Then
                bShowSP_DfltMsg = -1
            Else
                bShowMD_DfltMsg = -1
            End If
        End If
    End Sub

    Private Sub frmDefaults_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The box shows the opposite of the stored flag: it is ticked when asking is off.
        With chkDefaults
            If iMDrive_Type = SPEED Then
                If bShowSP_DfltMsg Then
                    .Checked = 0
                Else
                    .Checked = -1
                End If
            Else
                If bShowMD_DfltMsg Then
                    .Checked = 0
                Else
                    .Checked = -1
                End If
            End If
        End With
    End Sub

    ' Each button closes the dialog before disposing it, so the modal loop ends and the owner is
    ' enabled again (Mono leaves the owner disabled when a modal form is only disposed).
    Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYes.Click
        bSet = 1
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub btnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo.Click
        bSet = 0
        Me.Close()
        Me.Dispose()
    End Sub
End Class
