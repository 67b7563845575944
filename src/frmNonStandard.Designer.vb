<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNonStandard
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtPortAddress = New System.Windows.Forms.MaskedTextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.nudPortNumber = New System.Windows.Forms.NumericUpDown
        CType(Me.nudPortNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(21, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 27)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "LPT Port Address:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPortAddress
        '
        Me.txtPortAddress.AllowPromptAsInput = False
        Me.txtPortAddress.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
        Me.txtPortAddress.Location = New System.Drawing.Point(79, 44)
        Me.txtPortAddress.Mask = ">AAAA"
        Me.txtPortAddress.Name = "txtPortAddress"
        Me.txtPortAddress.Size = New System.Drawing.Size(43, 20)
        Me.txtPortAddress.TabIndex = 1
        Me.txtPortAddress.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtPortAddress.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(39, 80)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(65, 29)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(21, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 27)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "LPT Port Number:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'nudPortNumber
        '
        Me.nudPortNumber.Location = New System.Drawing.Point(79, 12)
        Me.nudPortNumber.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.nudPortNumber.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudPortNumber.Name = "nudPortNumber"
        Me.nudPortNumber.Size = New System.Drawing.Size(43, 20)
        Me.nudPortNumber.TabIndex = 4
        Me.nudPortNumber.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudPortNumber.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'frmNonStandard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(142, 124)
        Me.Controls.Add(Me.nudPortNumber)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtPortAddress)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNonStandard"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Non-Standard LPT"
        CType(Me.nudPortNumber, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPortAddress As System.Windows.Forms.MaskedTextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents nudPortNumber As System.Windows.Forms.NumericUpDown
End Class
