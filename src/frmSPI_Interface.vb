<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSPI_Interface
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents nudS_HCDT As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblHCDT As System.Windows.Forms.Label
    Friend WithEvents cboS_MSEL As System.Windows.Forms.ComboBox

    Friend WithEvents nudOption_2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudOption_0 As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudOption_1 As System.Windows.Forms.NumericUpDown

    ''' <summary>
    ''' A MaskedTextBox returns Text shaped by its TextMaskFormat, so prompt and literal characters
    ''' may or may not be included. MaskCompleted tells whether every required position has been
    ''' filled, and a partly typed entry is still returned without error.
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
    ''' <summary>
    ''' FileName is meaningful only after ShowDialog returns DialogResult.OK. If the user cancels,
    ''' the previous FileName stays in place.
    ''' </summary>
    Friend WithEvents sfdSPI As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ofdSPI As System.Windows.Forms.OpenFileDialog
    Friend WithEvents txtUpgdMsg As System.Windows.Forms.RichTextBox
    Friend WithEvents mnuAnalog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInitialize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pgrbInitializing As System.Windows.Forms.ProgressBar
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
    ''' An array declared without bounds is Nothing until it is assigned or given a size with ReDim.
    ''' Reading its Length or an element before that throws NullReferenceException.
    ''' </summary>
    Private PS() As StartUpModule.PORT
    ''' <summary>
    ''' Boolean fields start as False when the form is constructed.
    ''' </summary>
    Private bDelayDone As Boolean
    ''' <summary>
    ''' Both bounds are fixed when the array is sized. ReDim Preserve can change only the last
    ''' dimension, so adding rows requires a fresh ReDim, which loses the existing contents.
    ''' </summary>
    Private iUnits(2, 2) As Integer
    Private iWin As Integer
    ''' <summary>
    ''' ULong ranges from 0 to 2^64 - 1. With the default integer overflow checks, any arithmetic
    ''' that would go below zero throws OverflowException instead of wrapping.
    ''' </summary>
    Private ulChanged As ULong
    Private ulFault As ULong
    Private ulA2_Fault As ULong
    Private ulPWM_Fault As ULong
    Private bDone As Boolean
    Private bNoSave As Boolean
End Class
