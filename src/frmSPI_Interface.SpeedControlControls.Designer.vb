Partial Class frmSPI_Interface
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code"

    Friend WithEvents lblSwDebnce_Units As System.Windows.Forms.Label
    Friend WithEvents nudSwDebounce As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblMSDT_Units As System.Windows.Forms.Label
    Friend WithEvents nudS_MSDT As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblMSDT As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents lblD_Units As System.Windows.Forms.Label
    Friend WithEvents txtD As System.Windows.Forms.TextBox
    Friend WithEvents lblDecel As System.Windows.Forms.Label
    Friend WithEvents txtA As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents txtVI As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents txtVM As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents lblMSEL As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents nudS_MRC As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents gbxA2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbtnA2_0_20 As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnA2_4_20 As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnA2_0_10 As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnA2_0_5 As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnA2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnA1 As System.Windows.Forms.RadioButton
    Friend WithEvents gbxA1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbtnA1_0_20 As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnA1_4_20 As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnA1_0_10 As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnA1_0_5 As System.Windows.Forms.RadioButton
    Friend WithEvents gbxSources As System.Windows.Forms.GroupBox
    Friend WithEvents rbtnPWM As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnA1_A2 As System.Windows.Forms.RadioButton
    Friend WithEvents lblInpFltr_Units As System.Windows.Forms.Label
    Friend WithEvents nudInpFilter As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblInpFltr As System.Windows.Forms.Label

    Friend WithEvents lblDB_Units As System.Windows.Forms.Label
    Friend WithEvents nudDB As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblDB As System.Windows.Forms.Label
    Friend WithEvents lblC_Units As System.Windows.Forms.Label
    Friend WithEvents nudC As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblC As System.Windows.Forms.Label
    Friend WithEvents lblFS_Units As System.Windows.Forms.Label
    Friend WithEvents nudFS As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblFS As System.Windows.Forms.Label

    Friend WithEvents lblHCDT_Units As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents lblS_WTemp_Units As System.Windows.Forms.Label
    Friend WithEvents nudS_WTemp As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblS_WTmp As System.Windows.Forms.Label
    Friend WithEvents gbxDir As System.Windows.Forms.GroupBox
    Friend WithEvents rbtnS_CCW As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnS_CW As System.Windows.Forms.RadioButton
    Friend WithEvents nudS_MHC As System.Windows.Forms.NumericUpDown
#End Region

End Class
