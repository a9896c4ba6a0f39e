' Declares custom-function identifiers and small enums for save target, shooting denial, battery
' level and download mode. The main class passes them to, or returns them from, its native calls.
Partial Public Class ABCanon7

#Region "Custom functions"
    ''' <summary>
    ''' The values run consecutively from 11206656 and are passed unchanged to
    ''' ABCanonGetCustomFunction by the CustomFunction property.
    ''' </summary>
    Public Enum eCustomFunction
        ABC_CF_SETBUTTON_FUNCT = 11206656
        ABC_CF_LONGEXP_NOISE_RED = 11206657
        ABC_CF_FLASH_SYNC = 11206658
        ABC_CF_SHUTTER_AE_LOCK_BTN = 11206659
        ABC_CF_AF_ASSIST_BEAM = 11206660
        ABC_CF_EXP_LEVEL_INCREMENT = 11206661
        ABC_CF_FLASH_FIRING = 11206662
        ABC_CF_ISO_EXPANSION = 11206663
        ABC_CF_AEB_SEQUENCE = 11206664
        ABC_CF_SUPERIMPOSED_DISPLAY = 11206665
        ABC_CF_MENU_BUTTON_DISPLAY = 11206666
        ABC_CF_MIRROR_LOCKUP = 11206667
        ABC_CF_AF_POINT_SELECTION = 11206668
        ABC_CF_E_TTL_II = 11206669
        ABC_CF_SHUTTER_CURTAIN = 11206670
        ABC_CF_SAFETY_SHIFT = 11206671
        ABC_CF_AF_POINT_ACTIVATION = 11206672
        ABC_CF_RETURN_TO_SHOOT = 11206673
        ABC_CF_LENS_AF_STOP_BUTTON = 11206674
        ABC_CF_ADD_ORIGINAL_DATA = 11206675
    End Enum
#End Region


#Region "Enumerations"
    ''' <summary>
    ''' SaveToBoth is 10, which equals SaveToPC Or SaveToCF; SaveTo sends the value as given.
    ''' </summary>
    Public Enum eSaveTarget
        SaveToPC = 2
        SaveToCF = 8
        SaveToBoth = 10
    End Enum

    ''' <summary>
    ''' IsShootAllowed returns one of these; ALLOWED is 0, so it is also the default value.
    ''' </summary>
    Public Enum eShootingDeniedReason
        ALLOWED = 0
        MIRROR_LOCK = 1
        SELF_TIMER = 2
        BULB = 3
    End Enum

    ''' <summary>
    ''' BatteryStatus returns a plain Integer, which can be compared with these non-contiguous
    ''' codes.
    ''' </summary>
    Public Enum eBatteryStatus
        ABC_BATTERY_NORMAL = 6
        ABC_BATTERY_WEAK = 4
        ABC_BATTERY_LOW = 3
        ABC_BATTERY_LB = 2
    End Enum

    ''' <summary>
    ''' SetDownloadMode passes this value through and throws on a negative result.
    ''' </summary>
    Public Enum eDownloadMode
        Discard = 0
        SaveToFile = 1
        ToMemory = 2
    End Enum

#End Region

End Class
