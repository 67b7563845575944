' Shared constants, module-wide state and helper routines for a Windows Forms tool that exchanges
' short byte buffers with motor-drive and speed-control boards over a serial port.
' GetCommandLineSettings resets switch-driven flags, builds the per-user data folder and INI path,
' then applies command-line switches; the globals it fills, including sVer, feed other routines
' such as ShowFault. SPI_Send_Recv frames SPI_Output into a DLE/EOT packet, sends it through
' frmSPI_Interface.Comm and copies the reply into SPI_Input, so both arrays must be sized before
' it is called. The INI helpers wrap Win32 profile calls on strIniFileName. The dialog helpers
' store the chosen path in one of the file-name globals, selected by a destination code.
Imports System.IO
Imports System.IO.Ports

Module StartUpModule
	''' <summary>
	''' Win32 access, creation and attribute values for the CreateFile declaration further down;
	''' written as a hex literal, &amp;H80000000 is a negative Int32, which carries the same 32-bit
	''' pattern the API expects.
	''' </summary>
	Friend Const GENERIC_READ As Int32 = &H80000000
	Friend Const GENERIC_WRITE As Int32 = &H40000000

	Friend Const OPEN_EXISTING As Int32 = 3
	Friend Const FILE_ATTRIBUTE_NORMAL As Int32 = &H80

	''' <summary>
	''' DCB byte values for the Win32 SetCommState call: zero selects no parity and zero selects one
	''' stop bit, matching the 19200,n,8,1 form kept in BAUD_SETTINGS.
	''' </summary>
	Friend Const NOPARITY As Int32 = &H0

	Friend Const ONESTOPBIT As Int32 = &H0

	'BkSpt07 SPI communications related constants
	Friend Const NO_FAULT As Int32 = &H0
	''' <summary>
	''' Connection status codes run 0 to 9 as plain numbers, not bit flags, so they are compared
	''' whole; NO_FAULT, just above, is also the value ShowFault treats as no fault at all.
	''' </summary>
	Friend Const COMM_LOST As Int32 = &H1
	Friend Const NO_COMM As Int32 = &H2
	Friend Const NOT_CONNECTED As Int32 = &H3
	Friend Const NOT_SAME_TYPE As Int32 = &H4
	Friend Const ACCESS_DENIED As Int32 = &H5
	Friend Const UNKNOWN_DRIVE As Int32 = &H6
	Friend Const NOT_POWERED As Int32 = &H7
	Friend Const LOOP_BACK_CONNECTED As Int32 = &H8
	Friend Const NOT_PROGRAMMED As Int32 = &H9

	''' <summary>
	''' Single-bit masks, one per SPI line, which can be OR-ed together (clock plus chip select
	''' gives &amp;H5); SPI_ALL is zero, so it names no bit and cannot be tested with And.
	''' </summary>
	Friend Const SPI_CLOCK As Int32 = &H1
	Friend Const SPI_MOSI As Int32 = &H2
	Friend Const SPI_CS As Int32 = &H4
	Friend Const SPI_MISO As Int32 = &H8
	Friend Const SPI_ALL As Int32 = &H0

	'BkSpt07 SPI command/response equates
	Friend Const SPI_WR_RD_FAC As Int32 = &HE0
	''' <summary>
	''' Command-byte layout: the top three bits select write, read and factory access (&amp;H80 +
	''' &amp;H40 + &amp;H20 = &amp;HE0, the value of SPI_WR_RD_FAC) and SPI_COMMAND masks the low
	''' four bits, so write plus SPI_VEL gives &amp;H83, and &amp;H83 And SPI_COMMAND gives back 3.
	''' </summary>
	Friend Const SPI_Write As Int32 = &H80
	Friend Const SPI_Read As Int32 = &H40
	Friend Const SPI_FAC As Int32 = &H20

	''' <summary>
	''' SPI_VER and SPI_PWM share the value 1, and the M3K group reuses other low command numbers,
	''' so the value alone cannot tell these commands apart.
	''' </summary>
	Friend Const SPI_VER As Int32 = &H1
	'M3K
	Friend Const SPI_PWM As Int32 = &H1
	Friend Const SPI_PNSN As Int32 = &H2
	Friend Const SPI_VEL As Int32 = &H3
	Friend Const SPI_AS As Int32 = &H4
	'End M3K
	Friend Const SPI_OPTNS As Int32 = &H7

	Friend Const SPI_A2D As Int32 = &H8
	Friend Const SPI_QUICK As Int32 = &H9
	Friend Const SPI_A2D_2 As Integer = &HA

	''' <summary>
	''' SPI_UGD has the same value as SPI_WR_RD_FAC, all three access bits set; SPI_DEFAULT
	''' (&amp;H3F) covers the low six bits, two more than SPI_COMMAND.
	''' </summary>
	Friend Const SPI_UGD As Int32 = &HE0
	Friend Const SPI_DFLTS As Int32 = &H10
	Friend Const SPI_DEFAULT As Int32 = &H3F
	Friend Const SPI_COMMAND As Int32 = &HF

	'SPI_A2D command buffer values
	Friend Const MD_MAX_RD As Integer = 15
	''' <summary>
	''' Read and write buffer lengths for each drive layout; the L layout's last index, &amp;HB,
	''' equals MD_MAX_M3K_WR (11).
	''' </summary>
	Friend Const MD_MAX_WR As Integer = 8
	Friend Const MD_MAX_M3K_RD As Integer = 19
	Friend Const MD_MAX_M3K_WR As Integer = 11
	Friend Const MD_MAX_M3K_AS_RD As Integer = 40
	Friend Const MD_MAX_M3K_AS_WR As Integer = 30

	''' <summary>
	''' Both constants are zero, so index 0 of a buffer stands for both the whole-buffer selector
	''' and the user ID slot.
	''' </summary>
	Friend Const MD_SPI_ALL As Integer = &H0
	Friend Const MD_SPI_USER_ID As Integer = &H0
	'Drive settings
	Friend Const MD_SPI_MRC As Integer = &H1
	''' <summary>
	''' The index groups for the drive layouts reuse the same slots (index 4 is CW/CCW in the M
	''' layout but the high byte of HCDT in the H layout), so an index is read against the layout in
	''' use; in each group the checksum and fault names share the final slot.
	''' </summary>
	Friend Const MD_SPI_MHC As Integer = &H2
	Friend Const MD_SPI_MSEL As Integer = &H3

	Friend Const MD_SPI_M_CW_CCW As Integer = &H4
	Friend Const MD_SPI_M_CKSUM As Integer = &H5
	Friend Const MD_SPI_M_FLT As Integer = &H5

	Friend Const MD_SPI_HLFFUL As Integer = &H3
	''' <summary>
	''' HCDT goes out as two bytes, high byte at the lower index: a value of 1000 (&amp;H03E8) puts
	''' 3 in MD_SPI_HCDT_H and &amp;HE8 in MD_SPI_HCDT_L.
	''' </summary>
	Friend Const MD_SPI_HCDT_H As Integer = &H4
	Friend Const MD_SPI_HCDT_L As Integer = &H5
	Friend Const MD_SPI_H_CW_CCW As Integer = &H6
	Friend Const MD_SPI_H_CKSUM As Integer = &H7
	Friend Const MD_SPI_H_FLT As Integer = &H7

	Friend Const MD_SPI_L_CW_CCW As Integer = &H4
	Friend Const MD_SPI_L_HCDT_H As Integer = &H5
	Friend Const MD_SPI_L_HCDT_L As Integer = &H6
	Friend Const MD_SPI_L_CLKTYP As Integer = &H7
	Friend Const MD_SPI_L_CLKIOF As Integer = &H8
	'BkSpt07 Warning Temperature and Drive Enable settings
	Friend Const MD_SPI_L_WARNTMP As Integer = &H9
	Friend Const MD_SPI_L_ENABLE As Integer = &HA
	Friend Const MD_SPI_L_CKSUM As Integer = &HB
	Friend Const MD_SPI_L_FAULT As Integer = &HB

	Friend Const MD_SPI_AS_CW_CCW As Integer = &H4
	Friend Const MD_SPI_AS_HCDT_H As Integer = &H5
	Friend Const MD_SPI_AS_HCDT_L As Integer = &H6
	Friend Const MD_SPI_AS_CLKTYP As Integer = &H7
	Friend Const MD_SPI_AS_CLKIOF As Integer = &H8
	'BkSpt07 Warning Temperature and Drive Enable settings
	Friend Const MD_SPI_AS_WARNTMP As Integer = &H9
	Friend Const MD_SPI_AS_ENABLE As Integer = &HA

	'BkSpt10 Analog Speed Control
	Friend Const MD_SPI_AS_AS_EN As Integer = &HB
	''' <summary>
	''' LR_MAX is one 16-bit value split high then low across &amp;HC and &amp;HD, the same
	''' high-first order as HCDT.
	''' </summary>
	Friend Const MD_SPI_AS_LR_MAX_H As Integer = &HC
	Friend Const MD_SPI_AS_LR_MAX_L As Integer = &HD
	Friend Const MD_SPI_AS_CURCTL_EN As Integer = &HE
	'BkSpt12 Acceleration Settings
	Friend Const MD_SPI_AS_ACCEL_H As Integer = &HF
	''' <summary>
	''' Acceleration, deceleration and both velocity settings are 24-bit values in three slots, most
	''' significant first: 100000 (&amp;H0186A0) goes out as 1, &amp;H86 and &amp;HA0 in the H, M
	''' and L slots.
	''' </summary>
	Friend Const MD_SPI_AS_ACCEL_M As Integer = &H10
	Friend Const MD_SPI_AS_ACCEL_L As Integer = &H11
	'BkSpt12 Deceleration Settings
	Friend Const MD_SPI_AS_DECEL_H As Integer = &H12
	Friend Const MD_SPI_AS_DECEL_M As Integer = &H13
	Friend Const MD_SPI_AS_DECEL_L As Integer = &H14
	'BkSpt12 InitialVelocity Settings
	Friend Const MD_SPI_AS_VI_H As Integer = &H15
	Friend Const MD_SPI_AS_VI_M As Integer = &H16
	Friend Const MD_SPI_AS_VI_L As Integer = &H17
	'BkSpt12 MaxVelocity Settings
	Friend Const MD_SPI_AS_VM_H As Integer = &H18
	Friend Const MD_SPI_AS_VM_M As Integer = &H19
	Friend Const MD_SPI_AS_VM_L As Integer = &H1A
	Friend Const MD_SPI_AS_CKSUM As Integer = &H1B
	Friend Const MD_SPI_AS_FAULT As Integer = &H1B

	'BkSpt07 Motor Control command buffer PWM values
	Friend Const MD_SPI_PWMMSK As Integer = &H1
	''' <summary>
	''' PWM buffer indices run from 1 to 8, where checksum and fault share the last slot; 8 is also
	''' MD_MAX_WR.
	''' </summary>
	Friend Const MD_SPI_PWMPER As Integer = &H2
	Friend Const MD_SPI_PWMSFRQ As Integer = &H3
	Friend Const MD_SPI_PWMCTL As Integer = &H4

	Friend Const MD_SPI_OPS1 As Integer = &H5
	Friend Const MD_SPI_OPS2 As Integer = &H6
	Friend Const MD_SPI_OPS3 As Integer = &H7
	Friend Const MD_SPI_PWM_CKSUM As Integer = &H8
	Friend Const MD_SPI_PWM_FLT As Integer = &H8

	'SPI_A2D command buffer values
	Friend Const SPC_MAX_RD As Integer = 25
	''' <summary>
	''' Buffer lengths for the speed-control layouts, reads and writes listed separately for the
	''' base, M3K, M3K PWM and M3K AS variants.
	''' </summary>
	Friend Const SPC_MAX_WR As Integer = 16
	Friend Const SPC_MAX_M3K_RD As Integer = 42
	Friend Const SPC_MAX_M3K_WR As Integer = 42
	Friend Const SPC_MAX_M3K_PWM_RD As Integer = 10
	Friend Const SPC_MAX_M3K_PWM_WR As Integer = 8
	Friend Const SPC_MAX_M3K_AS_RD As Integer = 20
	Friend Const SPC_MAX_M3K_AS_WR As Integer = 20

	''' <summary>
	''' Both reply lengths are six.
	''' </summary>
	Friend Const SPI_A2D_RD As Integer = 6
	Friend Const SPI_VEL_RD As Integer = 6

	Friend Const SPI_DEBUG As Integer = &H8

	'BkSpt11
	'MDriveType
	Friend Const MDRIVE As Integer = &H1
	''' <summary>
	''' MDRIVE shares the value 1 with DRV_NONE but feeds a different variable:
	''' GetCommandLineSettings stores MDRIVE or SPEED (2) in iMDrive_Type and the DRV_ codes in
	''' iDrvType.
	''' </summary>
	Friend Const DRV_NONE As Integer = &H1
	Friend Const DRV_MICRO As Integer = &H2
	Friend Const DRV_HLF_FUL As Integer = &H3
	Friend Const DRV_DIRECT As Integer = &H4
	Friend Const DRV_LINE As Integer = &H5
	Friend Const DRV_FORCE As Integer = &H6

	'BkSpt09 AD_MDRV settings
	Friend Const SPD_PWM_A1A2 As Integer = &H1
	''' <summary>
	''' Bit flags for analog speed inputs; SPD_DIR2 and SPD_4_20_2 both use &amp;H80, so that bit
	''' alone cannot show which of the two is set.
	''' </summary>
	Friend Const SPD_V_0_10 As Integer = &H2
	Friend Const SPD_CURRENT As Integer = &H4
	Friend Const SPD_4_20 As Integer = &H8
	Friend Const SPD_V_0_10_2 As Integer = &H10
	Friend Const SPD_CURRENT_2 As Integer = &H20
	Friend Const SPD_DIR1 As Integer = &H40
	Friend Const SPD_DIR2 As Integer = &H80
	Friend Const SPD_4_20_2 As Integer = &H80

	'BkSpt10 Analog Speed Control
	Friend Const COUNTS As Integer = &H1
	''' <summary>
	''' Unit selectors; VOLTS and V_0_5 are the same bit, while COUNTS, V_0_10, MA_4_20, MA_0_20 and
	''' PWM_PERCENT are distinct powers of two.
	''' </summary>
	Friend Const VOLTS As Integer = &H2
	Friend Const V_0_5 As Integer = &H2
	Friend Const V_0_10 As Integer = &H4
	Friend Const MA_4_20 As Integer = &H8
	Friend Const MA_0_20 As Integer = &H10
	Friend Const PWM_PERCENT As Integer = &H20

	' BkSpt09
	Friend Const ADC_FULLSCALE As Integer = &H0
	''' <summary>
	''' Calibration point selectors numbered 0 to 2, used as plain numbers rather than flags.
	''' </summary>
	Friend Const ADC_CENTER As Integer = &H1
	Friend Const ADC_DB As Integer = &H2

	'BkSpt10 Analog Speed Control
	Friend Const ADC_SRC_A1 As Integer = 0
	''' <summary>
	''' Analog source numbers, the same as the SRC enum values declared further down (A1 = 0, A2 =
	''' 1, PWM = 2).
	''' </summary>
	Friend Const ADC_SRC_A2 As Integer = 1
	Friend Const ADC_SRC_PWM As Integer = 2

	''' <summary>
	''' SPEED is the iMDrive_Type value paired with MDRIVE (1); drGet_File and SetupDialog branch on
	''' these two values.
	''' </summary>
	Friend Const SPEED As Integer = 2

	'SPI_A2D command buffer equates for SPC model
	Friend Const SPC_UI2 As Integer = &H1
	''' <summary>
	''' Index and device values for the SPC buffers; SPC_MTR34 and SPC_OSC continue the numbering
	''' after SPC_MTR.
	''' </summary>
	Friend Const SPC_USC As Integer = &H2
	Friend Const SPC_MTR As Integer = &H3

	Friend Const SPC_MTR34 As Integer = &H4

	Friend Const SPC_OSC As Integer = &H5

	Friend Const SPC_SPI_DEVICE As Integer = &H1
	Friend Const SPC_SPI_VER_H As Integer = &H2
	Friend Const SPC_SPI_VER_L As Integer = &H3

	'SPI_A2D command buffer equates for general SPC commands
	Friend Const UPGDFILE As Integer = &H3

	'BkSpt07 --- BkSpt11
	Friend Const MD_MRC As Double = &H1
	''' <summary>
	''' Change-flag masks held as Double; each is a power of two far below 2^53, so a Double stores
	''' it exactly, and And or Or on Doubles converts to Long first, keeping bit tests exact. MD_PWM
	''' and MD_PWMMSK share &amp;H400, as do MD_OPS and MD_OPS1 at &amp;H4000.
	''' </summary>
	Friend Const MD_MHC As Double = &H2
	Friend Const MD_MSEL As Double = &H4
	Friend Const MD_HLFFUL As Double = &H8
	Friend Const MD_HCDT As Double = &H10
	Friend Const MD_CW_CCW As Double = &H20
	Friend Const MD_CLKTYP As Double = &H40
	Friend Const MD_CLKIOF As Double = &H80
	Friend Const MD_WARNTEMP As Double = &H100
	Friend Const MD_ENABLE As Double = &H200

	Friend Const MD_PWM As Double = &H400

	Friend Const MD_PWMMSK As Double = &H400
	Friend Const MD_PWMPER As Double = &H800
	Friend Const MD_PWMSFRQ As Double = &H1000
	Friend Const MD_PWMCTL As Double = &H2000
	Friend Const MD_OPS As Double = &H4000
	Friend Const MD_OPS1 As Double = &H4000
	Friend Const MD_OPS2 As Double = &H8000
	Friend Const MD_OPS3 As Double = &H10000

	Friend Const MD_USRID As Double = &H20000
	Friend Const MD_PN As Double = &H40000
	Friend Const MD_SN As Double = &H80000

	'BkSpt07 --- BkSpt11
	Friend Const SPC_M3K_ACCL As ULong = &H1
	''' <summary>
	''' Change-flag masks for the M3K board, held as ULong because several exceed 32 bits (INVDIR is
	''' bit 32, INVSTP bit 33, RANGE bit 36); CH1_MODE and CH2_MODE share &amp;H1000.
	''' </summary>
	Friend Const SPC_M3K_DECL As ULong = &H2
	Friend Const SPC_M3K_VI As ULong = &H4
	Friend Const SPC_M3K_VM As ULong = &H8
	Friend Const SPC_M3K_MRC As ULong = &H10
	Friend Const SPC_M3K_MHC As ULong = &H20
	Friend Const SPC_M3K_MSEL As ULong = &H40
	Friend Const SPC_M3K_HCDT As ULong = &H80
	Friend Const SPC_M3K_FullScale As ULong = &H100
	Friend Const SPC_M3K_Center As ULong = &H200
	Friend Const SPC_M3K_DB As ULong = &H400
	Friend Const SPC_M3K_A1A2_PWM As ULong = &H800
	Friend Const SPC_M3K_CH1_MODE As ULong = &H1000
	Friend Const SPC_M3K_CH2_MODE As ULong = &H1000
	Friend Const SPC_M3K_DIR1 As ULong = &H2000
	Friend Const SPC_M3K_DIR2 As ULong = &H4000
	Friend Const SPC_M3K_MSDT As ULong = &H8000
	Friend Const SPC_M3K_OUT_CLKTYP As ULong = &H10000
	Friend Const SPC_M3K_OUT_STEPW As ULong = &H20000

	Friend Const SPC_M3K_INVSTP As ULong = &H200000000

	Friend Const SPC_M3K_A2 As ULong = &H40000
	Friend Const SPC_M3K_USRID As ULong = &H80000

	Friend Const SPC_M3K_PWMMSK As ULong = &H100000
	Friend Const SPC_M3K_PWMPER As ULong = &H200000
	Friend Const SPC_M3K_PWMSFRQ As ULong = &H400000
	Friend Const SPC_M3K_PWMCTL As ULong = &H800000
	Friend Const SPC_M3K_S_S_DEBOUNCE As ULong = &H1000000
	Friend Const SPC_M3K_WARNTEMP As ULong = &H2000000
	Friend Const SPC_M3K_OP1 As ULong = &H4000000
	Friend Const SPC_M3K_OP2 As ULong = &H8000000
	Friend Const SPC_M3K_OP3 As ULong = &H10000000
	Friend Const SPC_M3K_ADCAVG As ULong = &H20000000

	Friend Const SPC_M3K_PN As ULong = &H40000000
	''' <summary>
	''' The UL suffix makes this bit 31 as an unsigned value; a plain &amp;H80000000 is the negative
	''' Integer -2147483648 and will not convert to ULong as a constant.
	''' </summary>
	Friend Const SPC_M3K_SN As ULong = &H80000000UL
	Friend Const SPC_M3K_INVDIR As ULong = &H100000000
	Friend Const SPC_DCLT As ULong = &H400000000
	Friend Const SPC_DRVMD As ULong = &H800000000
	Friend Const SPC_RANGE As ULong = &H1000000000

	'BkSpt07 M3000 Serial interface structure equates
	Friend Const SPC_SPI_ACCL_H As Int32 = &H4
	''' <summary>
	''' Read-buffer offsets for the SPC board, two-byte values high first; the write layout below
	''' holds most of the same fields three places lower (ACCL_H is 4 here and 1 there), and INPMD
	''' four lower, since TYPE has no write slot.
	''' </summary>
	Friend Const SPC_SPI_ACCL_L As Int32 = &H5

	Friend Const SPC_SPI_DB As Int32 = &H6

	Friend Const SPC_SPI_RANGE As Int32 = &H7

	Friend Const SPC_SPI_VI_H As Int32 = &H8
	Friend Const SPC_SPI_VI_M As Int32 = &H9
	Friend Const SPC_SPI_VI_L As Int32 = &HA

	Friend Const SPC_SPI_VM_H As Int32 = &HB
	Friend Const SPC_SPI_VM_M As Int32 = &HC
	Friend Const SPC_SPI_VM_L As Int32 = &HD

	Friend Const SPC_SPI_FULLSCALE_H As Int32 = &HE
	Friend Const SPC_SPI_FULLSCALE_L As Int32 = &HF

	Friend Const SPC_SPI_CENTER_H As Int32 = &H10
	Friend Const SPC_SPI_CENTER_L As Int32 = &H11

	Friend Const SPC_SPI_MRC As Int32 = &H12
	Friend Const SPC_SPI_MHC As Int32 = &H13
	Friend Const SPC_SPI_DCLT As Int32 = &H14
	Friend Const SPC_SPI_STP_MSL As Int32 = &H15
	Friend Const SPC_SPI_TYPE As Int32 = &H16
	Friend Const SPC_SPI_INPMD As Int32 = &H17

	''' <summary>
	''' Slots from &amp;H18 on exist only in the read layout: the fault code, the raw ADC count
	''' split high and low, and velocity values; the write layout ends instead with its checksum at
	''' &amp;H14.
	''' </summary>
	Friend Const SPC_SPI_FAULT As Int32 = &H18
	Friend Const SPC_SPI_ADCRAW_H As Int32 = &H19
	Friend Const SPC_SPI_ADCRAW_L As Int32 = &H1A
	Friend Const SPC_SPI_VEL_PTR As Int32 = &H1B
	Friend Const SPC_SPI_VEL_M As Int32 = &H1C

	Friend Const SPC_SPI_INPMD1 As Int32 = &H1D


	Friend Const SPC_SPI_WR_ACCL_H As Int32 = &H1
	Friend Const SPC_SPI_WR_ACCL_L As Int32 = &H2

	''' <summary>
	''' Written in decimal, but the same kind of index as the hex values around it.
	''' </summary>
	Friend Const SPC_SPI_WR_DB As Int32 = 3

	Friend Const SPC_SPI_WR_RANGE As Int32 = &H4

	Friend Const SPC_SPI_WR_VI_H As Int32 = &H5
	Friend Const SPC_SPI_WR_VI_M As Int32 = &H6
	Friend Const SPC_SPI_WR_VI_L As Int32 = &H7

	Friend Const SPC_SPI_WR_VM_H As Int32 = &H8
	Friend Const SPC_SPI_WR_VM_M As Int32 = &H9
	Friend Const SPC_SPI_WR_VM_L As Int32 = &HA

	Friend Const SPC_SPI_WR_FULLSCALE_H As Int32 = &HB
	Friend Const SPC_SPI_WR_FULLSCALE_L As Int32 = &HC

	Friend Const SPC_SPI_WR_CENTER_H As Int32 = &HD
	Friend Const SPC_SPI_WR_CENTER_L As Int32 = &HE

	Friend Const SPC_SPI_WR_MRC As Int32 = &HF
	Friend Const SPC_SPI_WR_MHC As Int32 = &H10
	Friend Const SPC_SPI_WR_DCLT As Int32 = &H11
	Friend Const SPC_SPI_WR_STPMSEL As Int32 = &H12
	Friend Const SPC_SPI_WR_INPMD As Int32 = &H13
	Friend Const SPC_SPI_WR_CKSUM As Int32 = &H14

	'BkSpt07 equates to above structures for the M3K Model
	Friend Const SPC_M3K_INP_ALL As Integer = &H0

	''' <summary>
	''' M3K input-buffer indices: slots 4 to 6 hold the three user ID bytes, then each multi-byte
	''' value follows, high byte first.
	''' </summary>
	Friend Const SPC_M3K_INP_USRID1 As Integer = &H4
	Friend Const SPC_M3K_INP_USRID2 As Integer = &H5
	Friend Const SPC_M3K_INP_USRID3 As Integer = &H6

	Friend Const SPC_M3K_INP_FULLSCALE_H As Integer = &H7
	Friend Const SPC_M3K_INP_FULLSCALE_L As Integer = &H8
	Friend Const SPC_M3K_INP_CENTER_H As Integer = &H9
	Friend Const SPC_M3K_INP_CENTER_L As Integer = &HA
	'extended resolution
	Friend Const SPC_M3K_INP_DB As Integer = &HB
	Friend Const SPC_M3K_INP_INPMODE As Integer = &HC

	'acceleration setting
	Friend Const SPC_M3K_INP_ACCL_H As Integer = &HD
	''' <summary>
	''' Four-byte values run H, MH, ML, L: 100000 (&amp;H000186A0) fills the slots with 0, 1,
	''' &amp;H86 and &amp;HA0.
	''' </summary>
	Friend Const SPC_M3K_INP_ACCL_MH As Integer = &HE
	Friend Const SPC_M3K_INP_ACCL_ML As Integer = &HF
	Friend Const SPC_M3K_INP_ACCL_L As Integer = &H10
	'deceleration setting
	Friend Const SPC_M3K_INP_DECL_H As Integer = &H11
	Friend Const SPC_M3K_INP_DECL_MH As Integer = &H12
	Friend Const SPC_M3K_INP_DECL_ML As Integer = &H13
	Friend Const SPC_M3K_INP_DECL_L As Integer = &H14
	'initial velocity setting
	Friend Const SPC_M3K_INP_VI_H As Integer = &H15
	Friend Const SPC_M3K_INP_VI_M As Integer = &H16
	Friend Const SPC_M3K_INP_VI_L As Integer = &H17
	'maximum velocity setting
	Friend Const SPC_M3K_INP_VM_H As Integer = &H18
	Friend Const SPC_M3K_INP_VM_M As Integer = &H19
	Friend Const SPC_M3K_INP_VM_L As Integer = &H1A
	'motor control
	Friend Const SPC_M3K_INP_MRC As Integer = &H1B
	Friend Const SPC_M3K_INP_MHC As Integer = &H1C
	Friend Const SPC_M3K_INP_HCDT_H As Integer = &H1D
	Friend Const SPC_M3K_INP_HCDT_L As Integer = &H1E
	Friend Const SPC_M3K_INP_MSEL As Integer = &H1F
	Friend Const SPC_M3K_INP_MSDT_H As Integer = &H20
	Friend Const SPC_M3K_INP_MSDT_L As Integer = &H21
	Friend Const SPC_M3K_INP_OUT_CLKTYP As Integer = &H22
	Friend Const SPC_M3K_INP_OUT_STEPW As Integer = &H23
	Friend Const SPC_M3K_INP_S_S_DEBOUNCE As Integer = &H24
	Friend Const SPC_M3K_INP_WARNTEMP As Integer = &H25

	'Extended resolution equates
	Friend Const SPC_M3K_INP_ADCAVG_H As Integer = &H26
	Friend Const SPC_M3K_INP_ADCAVG_L As Integer = &H27
	''' <summary>
	''' Checksum and fault share &amp;H28, which is also where the second channel's block starts;
	''' each extra channel takes eight slots (full scale 2, center 2, DB 1, average 2, checksum 1),
	''' and the third block likewise starts on the second block's checksum, &amp;H2F.
	''' </summary>
	Friend Const SPC_M3K_INP_CKSUM As Integer = &H28
	Friend Const SPC_M3K_INP_FAULT As Integer = &H28

	Friend Const SPC_M3K_INP_FULLSCALE_2_H As Integer = &H28
	Friend Const SPC_M3K_INP_FULLSCALE_2_L As Integer = &H29
	Friend Const SPC_M3K_INP_CENTER_2_H As Integer = &H2A
	Friend Const SPC_M3K_INP_CENTER_2_L As Integer = &H2B
	'extended resolution
	Friend Const SPC_M3K_INP_DB_2 As Integer = &H2C
	Friend Const SPC_M3K_INP_ADCAVG_2_H As Integer = &H2D
	Friend Const SPC_M3K_INP_ADCAVG_2_L As Integer = &H2E
	Friend Const SPC_M3K_INP_CKSUM_2 As Integer = &H2F
	Friend Const SPC_M3K_INP_FAULT_2 As Integer = &H2F
	'extended resolution equates
	Friend Const SPC_M3K_INP_FULLSCALE_3_H As Integer = &H2F
	Friend Const SPC_M3K_INP_FULLSCALE_3_L As Integer = &H30
	Friend Const SPC_M3K_INP_CENTER_3_H As Integer = &H31
	Friend Const SPC_M3K_INP_CENTER_3_L As Integer = &H32
	'extended resolution
	Friend Const SPC_M3K_INP_DB_3 As Integer = &H33
	Friend Const SPC_M3K_INP_ADCAVG_3_H As Integer = &H34
	Friend Const SPC_M3K_INP_ADCAVG_3_L As Integer = &H35
	Friend Const SPC_M3K_INP_CKSUM_3 As Integer = &H36
	Friend Const SPC_M3K_INP_FAULT_3 As Integer = &H36

	Friend Const SPC_M3K_INP_PWMMSK As Integer = &H4
	''' <summary>
	''' The PWM and options layout for the M3K board reuses slots 4 to &amp;HB, ending with a shared
	''' checksum and fault slot.
	''' </summary>
	Friend Const SPC_M3K_INP_PWMPER As Integer = &H5
	Friend Const SPC_M3K_INP_PWMSFRQ As Integer = &H6
	Friend Const SPC_M3K_INP_PWMCTL As Integer = &H7
	Friend Const SPC_M3K_INP_OPS1 As Integer = &H8
	Friend Const SPC_M3K_INP_OPS2 As Integer = &H9
	Friend Const SPC_M3K_INP_OPS3 As Integer = &HA
	Friend Const SPC_M3K_INP_PWM_CKSUM As Integer = &HB
	Friend Const SPC_M3K_INP_PWM_FAULT As Integer = &HB

	Friend Const SPC_M3K_INP_ASENC_H As Integer = &H4
	''' <summary>
	''' In the AS layout the two period limits are 32-bit values in four slots each, most
	''' significant first.
	''' </summary>
	Friend Const SPC_M3K_INP_ASENC_L As Integer = &H5
	Friend Const SPC_M3K_INP_ASRATIO As Integer = &H6
	Friend Const SPC_M3K_INP_ASTRGR As Integer = &H7
	Friend Const SPC_M3K_INP_ASMAXSTPPER_H As Integer = &H8
	Friend Const SPC_M3K_INP_ASMAXSTPPER_MH As Integer = &H9
	Friend Const SPC_M3K_INP_ASMAXSTPPER_ML As Integer = &HA
	Friend Const SPC_M3K_INP_ASMAXSTPPER_L As Integer = &HB
	Friend Const SPC_M3K_INP_ASMAXENCPER_H As Integer = &HC
	Friend Const SPC_M3K_INP_ASMAXENCPER_MH As Integer = &HD
	Friend Const SPC_M3K_INP_ASMAXENCPER_ML As Integer = &HE
	Friend Const SPC_M3K_INP_ASMAXENCPER_L As Integer = &HF
	Friend Const SPC_M3K_INP_ASRST As Integer = &H10
	Friend Const SPC_M3K_INP_ASEN As Integer = &H11
	Friend Const SPC_M3K_INP_ASEM_ME As Integer = &H12
	Friend Const SPC_M3K_INP_AS_CKSUM As Integer = &H13
	Friend Const SPC_M3K_INP_AS_FAULT As Integer = &H13


	''' <summary>
	''' Same slots as the INP group, but two-byte values are stored low byte first: full scale 1000
	''' (&amp;H03E8) puts &amp;HE8 at index 7 and 3 at index 8, where INP puts 3 at 7. Four-byte
	''' values likewise run L, ML, MH, H.
	''' </summary>
	Friend Const SPC_M3K_SPI_USRID1 As Integer = &H4
	Friend Const SPC_M3K_SPI_USRID2 As Integer = &H5
	Friend Const SPC_M3K_SPI_USRID3 As Integer = &H6
	'full scale setting
	Friend Const SPC_M3K_SPI_FULLSCALE_L As Integer = &H7
	Friend Const SPC_M3K_SPI_FULLSCALE_H As Integer = &H8
	'center setting
	Friend Const SPC_M3K_SPI_CENTER_L As Integer = &H9
	Friend Const SPC_M3K_SPI_CENTER_H As Integer = &HA
	'extended resolution
	Friend Const SPC_M3K_SPI_DB As Integer = &HB
	Friend Const SPC_M3K_SPI_INPMODE As Integer = &HC

	'acceleration setting
	Friend Const SPC_M3K_SPI_ACCL_L As Integer = &HD
	Friend Const SPC_M3K_SPI_ACCL_ML As Integer = &HE
	Friend Const SPC_M3K_SPI_ACCL_MH As Integer = &HF
	Friend Const SPC_M3K_SPI_ACCL_H As Integer = &H10
	'deceleration setting
	Friend Const SPC_M3K_SPI_DECL_L As Integer = &H11
	Friend Const SPC_M3K_SPI_DECL_ML As Integer = &H12
	Friend Const SPC_M3K_SPI_DECL_MH As Integer = &H13
	Friend Const SPC_M3K_SPI_DECL_H As Integer = &H14
	'initial velocity setting
	Friend Const SPC_M3K_SPI_VI_L As Integer = &H15
	Friend Const SPC_M3K_SPI_VI_M As Integer = &H16
	Friend Const SPC_M3K_SPI_VI_H As Integer = &H17
	'maximum velocity setting
	Friend Const SPC_M3K_SPI_VM_L As Integer = &H18
	Friend Const SPC_M3K_SPI_VM_M As Integer = &H19
	Friend Const SPC_M3K_SPI_VM_H As Integer = &H1A
	'motor control
	Friend Const SPC_M3K_SPI_MRC As Integer = &H1B
	Friend Const SPC_M3K_SPI_MHC As Integer = &H1C
	Friend Const SPC_M3K_SPI_HCDT_L As Integer = &H1D
	Friend Const SPC_M3K_SPI_HCDT_H As Integer = &H1E
	Friend Const SPC_M3K_SPI_MSEL As Integer = &H1F
	Friend Const SPC_M3K_SPI_MSDT_L As Integer = &H20
	Friend Const SPC_M3K_SPI_MSDT_H As Integer = &H21
	Friend Const SPC_M3K_SPI_OUT_CLKTYP As Integer = &H22
	Friend Const SPC_M3K_SPI_OUT_STEPW As Integer = &H23
	Friend Const SPC_M3K_SPI_S_S_DEBOUNCE As Integer = &H24
	Friend Const SPC_M3K_SPI_WARNTEMP As Integer = &H25

	'Extended Resolution equates
	Friend Const SPC_M3K_SPI_ADCAVG_L As Integer = &H26
	Friend Const SPC_M3K_SPI_ADCAVG_H As Integer = &H27
	''' <summary>
	''' Fault sits at &amp;H28 as in the INP group, and the second and third channel blocks again
	''' start on the previous block's final slot.
	''' </summary>
	Friend Const SPC_M3K_SPI_FAULT As Integer = &H28

	Friend Const SPC_M3K_SPI_FULLSCALE_2_L As Integer = &H28
	Friend Const SPC_M3K_SPI_FULLSCALE_2_H As Integer = &H29
	Friend Const SPC_M3K_SPI_CENTER_2_L As Integer = &H2A
	Friend Const SPC_M3K_SPI_CENTER_2_H As Integer = &H2B
	'extended resolution
	Friend Const SPC_M3K_SPI_DB_2 As Integer = &H2C
	Friend Const SPC_M3K_SPI_ADCAVG_2_L As Integer = &H2D
	Friend Const SPC_M3K_SPI_ADCAVG_2_H As Integer = &H2E
	Friend Const SPC_M3K_SPI_FAULT_2 As Integer = &H2F
	Friend Const SPC_M3K_SPI_CKSUM_2 As Integer = &H2F
	'Extended Resolution equates
	Friend Const SPC_M3K_SPI_FULLSCALE_3_L As Integer = &H2F
	Friend Const SPC_M3K_SPI_FULLSCALE_3_H As Integer = &H30
	Friend Const SPC_M3K_SPI_CENTER_3_L As Integer = &H31
	Friend Const SPC_M3K_SPI_CENTER_3_H As Integer = &H32
	'extended resolution
	Friend Const SPC_M3K_SPI_DB_3 As Integer = &H33
	Friend Const SPC_M3K_SPI_ADCAVG_3_L As Integer = &H34
	Friend Const SPC_M3K_SPI_ADCAVG_3_H As Integer = &H35
	Friend Const SPC_M3K_SPI_FAULT_3 As Integer = &H36
	Friend Const SPC_M3K_SPI_CKSUM_3 As Integer = &H36

	''' <summary>
	''' Each SPIO index is exactly 3 below its SPI counterpart (USRID1 is 1 against 4, WARNTEMP
	''' &amp;H22 against &amp;H25); SPI_Send_Recv applies the same shift, placing SPI_Output(i) at
	''' frame byte 3 + i and reply byte n into SPI_Input(n - 3).
	''' </summary>
	Friend Const SPC_M3K_SPIO_USRID1 As Integer = &H1
	Friend Const SPC_M3K_SPIO_USRID2 As Integer = &H2
	Friend Const SPC_M3K_SPIO_USRID3 As Integer = &H3
	'full scale setting
	Friend Const SPC_M3K_SPIO_FULLSCALE_L As Integer = &H4
	Friend Const SPC_M3K_SPIO_FULLSCALE_H As Integer = &H5
	'center setting
	Friend Const SPC_M3K_SPIO_CENTER_L As Integer = &H6
	Friend Const SPC_M3K_SPIO_CENTER_H As Integer = &H7
	'extended resolution
	Friend Const SPC_M3K_SPIO_DB As Integer = &H8
	Friend Const SPC_M3K_SPIO_INPMODE As Integer = &H9

	'acceleration setting
	Friend Const SPC_M3K_SPIO_ACCL_L As Integer = &HA
	Friend Const SPC_M3K_SPIO_ACCL_ML As Integer = &HB
	Friend Const SPC_M3K_SPIO_ACCL_MH As Integer = &HC
	Friend Const SPC_M3K_SPIO_ACCL_H As Integer = &HD
	'deceleration setting
	Friend Const SPC_M3K_SPIO_DECL_L As Integer = &HE
	Friend Const SPC_M3K_SPIO_DECL_ML As Integer = &HF
	Friend Const SPC_M3K_SPIO_DECL_MH As Integer = &H10
	Friend Const SPC_M3K_SPIO_DECL_H As Integer = &H11
	'initial velocity setting
	Friend Const SPC_M3K_SPIO_VI_L As Integer = &H12
	Friend Const SPC_M3K_SPIO_VI_M As Integer = &H13
	Friend Const SPC_M3K_SPIO_VI_H As Integer = &H14
	'maximum velocity setting
	Friend Const SPC_M3K_SPIO_VM_L As Integer = &H15
	Friend Const SPC_M3K_SPIO_VM_M As Integer = &H16
	Friend Const SPC_M3K_SPIO_VM_H As Integer = &H17
	'motor control
	Friend Const SPC_M3K_SPIO_MRC As Integer = &H18
	Friend Const SPC_M3K_SPIO_MHC As Integer = &H19
	Friend Const SPC_M3K_SPIO_HCDT_L As Integer = &H1A
	Friend Const SPC_M3K_SPIO_HCDT_H As Integer = &H1B
	Friend Const SPC_M3K_SPIO_MSEL As Integer = &H1C
	Friend Const SPC_M3K_SPIO_MSDT_L As Integer = &H1D
	Friend Const SPC_M3K_SPIO_MSDT_H As Integer = &H1E
	Friend Const SPC_M3K_SPIO_OUT_CLKTYP As Integer = &H1F
	Friend Const SPC_M3K_SPIO_OUT_STEPW As Integer = &H20
	Friend Const SPC_M3K_SPIO_S_S_DEBOUNCE As Integer = &H21
	Friend Const SPC_M3K_SPIO_WARNTEMP As Integer = &H22

	'Extended Resolution equates
	Friend Const SPC_M3K_SPIO_ADCAVG_L As Integer = &H23
	Friend Const SPC_M3K_SPIO_ADCAVG_H As Integer = &H24
	'CheckSum address
	Friend Const SPC_M3K_SPIO_CKSUM As Integer = &H25
	'Extended resolution equates
	Friend Const SPC_M3K_SPIO_FULLSCALE_2_L As Integer = &H25
	Friend Const SPC_M3K_SPIO_FULLSCALE_2_H As Integer = &H26
	Friend Const SPC_M3K_SPIO_CENTER_2_L As Integer = &H27
	Friend Const SPC_M3K_SPIO_CENTER_2_H As Integer = &H28
	'extended resolution
	Friend Const SPC_M3K_SPIO_DB_2 As Integer = &H29
	Friend Const SPC_M3K_SPIO_ADCAVG_2_L As Integer = &H2A
	Friend Const SPC_M3K_SPIO_ADCAVG_2_H As Integer = &H2B
	Friend Const SPC_M3K_SPIO_CKSUM_2 As Integer = &H2C
	'Extended Resolution equates
	Friend Const SPC_M3K_SPIO_FULLSCALE_3_L As Integer = &H2C
	Friend Const SPC_M3K_SPIO_FULLSCALE_3_H As Integer = &H2D
	Friend Const SPC_M3K_SPIO_CENTER_3_L As Integer = &H2E
	Friend Const SPC_M3K_SPIO_CENTER_3_H As Integer = &H2F
	'extended resolution
	Friend Const SPC_M3K_SPIO_DB_3 As Integer = &H30
	Friend Const SPC_M3K_SPIO_ADCAVG_3_L As Integer = &H31
	Friend Const SPC_M3K_SPIO_ADCAVG_3_H As Integer = &H32
	Friend Const SPC_M3K_SPIO_CKSUM_3 As Integer = &H33

	''' <summary>
	''' PWM slots in SPI numbering (4 to &amp;HB) and, below, in SPIO numbering (1 to 8), again
	''' three apart.
	''' </summary>
	Friend Const SPC_M3K_SPI_PWMMSK As Integer = &H4
	Friend Const SPC_M3K_SPI_PWMPER As Integer = &H5
	Friend Const SPC_M3K_SPI_PWMSFRQ As Integer = &H6
	Friend Const SPC_M3K_SPI_PWMCTL As Integer = &H7
	Friend Const SPC_M3K_SPI_OPS1 As Integer = &H8
	Friend Const SPC_M3K_SPI_OPS2 As Integer = &H9
	Friend Const SPC_M3K_SPI_OPS3 As Integer = &HA
	Friend Const SPC_M3K_SPI_PWM_FAULT As Integer = &HB

	Friend Const SPC_M3K_SPIO_PWMMSK As Integer = &H1
	Friend Const SPC_M3K_SPIO_PWMPER As Integer = &H2
	Friend Const SPC_M3K_SPIO_PWMSFRQ As Integer = &H3
	Friend Const SPC_M3K_SPIO_PWMCTL As Integer = &H4
	Friend Const SPC_M3K_SPIO_OPS1 As Integer = &H5
	Friend Const SPC_M3K_SPIO_OPS2 As Integer = &H6
	Friend Const SPC_M3K_SPIO_OPS3 As Integer = &H7
	Friend Const SPC_M3K_SPIO_PWM_CKSUM As Integer = &H8

	Friend Const SPC_M3K_SPI_PNSN_FAULT As Integer = &H34

	''' <summary>
	''' AS layout in SPI numbering, low byte first; the MSEL slot at &amp;H13 has no counterpart in
	''' the INP AS group, which moves the fault to &amp;H14.
	''' </summary>
	Friend Const SPC_M3K_SPI_ASENC_L As Integer = &H4
	Friend Const SPC_M3K_SPI_ASENC_H As Integer = &H5
	Friend Const SPC_M3K_SPI_ASRATIO As Integer = &H6
	Friend Const SPC_M3K_SPI_ASTRGR As Integer = &H7
	Friend Const SPC_M3K_SPI_ASMAXSTPPER_L As Integer = &H8
	Friend Const SPC_M3K_SPI_ASMAXSTPPER_ML As Integer = &H9
	Friend Const SPC_M3K_SPI_ASMAXSTPPER_MH As Integer = &HA
	Friend Const SPC_M3K_SPI_ASMAXSTPPER_H As Integer = &HB
	Friend Const SPC_M3K_SPI_ASMAXENCPER_L As Integer = &HC
	Friend Const SPC_M3K_SPI_ASMAXENCPER_ML As Integer = &HD
	Friend Const SPC_M3K_SPI_ASMAXENCPER_MH As Integer = &HE
	Friend Const SPC_M3K_SPI_ASMAXENCPER_H As Integer = &HF
	Friend Const SPC_M3K_SPI_ASRST As Integer = &H10
	Friend Const SPC_M3K_SPI_ASEN As Integer = &H11
	Friend Const SPC_M3K_SPI_ASEM_ME As Integer = &H12

	Friend Const SPC_M3K_SPI_ASMSEL As Integer = &H13

	Friend Const SPC_M3K_SPI_AS_FAULT As Integer = &H14

	''' <summary>
	''' The SPIO AS indices run 1 to &amp;H11, three below their SPI counterparts, with the checksum
	''' at &amp;H11 where SPI has its fault at &amp;H14.
	''' </summary>
	Friend Const SPC_M3K_SPIO_ASENC_L As Integer = &H1
	Friend Const SPC_M3K_SPIO_ASENC_H As Integer = &H2
	Friend Const SPC_M3K_SPIO_ASRATIO As Integer = &H3
	'Templo4     TRGR encoder-pulses per step counts direction of travel by Enc
	Friend Const SPC_M3K_SPIO_ASTRGR As Integer = &H4
	'Templo4     MaxStpPer steps with no encoder change to trigger enc error
	Friend Const SPC_M3K_SPIO_ASMAXSTPPER_L As Integer = &H5
	Friend Const SPC_M3K_SPIO_ASMAXSTPPER_ML As Integer = &H6
	Friend Const SPC_M3K_SPIO_ASMAXSTPPER_MH As Integer = &H7
	Friend Const SPC_M3K_SPIO_ASMAXSTPPER_H As Integer = &H8
	'templo4     MaxEncPer encoder-edges with no step change to trigger step error
	Friend Const SPC_M3K_SPIO_ASMAXENCPER_L As Integer = &H9
	Friend Const SPC_M3K_SPIO_ASMAXENCPER_ML As Integer = &HA
	Friend Const SPC_M3K_SPIO_ASMAXENCPER_MH As Integer = &HB
	Friend Const SPC_M3K_SPIO_ASMAXENCPER_H As Integer = &HC
	Friend Const SPC_M3K_SPIO_ASRST As Integer = &HD
	Friend Const SPC_M3K_SPIO_ASEN As Integer = &HE
	Friend Const SPC_M3K_SPIO_ASEM_ME As Integer = &HF
	Friend Const SPC_M3K_SPIO_ASMSEL As Integer = &H10
	'CheckSum address
	Friend Const SPC_M3K_SPIO_AS_CKSUM As Integer = &H11

	Friend Const CLOCK_TYPE_MASK As Integer = &HF            'masks clock type bits
	''' <summary>
	''' The two invert flags sit above the four clock-type bits, so one byte carries all three: type
	''' 2 with inverted direction is &amp;H82, and &amp;H82 And CLOCK_TYPE_MASK gives back 2.
	''' </summary>
	Friend Const INVERT_DIR As Integer = &H80
	Friend Const INVERT_STEP As Integer = &H40

	'direct commands
	Friend Const UPGRADE As Integer = &H3

	Friend Const NUM_STEPS As Integer = 8

	Friend Const UGD_SPI_DELAY As Integer = 50

	''' <summary>
	''' Upgrade command bytes reuse the read and write bits of the SPI command byte, and UGD_COMMAND
	''' masks the low six bits; every upgrade command number below is at most &amp;H10, so it fits
	''' under the mask. UGD_Upgrd is the write bit plus &amp;HA.
	''' </summary>
	Friend Const UGD_Read As Int32 = &H40
	Friend Const UGD_Write As Int32 = &H80
	Friend Const UGD_Upgrd As Int32 = &H8A

	Friend Const UGD_COMMAND As Int32 = &H3F

	'Commands generated by PC
	Friend Const UGD_RD_FAULT As Int32 = &H0
	''' <summary>
	''' Upgrade command numbers run 0 to &amp;H10 consecutively, with no value used twice.
	''' </summary>
	Friend Const UGD_WR_UnLk As Int32 = &H1
	Friend Const UGD_RD_BL_Ver As Int32 = &H2
	Friend Const UGD_RD_EEP As Int32 = &H3

	Friend Const UGD_WR_Erase_FLSH As Int32 = &H4
	Friend Const UGD_WR_FLSH As Int32 = &H5
	Friend Const UGD_RD_CkSum As Int32 = &H6
	Friend Const UGD_RD_RAM As Int32 = &H7
	'Reply generated by BootLoader
	Friend Const UGD_WR_RunApp As Int32 = &H8
	Friend Const UGD_RD_TypeNum As Int32 = &H9
	Friend Const UGD_RD_FLSH As Int32 = &HA
	Friend Const UGD_WR_RAM As Int32 = &HB

	Friend Const UGD_RD_Version As Int32 = &HC
	Friend Const UGD_WR_Erase_EEP As Int32 = &HD
	Friend Const UGD_RD_SFLASH As Int32 = &HE
	Friend Const UGD_WR_RAM_to_SFLSH As Int32 = &HF
	Friend Const UGD_WR_FIRMWARE As Int32 = &H10

	Friend Const UGD_MAX_WR As Int32 = &HA

	Friend Const SPI_UGD_PROMPT As Int32 = &H1
	Friend Const SPI_UGD_APPTYP As Int32 = &H2
	Friend Const SPI_UGD_FAULT As Int32 = &H3
	Friend Const SPI_UGD_DATA As Int32 = &H4

	''' <summary>
	''' Upgrade result codes run 1 to 5; none of them is zero.
	''' </summary>
	Friend Const NO_UPGD_FILE As Int32 = &H1
	Friend Const UPGD_ABORTED As Int32 = &H2
	Friend Const NO_COMM_AVAIL As Int32 = &H3
	Friend Const LOST_COMM As Int32 = &H4
	Friend Const UPGD_FAILED As Int32 = &H5

	Friend Const MSG_NEXT As Int32 = &H1
	Friend Const MSG_PREV As Int32 = &H2

	Friend Const WELCOME As Int32 = &H0
	''' <summary>
	''' Step numbers for the upgrade sequence; 3 is not assigned.
	''' </summary>
	Friend Const SAVE_STP As Int32 = &H1
	Friend Const SEL_FILE As Int32 = &H2
	Friend Const CYCL_PWR As Int32 = &H4
	Friend Const EST_COMM As Int32 = &H5
	Friend Const UPGD_STP As Int32 = &H6
	Friend Const ABRT_STP As Int32 = &H7
	Friend Const DONE_STP As Int32 = &H8

	Friend Const APP_STRT As Int32 = &H4000
	Friend Const VER_NUM As Int32 = &HFF60
	Friend Const TYP_NUM As Int32 = &HFF70

	''' <summary>
	''' SAVE_FILE and OPEN_FILE serve drGet_File twice: as iMode they pick the save or open dialog,
	''' and as iDest they pick which file-name global receives the choice; UPGDFILE (3) is the third
	''' destination.
	''' </summary>
	Friend Const SAVE_FILE As Int32 = &H1
	Friend Const OPEN_FILE As Int32 = &H2
	Friend Const MDM_UPGRADE As Int32 = &H4
	Friend Const MDO_UPGRADE As Int32 = &H5
	Friend Const MDX_UPGRADE As Int32 = &H6

	Friend Const SOH As Int32 = &H1   'start of header
	''' <summary>
	''' ASCII control codes; SPI_Send_Recv opens each frame with DLE and closes it with DLE followed
	''' by EOT.
	''' </summary>
	Friend Const EOT As Int32 = &H4   'end of text
	Friend Const ACK As Int32 = &H6
	Friend Const DLE As Int32 = &H10  'data link escape
	Friend Const NAK As Int32 = &H15

	''' <summary>
	''' 19200 baud, no parity, 8 data bits, 1 stop bit, in comma-separated form.
	''' </summary>
	Friend Const BAUD_SETTINGS As String = "19200,n,8,1"
	'from the BoEmULiR file
	Friend Const MaxArgs As Integer = 5

	Friend bSetup As Boolean
	Friend strVersion As String
	Friend sVersion As Single
	Friend strSPCVersion As String
	''' <summary>
	''' sVer and sRev are derived from strSPCVersion in GetCommandLineSettings, sRev being ten times
	''' sVer; ShowFault picks fault wording by sVer.
	''' </summary>
	Friend sVer As Single
	Friend sRev As Single
	Friend strRev As String
	Friend strApp_Dir As String
	Friend strStart_Dir As String

	''' <summary>
	''' Mirror of the Win32 COMMTIMEOUTS structure: five 32-bit fields in native order, because it
	''' is passed ByRef to GetCommTimeouts and must match the native layout field for field.
	''' </summary>
	Friend Structure COMMTIMEOUTS
		Friend ReadIntervalTimeout As Integer
		Friend ReadTotalTimeoutMultiplier As Integer
		Friend ReadTotalTimeoutConstant As Integer
		Friend WriteTotalTimeoutMultiplier As Integer
		Friend WriteTotalTimeoutConstant As Integer
	End Structure

	''' <summary>
	''' Mirror of the Win32 DCB; fBitFields packs the native structure's single-bit flags into one
	''' Integer, and the byte and short fields keep native order and size so SetCommState reads them
	''' at the right offsets. Win32 expects DCBlength to hold the structure size.
	''' </summary>
	Friend Structure DCB
		Friend DCBlength As Integer
		Friend BaudRate As Integer
		Friend fBitFields As Integer
		Friend wReserved As Short
		Friend XonLim As Short
		Friend XoffLim As Short
		Friend ByteSize As Byte
		Friend Parity As Byte
		Friend StopBits As Byte
		Friend XonChar As Byte
		Friend XoffChar As Byte
		Friend ErrorChar As Byte
		Friend EofChar As Byte
		Friend EvtChar As Byte
		Friend wReserved1 As Short
	End Structure

	''' <summary>
	''' Auto lets the runtime choose the ANSI or Unicode entry point; the return is a native handle,
	''' which Win32 sets to INVALID_HANDLE_VALUE (-1) when opening fails.
	''' </summary>
	Public Declare Auto Function CreateFile Lib "kernel32.dll" (ByVal lpFileName As String, ByVal dwDesiredAccess As Int32, ByVal dwShareMode As Int32, ByVal lpSecurityAttributes As IntPtr, ByVal dwCreationDisposition As Int32, ByVal dwFlagsAndAttributes As Int32, ByVal hTemplateFile As IntPtr) As IntPtr

	Public Declare Auto Function SetCommState Lib "kernel32.dll" (ByVal nCid As IntPtr, ByRef lpDCB As DCB) As Boolean

	Public Declare Auto Function GetCommTimeouts Lib "kernel32.dll" (ByVal hFile As IntPtr, ByRef lpCommTimeouts As COMMTIMEOUTS) As Boolean

	Friend Class UNITS
		Friend Value As Single = 0
		Friend Incr As Single = 0
	End Class
	''' <summary>
	''' bNT selects the countdown step in SPI_Send_Recv's reply wait: 10 per pass when True, 55
	''' otherwise.
	''' </summary>
	Friend bNT As Boolean
	Friend lTenUSec As Long
	Friend lSixUSec As Long
	Friend lMSec As Long
	Friend lCalCt As Long
	Friend bLoaded As Boolean


	''' <summary>
	''' Declared before its class, which Visual Basic allows within a module; it holds Nothing until
	''' assigned.
	''' </summary>
	Friend PortSetting As PORT

	Friend Class PORT
		Friend Address As Short = 0
		Friend Name As String = ""
	End Class

	''' <summary>
	''' Declared without bounds, so LS must be ReDim'd before any element is used.
	''' </summary>
	Friend LS() As LPT
	Friend Class LPT
		Friend Address As Short = 0
		Friend Name As String = ""
	End Class
	Friend iPCt As Short

	Friend iRange As Integer
	Friend lVMax As Long
	Friend lVMin As Long
	Friend lVI As Long

	Friend lVM As Long

	Friend lACCL As Long
	Friend lDECL As Long

	Friend iMRC As Integer
	Friend iMHC As Integer

	Friend iADC_Src As Integer
	Friend iHLF_FUL As Integer
	Friend iDCLT As Integer
	Friend iMSEL As Integer
	Friend iINP_Mode As Integer
	Friend lHCDT As Long
	Friend lMSDT As Long
	Friend iDIR As Integer
	Friend iCLKTYP As Integer
	Friend iCLKIOF As Integer
	Friend iWarnTemp As Integer

	Friend iOut_CLKTYP As Integer
	Friend iStepW As Integer
	Friend sRatio As Single

	Friend iInvDir As Integer
	Friend iInvStp As Integer

	Friend iDebounce As Integer

	Friend iLast_TAB As Integer
	Friend iWith_DCLT As Integer

	Friend iHalfFull As Integer
	Friend iFault As Integer
	'BkSpt10 Analog Speed Control
	'extended precision analog speed control variables
	Friend lLkdRtrMax As Long

	Friend iAS_Enable As Integer

	Friend iCurCtlEnable As Integer

	'BkSpt07 general purpose photo-interrupter enable flag
	Friend iEnable As Integer
	Friend strUSER_ID As String

	Friend iPWMMSK As Integer
	Friend iPWMPER As Integer
	Friend iPWMSFRQ As Integer
	Friend iPWMCTL As Integer

	'BkSpt07 interface board serial number
	Friend strPartNumber As String
	Friend strSerialNumber As String

	Friend strTitle As String
	Friend strMessage As String
	Friend iMsgBoxStyle As MsgBoxStyle

	Friend strSPI_IniFile As String
	Friend strSPI_Last_Connected As String
	Friend iSPI_State As Integer
	Friend lSPI_Left As Long
	Friend lSPI_Top As Long

	Friend iPortAddr As Integer
	Friend bConnected As Boolean
	Friend SPI_Char As Integer

	'BkSpt07 
	Friend bNonStandard As Boolean
	Friend iStd_PortAddr As Integer
	Friend iNonStd_PortAddr As Integer
	Friend iNonStd_Port As Integer

	''' <summary>
	''' Same numbers as ADC_SRC_A1, ADC_SRC_A2 and ADC_SRC_PWM, so enum members and constants
	''' compare directly.
	''' </summary>
	Friend Enum SRC
		A1 = 0
		A2 = 1
		PWM = 2
	End Enum

	Friend A1_Index As Integer
	Friend A2_Index As Integer

	'BkSpt08 add a2a
	Friend strSPI_Type As String
	Friend strDrvTyp As String
	Friend iMDrive_Type As Integer
	Friend iOldMDType As Integer
	Friend iSPCType As Integer
	Friend iOldSPCType As Integer
	Friend iDrvFault As Integer

	Friend strFileTyp As String
	Friend bSet As Boolean

	''' <summary>
	''' Both arrays start as Nothing; SPI_Send_Recv reads SPI_Output(0 To iCt) and writes SPI_Input
	''' from index 1 upward, so callers must ReDim both to fit beforehand.
	''' </summary>
	Friend SPI_Input() As Integer
	Friend SPI_Output() As Integer

	Friend bProcessing As Boolean = False
	Friend bAbort As Boolean

	Friend bCalibrate As Boolean
	Friend iAD_RawCts As Integer
	Friend lTarget_Vel As Long

	Friend lVel_Max As Long
	Friend iVel_Ptr As Integer
	Friend bDebug As Boolean
	Friend bPWM_Settings As Boolean
	Friend bOPTNS_Settings As Boolean
	Friend bShow_PNSN As Boolean
	Friend bPNSN_Settings As Boolean

	Friend bUPGRADE As Boolean

	'BkSpt09 Setting a FACTORY SETUP
	Friend bShow_DEFAULTs As Boolean
	Friend bDFLT_Settings As Boolean

	'BkSpt09 Setting an SPI SETUP 
	Friend strFAC_SetupFile As String = ""  'BkSpt09 SPI factory based setup file
	''' <summary>
	''' Upper bound 3 gives each array four elements, indices 0 to 3, the same size as lFS, lCtr,
	''' lDBd and lAVG further down.
	''' </summary>
	Friend lFullScale(3) As Long
	Friend lCenter(3) As Long
	Friend iDB(3) As Integer
	Friend lAverage(3) As Long
	Friend iOptions(3) As Integer

	Friend iDflt_MRC As Integer
	Friend iDflt_MHC As Integer
	Friend iDflt_MSEL As Integer
	Friend iDflt_HalfFull As Integer
	Friend lDflt_HCDT As Long
	Friend lDflt_MSDT As Long
	Friend iDflt_DIR As Integer
	Friend iDflt_CLKTYP As Integer
	Friend iDflt_CLKIOF As Integer
	Friend iDflt_WarnTemp As Integer

	Friend iDflt_Enable As Integer
	Friend iDflt_Out_CLKTYP As Integer
	Friend iDflt_StepW As Integer
	Friend sDflt_Ratio As Single
	Friend iDflt_Debounce As Integer

	Friend strDflt_USER_ID As String

	Friend iDflt_AS_Enable As Integer
	Friend lDflt_LkdRtrMax As Long

	Friend lDflt_Accel As Long
	Friend lDflt_Decel As Long
	Friend lDflt_VI As Long
	Friend lDflt_VM As Long

	Friend iDflt_CurCtlEnable As Integer

	''' <summary>
	''' Every INI helper below passes this as the file; nothing here assigns it, so it must hold a
	''' path before any of them is called.
	''' </summary>
	Friend strIniFileName As String
	''' <summary>
	''' ANSI profile calls: GetPrivateProfileInt returns nDefault when the key is missing, and
	''' GetPrivateProfileString returns the number of characters copied, not counting the
	''' terminating null.
	''' </summary>
	Public Declare Function GetPrivateProfileInt Lib "kernel32" Alias "GetPrivateProfileIntA" (ByVal lpSectionName As String, ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer

	Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpSectionName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

	Public Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpSectionName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

	''' <summary>
	''' Despite its parameter name, the second argument is the section's entire contents: key=value
	''' strings, each ending in a null, with an extra null after the last.
	''' </summary>
	Public Declare Function WritePrivateProfileSection Lib "kernel32" Alias "WritePrivateProfileSectionA" (ByVal lpSectionName As String, ByVal lpKeyName As String, ByVal lpFileName As String) As Integer

	Friend strINI_FileName As String
	Friend iINI_FileNum As Integer
	Friend strSecName As String
	Friend strINIVersion As String
	Friend lINI_Count As Long
	Friend INI_Array() As String

	Friend Const MAX_FILEHISTORY_CT As Integer = 10
	Friend Const FILE_MNU_SEP As Integer = 6

	Friend iMnuFileCt As Integer
	Friend strFile_History() As String
	Friend iFile_History_Ct As Integer

	Friend bGeneralChanged As Boolean

	Friend iSPC_FileCt As Integer

	Friend iRespons_Len As Integer
	Friend bYes As Boolean

	Friend strSN_PWM_InfoFile As String
	Friend iTmpMSK As Integer
	Friend iTmpPER As Integer
	Friend iTmpSFRQ As Integer
	Friend iTmpCTL As Integer
	Friend strTmpSN As String
	Friend strDrvType As String
	Friend bReconnect As Boolean
	Friend iUpgdType As Integer
	Friend strUpgd_Msgs() As String
	Friend iMsg_Dir As Integer
	Friend iStep_Num As Integer
	Friend bComm_Ok As Boolean
	Friend strComm_Str As String
	Friend strCore_Ver_Num As String
	Friend strSer_Num As String
	Friend iUpgd_FileNum As Integer
	Friend lFile_Size As Long
	Friend bUpgd_OK As Boolean
	Friend strUSBtoSPI_Ver As String
	Friend bytCmnd() As Byte
	Friend bytResp() As Byte
	Friend bUseMSComm As Boolean

	Friend strLPTPort As String = ""
	Friend strUSBPort As String = ""
	''' <summary>
	''' Upper bound 20 gives 21 flags, indices 0 to 20.
	''' </summary>
	Friend bPortAvail(20) As Boolean
	Friend iMDType As Integer = 0
	Friend bShowMD_DfltMsg As Boolean = False
	Friend bShowSP_DfltMsg As Boolean = False
	Friend lFS(3) As Long
	Friend lCtr(3) As Long
	Friend lDBd(3) As Long
	Friend lAVG(3) As Long
	Friend bSetting_Defaults As Boolean = False
	Friend strSPI_SetupFile As String = ""
	Friend strMD_SetupFile As String = ""
	Friend strSPC_SetupFile As String = ""
	Friend strSPC_IniFile As String = ""
	Friend strUpgd_File As String = ""
	Friend bInitializing As Boolean = False
	Friend bUpgrading As Boolean = False
	Friend strForceType As String = ""
	Friend bFactory As Boolean = False
	Friend bUDP As Boolean = False
	Friend bJoyStick As Boolean = False
	''' <summary>
	''' Starts at DRV_MICRO, the same value GetCommandLineSettings restores before reading switches.
	''' </summary>
	Friend iDrvType As Integer = DRV_MICRO
	Friend bShow_PWMs As Boolean = False
	Friend bShow_OPTNs As Boolean = False
	Friend bVerOverride As Boolean = False
	Friend bMForce As Boolean = False

	''' <summary>
	''' Resets the switch-driven globals, records version and folders, then applies each
	''' command-line switch in order, so a later switch overrides an earlier one: '-h -s' ends with
	''' iDrvType DRV_MICRO and iMDrive_Type SPEED. bCalibrate, bDebug, bShow_PNSN and bShow_DEFAULTs
	''' are set by switches but are not reset at the top. Resume Next keeps a bad argument or a
	''' folder error from stopping startup.
	''' </summary>
	Friend Sub GetCommandLineSettings()

		Dim iArg As Integer
		Dim iCount As Integer
		On Error Resume Next

		'BkSpt11 set command line flags FALSE; non-selected defaults
		bJoyStick = False

		' Defaults are restored on every call, so a second call starts again from DRV_MICRO and
		' MD_SPI_ALL before the switches are read.
		iDrvType = DRV_MICRO
		bShow_PWMs = False
		bShow_OPTNs = False
		bVerOverride = False

		iMDType = MD_SPI_ALL
		bMForce = False

		strVersion = My.Application.Info.Version.ToString
		strApp_Dir = My.Application.Info.DirectoryPath
		strStart_Dir = My.Application.GetEnvironmentVariable("APPDATA")
		' Reports an error raised by the three lookups above in a message box and carries on.
		If Err.Number > 0 Then
			MsgBox(Err.Description, , "error")
		End If

		' If the APPDATA lookup failed, strStart_Dir is still empty and the folder becomes a path
		' from the root of the current drive.
		strStart_Dir = strStart_Dir & "\Acme Motion\SPI Interface"
		' CreateDirectory also creates any missing parent folders; under Resume Next a failure
		' here is passed over, and the INI path below still points into this folder.
		If Not FileIO.FileSystem.DirectoryExists(strStart_Dir) Then
			FileIO.FileSystem.CreateDirectory(strStart_Dir)
		End If

		bFactory = False

		'change to current program version
		strSPCVersion = "3.0.00"

		' Val stops at the second point: "3.0.00" gives sVer 3 and sRev 30 unless -v is given.
		sVer = Val(strSPCVersion)
		sRev = sVer * 10

		iCount = (My.Application.CommandLineArgs().Count)
		strINI_FileName = strStart_Dir & "\SPI_Interface.INI"

		If iCount > 0 Then
			For iArg = 0 To iCount - 1
				' Mid takes the first two characters, and the match is case-sensitive, so '-h' and
				' '-H' differ and '-vxyz' matches '-v'; a one-character argument matches no case.
				Select Case Mid(My.Application.CommandLineArgs().Item(iArg), 1, 2)
					Case "-j"
						bJoyStick = True

					Case "-c"
						bCalibrate = True

					Case "-d"
						bDebug = True

					Case "-f"
						bFactory = True

					' strForceType keeps the letter's case, so '-S' stores 'S' and '-u' stores
					' 'u'.
					Case "-S", "-s", "-U", "-u"
						strForceType = Mid(My.Application.CommandLineArgs().Item(iArg), 2, 1)
						iDrvType = DRV_MICRO
						iMDrive_Type = SPEED

					Case "-h"
						iDrvType = DRV_HLF_FUL
						iMDrive_Type = MDRIVE

					Case "-H"
						strForceType = Mid(My.Application.CommandLineArgs().Item(iArg), 2, 1)
						iMDType = eMDTypes.MDALV
						iMDrive_Type = MDRIVE

					Case "-M"
						strForceType = Mid(My.Application.CommandLineArgs().Item(iArg), 2, 1)
						iMDType = eMDTypes.MIAVOption
						iMDrive_Type = MDRIVE
						' A third character F extends the force type: '-MF' leaves strForceType
						' 'MF', turns on bShow_PWMs and sets bMForce; any other third character
						' leaves strForceType 'M'.
						If Mid(My.Application.CommandLineArgs().Item(iArg), 3, 1) = "F" Then
							bShow_PWMs = True
							strForceType = strForceType & "F"
							bMForce = True
						End If

					Case "-p"
						bShow_PWMs = True
						bShow_OPTNs = True

					Case "-P"
						'BkSpt08
						bShow_PNSN = True

					Case "-D"
						'BkSpt11
						bShow_DEFAULTs = True

					Case "-v"
						' Everything after '-v' becomes the version: '-v2.5' gives strSPCVersion
						' '2.5', sVer 2.5 and sRev 25, while a bare '-v' gives sVer 0.
						strSPCVersion = Mid(My.Application.CommandLineArgs().Item(iArg), 3)
						sVer = Val(Mid(My.Application.CommandLineArgs().Item(iArg), 3))
						bVerOverride = True
						sRev = sVer * 10

				End Select
			Next
		End If
		On Error GoTo 0

	End Sub


	''' <summary>
	''' Any nonzero integer in the INI becomes True and 0 becomes False through the implicit
	''' Integer-to-Boolean conversion; iDefault follows the same rule, so passing 1 gives True when
	''' the key is absent.
	''' </summary>
	Friend Function GetIniBol(ByVal SectionName As String, ByVal KeyName As String, ByVal iDefault As Integer) As Boolean
		GetIniBol = GetPrivateProfileInt(SectionName, KeyName, iDefault, strIniFileName)

	End Function
	''' <summary>
	''' Returns iDefault when the section or key is missing; a stored value that does not start with
	''' digits reads as 0.
	''' </summary>
	Friend Function GetIniInt(ByVal SectionName As String, ByVal KeyName As String, ByVal iDefault As Integer) As Integer
		GetIniInt = GetPrivateProfileInt(SectionName, KeyName, iDefault, strIniFileName)

	End Function

	''' <summary>
	''' GetPrivateProfileInt takes and returns a 32-bit Integer, so lDefault must fit that range,
	''' since the implicit narrowing of a larger Long raises an overflow at run time; stored values
	''' beyond 32 bits cannot be read through this call.
	''' </summary>
	Friend Function GetIniLng(ByVal SectionName As String, ByVal KeyName As String, ByVal lDefault As Long) As Long
		GetIniLng = GetPrivateProfileInt(SectionName, KeyName, lDefault, strIniFileName)
	End Function

	''' <summary>
	''' Reserves a 2047-character buffer and keeps only the count the API reports: a stored 'COM3'
	''' returns 4 and yields 'COM3'. Longer values come back cut to fit the buffer, and a missing
	''' key returns strDefault.
	''' </summary>
	Friend Function GetIniString(ByVal SectionName As String, ByVal KeyName As String, ByVal strDefault As String) As String
		Dim i As Integer
		Dim strRet As String
		strRet = Space(2047)
		i = GetPrivateProfileString(SectionName, KeyName, strDefault, strRet, 2047, strIniFileName)
		GetIniString = Left(strRet, i)
	End Function

	''' <summary>
	''' Maps the API's nonzero success to -1, the Visual Basic value of True, and failure to 0, so
	''' callers can test the result as a Boolean.
	''' </summary>
	Friend Function WriteIniString(ByVal SectionName As String, ByVal KeyName As String, ByVal IniString As String) As Integer
		Dim i As Integer
		i = WritePrivateProfileString(SectionName, KeyName, IniString, strIniFileName)
		If i = 0 Then
			WriteIniString = 0
		Else
			WriteIniString = -1
		End If

	End Function

	''' <summary>
	''' Replaces the whole section with IniString and reports success as -1 and failure as 0, as
	''' WriteIniString does.
	''' </summary>
	Friend Function WriteIniSection(ByVal SectionName As String, ByVal IniString As String) As Integer
		Dim i As Integer
		Dim KeyName As String

		' An empty list clears the section; Mono cannot pass a null string to a Declare, so Nothing
		' goes as an empty list.
		KeyName = IniString & ""
		i = WritePrivateProfileSection(SectionName, KeyName, strIniFileName)

		If i = 0 Then
			WriteIniSection = 0
		Else
			WriteIniSection = -1
		End If

	End Function

	''' <summary>
	''' Sends SPI_Output(0 To iCt) as one framed packet and reads the reply into SPI_Input. The
	''' frame is DLE, 1, the payload count iCt + 1, the payload, then DLE and EOT, so iCt = 2 sends
	''' eight bytes: DLE, 1, 3, o0, o1, o2, DLE, EOT. The port is opened for this call and closed
	''' before returning; on any failure SPI_Input(1) keeps the 0 written first.
	''' </summary>
	Friend Sub SPI_Send_Recv(ByVal iCommand As Integer, ByVal iCt As Integer)

		Dim icnt As Integer
		Dim iTimeout As Integer
		On Error Resume Next
		SPI_Input(1) = 0
		With frmSPI_Interface
			' An open failure is cleared here so the next IsOpen check decides the path; a port
			' that stayed closed goes to the Else branch.
			If Not .Comm.IsOpen Then
				.Comm.Open()

				If Err.Number > 0 Then
					Err.Number = 0
				End If
			End If

			If .Comm.IsOpen Then

				' Upper bound iCt + 5 gives iCt + 6 bytes: three header bytes, iCt + 1 payload
				' bytes and two trailer bytes.
				ReDim bytCmnd(iCt + 5)

				bytCmnd(0) = DLE
				bytCmnd(1) = 1
				bytCmnd(2) = iCt + 1
				For icnt = 0 To iCt
					' Payload values must be 0 to 255 to fit a Byte; an out-of-range value raises
					' an overflow, which Resume Next passes over, leaving that byte 0 from the
					' ReDim.
					bytCmnd(3 + icnt) = SPI_Output(icnt)
				Next

				bytCmnd(4 + iCt) = DLE
				bytCmnd(5 + iCt) = EOT

				.Comm.Write(bytCmnd, 0, bytCmnd.Length)

				ReDim bytResp(iCt + 5)

				' Wait budget of 1000, spent 10 per pass when bNT is set and 55 otherwise, so at
				' most 100 or 19 passes of Delay_MSec(2); the loop leaves as soon as at least iCt
				' bytes are waiting, which can be before the whole reply has arrived.
				iTimeout = 1000

				Do While iTimeout > 0
					.Delay_MSec(2)
					If .Comm.BytesToRead <> 0 Then
						If .Comm.BytesToRead >= iCt Then
							Exit Do
						End If
					End If

					If bNT Then
						iTimeout -= 10
					Else
						iTimeout -= 55
					End If
				Loop

				' The array gets BytesToRead + 1 elements. Read fills all but the last, which
				' stays 0 and is copied into SPI_Input like the rest; bytes arriving meanwhile
				' are left for the next read.
				ReDim bytResp(.Comm.BytesToRead)

				.Comm.Read(bytResp, 0, UBound(bytResp))

				' The first four reply bytes are skipped: reply byte 4 lands in SPI_Input(1), byte
				' n in SPI_Input(n - 3). SPI_Input must reach index UBound(bytResp) - 3, because
				' under Resume Next writes past its bound are dropped without notice.
				For icnt = 4 To UBound(bytResp)
					SPI_Input(icnt - 3) = bytResp(icnt)
				Next

			Else
				' No open port: the error is cleared so it does not reach the caller, SPI_Input(1)
				' keeps its 0, and the other elements keep earlier values.
				Err.Number = 0
			End If

			If .Comm.IsOpen Then
				.Comm.Close()
			End If

		End With
		On Error GoTo 0

	End Sub

	''' <summary>
	''' Fills frmSPI_Interface.cboFault with fault names for a drive fault code and colours it green
	''' only for NO_FAULT. Codes from &amp;H80 up are single permanent codes looked up whole; lower
	''' codes are bit sets read one bit at a time. The parameter hides the module field of the same
	''' name, which stays unchanged. A negative code adds no line but turns the list red.
	''' </summary>
	Friend Sub ShowFault(ByVal iFault As Integer)
		Dim strFault As String
		Dim strPlus As String
		Dim strComma As String
		Dim iValue As Integer
		Dim bNoFault As Boolean

		bNoFault = (iFault = NO_FAULT)

		With frmSPI_Interface.cboFault
			.Items.Clear()

			If iFault = NO_FAULT Then
				.Items.Add("None")

			Else
				iValue = 1

				' &H80 is the dividing line: &HC1 shows BAD_LOCK_CODE, and any unlisted code at or
				' above &H80 shows UNKNOWN FAULT.
				If iFault >= &H80 Then
					Select Case iFault
						'Permanent Fault Codes
						Case &HB2       'BAD_USER_CKSUM
							.Items.Add("BAD_USER_CKSUM")
						Case &HB3       'BAD_MTR_CKSUM
							.Items.Add("BAD_MTR_CKSUM")
						Case &HB4       'BAD_SIGNATURE
							.Items.Add("BAD_SIGNATURE")
						Case &HC0       'CMD_ERROR
							.Items.Add("CMD_ERROR")
						Case &HC1       'BAD_LOCK_CODE
							.Items.Add("BAD_LOCK_CODE")
						Case &HC2       'BAD_CKSUM
							.Items.Add("BAD_CKSUM")
						Case &HC3       'BAD_HEX_REC
							.Items.Add("BAD_HEX_REC")
						Case &HC4       'BAD_REC_TYPE
							.Items.Add("BAD_REC_TYPE")
						Case &HD0       'PGM_MEM_TBL_OP
							.Items.Add("PGM_MEM_TBL_OP")
						Case &HD1       'PGM_MEM_FUNC_NM
							.Items.Add("PGM_MEM_FUNC_NM")
						Case &HD2       'PGM_MEM_NUM_ARG
							.Items.Add("PGM_MEM_NUM_ARG")
						Case &HD3       'PGM_MEM_TIMEOUT
							.Items.Add("PGM_MEM_TIMEOUT")
						Case &HE0       'MSG_BAD_CKSUM
							.Items.Add("MSG_BAD_CKSUM")
						Case &HE1       'MSG_INV_OPCODE
							.Items.Add("MSG_INV_OPCODE")
						Case &HF0       'MEM_MISCOMPARE
							.Items.Add("MEM_MISCOMPARE")
						Case &HF1       'REG_TEST1
							.Items.Add("REG_TEST1")
						Case &HF2       'REG_TEST2
							.Items.Add("REG_TEST2")
						Case &HF3       'IRAM_ADDR_FOLD
							.Items.Add("IRAM_ADDR_FOLD")
						Case &HF4       'IRAM_ADDR_ZERO
							.Items.Add("IRAM_ADDR_ZERO")
						Case &HF5       'STACK_TEST
							.Items.Add("STACK_TEST")
						Case &HF6       'UART_TEST
							.Items.Add("UART_TEST")
						Case &HF7       'SPI_TEST
							.Items.Add("SPI_TEST")
						Case &HF8       'TIMER_TEST
							.Items.Add("TIMER_TEST")
						Case &HF9       'IMG_BAD_HDR
							.Items.Add("IMG_BAD_HDR")
						Case &HFA       'IMG_BAD_CKSUM
							.Items.Add("IMG_BAD_CKSUM")
						Case &HFB       'UNASSIGNED_ISR
							.Items.Add("UNASSIGNED_ISR")
						Case Else
							.Items.Add("UNKNOWN FAULT")
					End Select
				Else
					' Walks the bits upward from 1, clearing each set bit, until none is left;
					' iFault = 5 with sVer 3 adds Over Temperature, then SPI CkSum. No bit above
					' 64 can be set here, since iFault is below &H80.
					Do While iFault > 0
						If iFault And iValue Then
							iFault = iFault And Not iValue

							Select Case iValue
								Case 1
									' Bits 1 and 2 are named only from version 3 on, and bit 8
									' changes meaning at version 3, from SPI checksum to changing
									' sector.
									If sVer >= 3 Then
										strFault = "T"
										.Items.Add("Over Temperature")
									End If

								Case 2
									If sVer >= 3 Then
										strFault = "C"
										.Items.Add("Over Current")
									End If

								Case 4      'SPI
									strFault = "CS"
									.Items.Add("SPI CkSum")

								Case 8
									If sVer < 3 Then
										strFault = "CS"
										.Items.Add("SPI CkSum")
									Else
										strFault = "SC"
										.Items.Add("Changing Sector")

									End If

								Case 16
									strFault = "DFLT"
									.Items.Add("Default CkSum")

								Case 32
									strFault = "DATA"
									.Items.Add("Settings CkSum")

								Case 64
									strFault = "TW"
									.Items.Add("Temperature Warning")

							End Select
							strPlus = "+"
							strComma = ","
						End If

						iValue = iValue * 2
					Loop
				End If
			End If
		End With

		If bNoFault Then
			frmSPI_Interface.cboFault.ForeColor = Color.Green

		Else
			frmSPI_Interface.cboFault.ForeColor = Color.Red

		End If

		' Bits 1 and 2 alone below version 3 add no line, and an empty list has no index 0.
		If frmSPI_Interface.cboFault.Items.Count > 0 Then frmSPI_Interface.cboFault.SelectedIndex = 0


	End Sub
	''' <summary>
	''' Renames an existing file to a .bak name in the same folder, replacing the text after its
	''' last dot: 'setup.mot' becomes 'setup.bak'. A name with no dot gains '.bak' instead. An empty
	''' name or a file that does not exist leaves everything as it was.
	''' </summary>
	Friend Sub Backup_File(ByRef strFile As String)
		Dim strNew As String
		Dim iCount As Short

		On Error Resume Next
		If strFile.Length > 0 Then
			If System.IO.File.Exists(strFile) Then
				If InStr(1, strFile, ".") > 0 Then
					' Scanning start positions from the end, the first position at which InStr
					' still finds a dot is the last dot in the name, and Mid keeps the text up to
					' and including it.
					For iCount = strFile.Length To 1 Step -1
						If InStr(iCount, strFile, ".") > 0 Then

							strNew = Mid(strFile, 1, iCount) & "bak"
							' Any older backup is deleted first because Rename will not overwrite
							' an existing file.
							If System.IO.File.Exists(strNew) Then
								Kill(strNew)
							End If

							Rename(strFile, strNew)
							Exit Sub
						End If
					Next
				Else
					Rename(strFile, strFile & ".bak")
				End If
			End If
		End If

		On Error GoTo 0


	End Sub

	''' <summary>
	''' Shows the save or open dialog chosen by iMode, prepared by SetupDialog for iDest, and stores
	''' the chosen path in the global picked by iDest. Returns Cancel when the dialog is not
	''' accepted, vbNo when it is accepted but yields no usable file or iDest is 0, and vbYes once a
	''' path is taken. vbYes, vbOK and vbNo share their numbers with DialogResult values, so they
	''' compare and assign directly.
	''' </summary>
	Friend Function drGet_File(ByVal iMode As Integer, ByVal iDest As Integer, ByVal strFileName As String) As DialogResult
		Dim dlgDialog As Object
		Dim DirInfo As FileInfo
		Dim drRet As DialogResult

		With frmSPI_Interface
			drRet = DialogResult.Cancel

			If iMode = SAVE_FILE Then
				SetupDialog(.sfdSPI, iDest, strFileName)

				dlgDialog = .sfdSPI
				drRet = dlgDialog.showdialog

			Else
				SetupDialog(.ofdSPI, iDest, strFileName)

				dlgDialog = .ofdSPI
				drRet = dlgDialog.showdialog
			End If

			If drRet = vbYes Or drRet = vbOK Then

				With dlgDialog
					drRet = vbNo

					If Not IsNothing(.FileName) Then
						If .filename.length > 0 Then

							' A file to open must exist, while a save target may be new; in both
							' cases strStart_Dir moves to that file's folder, so the next dialog
							' opens there.
							If System.IO.File.Exists(.filename) Or (iMode = SAVE_FILE) Then
								DirInfo = My.Computer.FileSystem.GetFileInfo(.FileName)
								strStart_Dir = DirInfo.DirectoryName

								If iDest Then
									If Len(.FileName) > 0 Then
										drRet = vbYes

										' SAVE_FILE sets strMD_SetupFile and OPEN_FILE sets
										' strSPC_SetupFile; for destination 3 the upgrade file is
										' stored in factory mode or when iMDrive_Type is 3, MDRIVE
										' or SPEED. Any other type or destination still returns
										' vbYes without storing a path.
										Select Case iDest
											Case SAVE_FILE
												strMD_SetupFile = .FileName
											Case OPEN_FILE
												strSPC_SetupFile = .FileName
											Case 3
												If bFactory Then
													strUpgd_File = .FileName
												Else
													Select Case iMDrive_Type
														Case 3
															strUpgd_File = .FileName

														Case MDRIVE
															strUpgd_File = .FileName

														Case SPEED
															strUpgd_File = .FileName

													End Select
												End If

										End Select
									End If
								End If
							End If
						End If
					End If
				End With
			End If
		End With
		Return drRet
	End Function
	''' <summary>
	''' Prepares a save or open dialog through late binding, so Dialog can be either kind; the start
	''' folder always comes from strStart_Dir. Properties a destination does not set keep what the
	''' dialog held before: OPEN_FILE sets no Title, and an upgrade sets one only for MDRIVE or
	''' SPEED.
	''' </summary>
	Friend Sub SetupDialog(ByRef Dialog As Object, ByVal iDest As Integer, ByVal strFileName As String)

		With Dialog
			.initialdirectory = strStart_Dir

			' Default two-entry filter; FilterIndex is 1-based, so 1 selects .mot and 2 selects
			' .osc. The upgrade case replaces the filter.
			.Filter = "MDrive Files(*.mot)|*.mot|Speed Ctl Files(*.osc)|*.osc"

			Select Case iDest
				Case SAVE_FILE
					.FileName = strFileName

					.Title = "Select Motor Interface File"

					.DefaultExt = ".mot"
					.FilterIndex = 1

				Case OPEN_FILE
					.FileName = strFileName
					.DefaultExt = ".osc"
					.FilterIndex = 2

				Case UPGDFILE
					Select Case iMDrive_Type
						Case MDRIVE
							.Title = "Select Motor Interface Upgrade File"

						Case SPEED
							.Title = "Select Speed Control Upgrade File"

					End Select
					.DefaultExt = ".ims"

					' Factory mode also accepts .hex upgrade images.
					If bFactory Then
						.Filter = "UPGRADE Files (*.ims;*.hex)|*.ims;*.hex"

					Else
						.Filter = "UPGRADE Files (*.ims)|*.ims"
					End If


					' Upgrades start from the last chosen upgrade file, ignoring strFileName.
					.FileName = strUpgd_File
			End Select
		End With

	End Sub
	''' <summary>
	''' Shows frmMDMsgBox modally over frmSPI_Interface, handing over text, style and title through
	''' the module fields strMessage, iMsgBoxStyle and strTitle, so each call replaces the previous
	''' values. The DialogResult converts to MsgBoxResult because the two enumerations use the same
	''' numbers (OK 1, Cancel 2, Yes 6, No 7).
	''' </summary>
	Friend Function MDMsgBox(ByVal strMsg As String, ByVal iMsgBS As MsgBoxStyle, Optional ByVal strTtl As String = "") As MsgBoxResult
		strMessage = strMsg
		iMsgBoxStyle = iMsgBS

		strTitle = strTtl
		MDMsgBox = frmMDMsgBox.ShowDialog(frmSPI_Interface)
		' The box disposes itself, which under Mono leaves its owner disabled.
		frmSPI_Interface.Enabled = True

	End Function
End Module
