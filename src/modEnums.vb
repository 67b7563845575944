''' <summary>
''' Drive, controller and input codes shared by the form and the setup-file modules.
''' </summary>
Module modEnums

    ''' <summary>Motor interface families, kept in iMDType.</summary>
    Friend Enum eMDTypes
        MIAVOption = 2
        MDALV = 3
        LIM = 5
    End Enum

    ''' <summary>Speed control models, kept in iSPCType.</summary>
    Friend Enum eSPC_Types
        SPE115 = 1
        SPCA60 = 2
        SPC160 = 3
        SPC35 = 4
    End Enum

    ''' <summary>Bits of iINP_Mode for the analog inputs.</summary>
    Friend Enum eAnalogInput
        A1_0_5V = 0
        A2_INVERT = 1
        A1_0_10V = 2
        A1_0_20mA = 4
        A1_4_20mA = 12
    End Enum

    ''' <summary>Bits of iINP_Mode for the digital inputs.</summary>
    Friend Enum eDigInput
        DIG_CCW = &H40
    End Enum

    ''' <summary>Drive types, in the DRV_* codes of iDrvType.</summary>
    Friend Enum eDrive
        MDM = DRV_MICRO
        MDO = DRV_HLF_FUL
        MDO2 = DRV_DIRECT
    End Enum

    ''' <summary>Recent-file lists, by iMDrive_Type.</summary>
    Friend Enum eSPI
        SPC = 1
        MFC = 2
    End Enum

End Module
