''' <summary>
''' Collects a port number and hex address; OK with a nonzero address sets the non-standard flag and
''' stores an LPT entry in LS at index iPCt.
''' </summary>
Public Class frmNonStandard

    Private Sub frmNonStandard_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Disposed

    End Sub

    Private Sub frmNonStandard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = frmSPI_Interface.Icon
        If iNonStd_Port > 0 Then
            nudPortNumber.Value = iNonStd_Port
            Dim strAddress As String = Hex$(iNonStd_PortAddr)
            ' Pads to four hex digits, e.g. &H378 gives "0378".
            txtPortAddress.Text = Microsoft.VisualBasic.Right$("0000" & strAddress, 4)
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Removes mask prompt characters so only typed digits are parsed.
        Dim strAddress As String = txtPortAddress.Text.Replace(txtPortAddress.PromptChar.ToString(), "")
        If strAddress.Length > 0 Then
            iNonStd_PortAddr = Convert.ToInt16(strAddress, 16)
            If iNonStd_PortAddr <> 0 Then
                bNonStandard = True
                iNonStd_Port = Convert.ToInt32(nudPortNumber.Value)
                ' Resizes LS so index iPCt exists, keeping earlier entries.
                ReDim Preserve LS(iPCt)
                LS(iPCt) = New LPT()
                LS(iPCt).Address = CShort(iNonStd_PortAddr)
                LS(iPCt).Name = "LPT" & iNonStd_Port.ToString()
            End If
        End If
        ' Closes the dialog whether or not a port was stored.
        Me.Dispose()
    End Sub
End Class
