<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSPI_Interface
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with a Handles clause bind to these controls' events, and assigning
    ''' a different control to one of these fields moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents nudS_HCDT As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblHCDT As System.Windows.Forms.Label
    Friend WithEvents cboS_MSEL As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' NumericUpDown.Value is a Decimal, and setting it in code outside Minimum to Maximum throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Friend WithEvents nudOption_2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudOption_0 As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudOption_1 As System.Windows.Forms.NumericUpDown

    ''' <summary>
    ''' The Text of each MaskedTextBox depends on its TextMaskFormat, which decides whether the
    ''' mask's literals and prompt characters are included.
    ''' </summary>
    Friend WithEvents txtCTL As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtSFRQ As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtMSK As System.Windows.Forms.MaskedTextBox
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tssFiles As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents sfdSPI As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ofdSPI As System.Windows.Forms.OpenFileDialog
    Friend WithEvents txtUpgdMsg As System.Windows.Forms.RichTextBox
    Friend WithEvents mnuAnalog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInitialize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pgrbInitializing As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler can touch these controls
    ''' directly.
    ''' </summary>
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents gbxDCLT As System.Windows.Forms.GroupBox
    Friend WithEvents rbtnNoDecel As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnDecel As System.Windows.Forms.RadioButton
    Friend WithEvents gbxDrvMode As System.Windows.Forms.GroupBox
    Friend WithEvents rbtnHalfStp As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnFullStp As System.Windows.Forms.RadioButton
    Friend WithEvents nudRange As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblRange As System.Windows.Forms.Label

    ''' <summary>
    ''' Declared without bounds, so PS is Nothing until it is assigned or ReDim'd, and indexing it
    ''' before then throws.
    ''' </summary>
    Private PS() As StartUpModule.PORT
    ''' <summary>
    ''' Both Boolean fields start as False.
    ''' </summary>
    Private bDelayDone As Boolean
    ''' <summary>
    ''' VB bounds are upper indices, so this is a 3 by 3 array of 9 Integers, indices 0 to 2, all
    ''' starting at 0.
    ''' </summary>
    Private iUnits(2, 2) As Integer
    Private iWin As Integer
    ''' <summary>
    ''' Each ULong field holds 64 unsigned bits and starts at 0.
    ''' </summary>
    Private ulChanged As ULong
    Private ulFault As ULong
    Private ulA2_Fault As ULong
    Private ulPWM_Fault As ULong
    Private bDone As Boolean
    Private bNoSave As Boolean
End Class
