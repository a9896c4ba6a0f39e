' Declares the setting identifiers and named codes for several of their values. eImgSetting
' members are numbered implicitly from 0, and the count of its names sizes every whole-settings
' buffer. A member's position is therefore its index in the arrays from AllImgSettings,
' WritableParams and the async whole-list getters. The value enums give names to raw numbers that
' the wrappers pass as Integer or return as UInt32, and callers cast between them.
Partial Public Class ABCanon7

#Region "ImgSettings"

    ''' <summary>
    ''' There are fourteen members, 0 through 13. Inserting one shifts the numbers of those after it
    ''' and changes the buffer length passed to ABCanonGetAllSettings and
    ''' ABCanonGetWritableSettings; appending keeps the existing indexes.
    ''' </summary>
    Public Enum eImgSetting
        ABC_IMGSETTING_MODE_DIAL
        ABC_IMGSETTING_SHUTTER_SPEED
        ABC_IMGSETTING_APERTURE
        ABC_IMGSETTING_ISO
        ABC_IMGSETTING_EXP_COMPENSATION
        ABC_IMGSETTING_METERING
        ABC_IMGSETTING_AUTOFOCUS
        ABC_IMGSETTING_WHITE_BALANCE
        ABC_IMGSETTING_PICTURE_QUALITY
        ABC_IMGSETTING_FLASH_EXP_COMP
        ABC_IMGSETTING_AUTO_POWER_OFF
        ABC_IMGSETTING_DRIVE_MODE
        ABC_IMGSETTING_AEB
        ABC_IMGSETTING_COLOR_TEMPERATURE
    End Enum


#Region "Mode dial"
    ''' <summary>
    ''' AUTO is 0, so an uninitialised eSPModeDial reads as AUTO. The first group lies between
    ''' &amp;H101 and &amp;H107, while every scene value is a multiple of &amp;H100, so the two
    ''' groups can be told apart by their low byte.
    ''' </summary>
    Public Enum eSPModeDial
        ABC_DIALMODE_AUTO = 0
        ABC_DIALMODE_PROGRAM = &H101
        ABC_DIALMODE_Tv = &H102
        ABC_DIALMODE_Av = &H103
        ABC_DIALMODE_MANUAL = &H104
        ABC_DIALMODE_A_DEP = &H105
        ABC_DIALMODE_BULB = &H107
        ' Scene modes
        ABC_DIALMODE_PORTRAIT = &H800
        ABC_DIALMODE_LANDSCAPE = &H200
        ABC_DIALMODE_CLOSEUP = &HA00
        ABC_DIALMODE_SPORTS = &H900
        ABC_DIALMODE_NIGHT_PORTRAIT = &H500
        ABC_DIALMODE_NO_FLASH = &HF00
    End Enum
#End Region

#Region "ShutterSpeed"
    ''' <summary>
    ''' Codes rise as the exposure in the name gets shorter, from BULB at &amp;H4 to 1/16000 at
    ''' &amp;HA8, so integer comparison orders speeds: 1/125 (&amp;H70) is greater than 1/60
    ''' (&amp;H68). The codes are not consecutive, so adding 1 to a code lands on an unnamed value.
    ''' </summary>
    Public Enum eSPShutterSpeed3
        ABC_SHUTTERSPEED3_BULB = &H4
        ABC_SHUTTERSPEED3_30s = &H10
        ABC_SHUTTERSPEED3_25s = &H13
        ABC_SHUTTERSPEED3_20s = &H15
        ABC_SHUTTERSPEED3_15s = &H18
        ABC_SHUTTERSPEED3_13s = &H1B
        ABC_SHUTTERSPEED3_10s = &H1D
        ABC_SHUTTERSPEED3_8s = &H20
        ABC_SHUTTERSPEED3_6s = &H23
        ABC_SHUTTERSPEED3_5s = &H25
        ABC_SHUTTERSPEED3_4s = &H28
        ABC_SHUTTERSPEED3_3s2 = &H2B
        ABC_SHUTTERSPEED3_2s5 = &H2D
        ABC_SHUTTERSPEED3_2s = &H30
        ABC_SHUTTERSPEED3_1s6 = &H33
        ABC_SHUTTERSPEED3_1s3 = &H35
        ABC_SHUTTERSPEED3_1s = &H38
        ABC_SHUTTERSPEED3_0s8 = &H3B
        ABC_SHUTTERSPEED3_0s6 = &H3D
        ABC_SHUTTERSPEED3_0s5 = &H40
        ABC_SHUTTERSPEED3_0s4 = &H43
        ABC_SHUTTERSPEED3_0s3 = &H45
        ABC_SHUTTERSPEED3_1_4 = &H48
        ABC_SHUTTERSPEED3_1_5 = &H4B
        ABC_SHUTTERSPEED3_1_6 = &H4D
        ABC_SHUTTERSPEED3_1_8 = &H50
        ABC_SHUTTERSPEED3_1_10 = &H53
        ABC_SHUTTERSPEED3_1_13 = &H55
        ABC_SHUTTERSPEED3_1_15 = &H58
        ABC_SHUTTERSPEED3_1_20 = &H5B
        ABC_SHUTTERSPEED3_1_25 = &H5D
        ABC_SHUTTERSPEED3_1_30 = &H60
        ABC_SHUTTERSPEED3_1_40 = &H63
        ABC_SHUTTERSPEED3_1_50 = &H65
        ABC_SHUTTERSPEED3_1_60 = &H68
        ABC_SHUTTERSPEED3_1_80 = &H6B
        ABC_SHUTTERSPEED3_1_100 = &H6D
        ABC_SHUTTERSPEED3_1_125 = &H70
        ABC_SHUTTERSPEED3_1_160 = &H73
        ABC_SHUTTERSPEED3_1_200 = &H75
        ABC_SHUTTERSPEED3_1_250 = &H78
        ABC_SHUTTERSPEED3_1_320 = &H7B
        ABC_SHUTTERSPEED3_1_400 = &H7D
        ABC_SHUTTERSPEED3_1_500 = &H80
        ABC_SHUTTERSPEED3_1_640 = &H83
        ABC_SHUTTERSPEED3_1_800 = &H85
        ABC_SHUTTERSPEED3_1_1000 = &H88
        ABC_SHUTTERSPEED3_1_1250 = &H8B
        ABC_SHUTTERSPEED3_1_1600 = &H8D
        ABC_SHUTTERSPEED3_1_2000 = &H90
        ABC_SHUTTERSPEED3_1_2500 = &H93
        ABC_SHUTTERSPEED3_1_3200 = &H95
        ABC_SHUTTERSPEED3_1_4000 = &H98
        ABC_SHUTTERSPEED3_1_5000 = &H9B
        ABC_SHUTTERSPEED3_1_6400 = &H9D
        ABC_SHUTTERSPEED3_1_8000 = &HA0
        ABC_SHUTTERSPEED3_1_10000 = &HA3
        ABC_SHUTTERSPEED3_1_12800 = &HA5
        ABC_SHUTTERSPEED3_1_16000 = &HA8
    End Enum
#End Region

#Region "Aperture"
    ''' <summary>
    ''' Codes rise with the f-number in the name, from &amp;H8 to &amp;H70, so integer comparison
    ''' orders these values too; they are likewise not consecutive.
    ''' </summary>
    Public Enum eSPAperture3
        ABC_APERTURE3_1_0 = &H8
        ABC_APERTURE3_1_1 = &HB
        ABC_APERTURE3_1_2 = &HD
        ABC_APERTURE3_1_4 = &H10
        ABC_APERTURE3_1_6 = &H13
        ABC_APERTURE3_1_8 = &H15
        ABC_APERTURE3_2_0 = &H18
        ABC_APERTURE3_2_2 = &H1B
        ABC_APERTURE3_2_5 = &H1D
        ABC_APERTURE3_2_8 = &H20
        ABC_APERTURE3_3_2 = &H23
        ABC_APERTURE3_3_5 = &H25
        ABC_APERTURE3_4_0 = &H28
        ABC_APERTURE3_4_5 = &H2B
        ABC_APERTURE3_5_0 = &H2D
        ABC_APERTURE3_5_6 = &H30
        ABC_APERTURE3_6_3 = &H33
        ABC_APERTURE3_7_1 = &H35
        ABC_APERTURE3_8_0 = &H38
        ABC_APERTURE3_9_0 = &H3B
        ABC_APERTURE3_10_0 = &H3D
        ABC_APERTURE3_11_0 = &H40
        ABC_APERTURE3_13_0 = &H43
        ABC_APERTURE3_14_0 = &H45
        ABC_APERTURE3_16_0 = &H48
        ABC_APERTURE3_18_0 = &H4B
        ABC_APERTURE3_20_0 = &H4D
        ABC_APERTURE3_22_0 = &H50
        ABC_APERTURE3_25_0 = &H53
        ABC_APERTURE3_29_0 = &H55
        ABC_APERTURE3_32_0 = &H58
        ABC_APERTURE3_36_0 = &H5B
        ABC_APERTURE3_40_0 = &H5D
        ABC_APERTURE3_45_0 = &H60
        ABC_APERTURE3_51_0 = &H63
        ABC_APERTURE3_57_0 = &H65
        ABC_APERTURE3_64_0 = &H68
        ABC_APERTURE3_72_0 = &H6B
        ABC_APERTURE3_81_0 = &H6D
        ABC_APERTURE3_91_0 = &H70
    End Enum
#End Region

#Region "ISO"
    ''' <summary>
    ''' Only five values are named. Any other value cast to eSPISO keeps its number but has no name,
    ''' so ToString gives the number instead.
    ''' </summary>
    Public Enum eSPISO
        ABC_ISO_100 = &H48
        ABC_ISO_200 = &H50
        ABC_ISO_400 = &H58
        ABC_ISO_800 = &H60
        ABC_ISO_1600 = &H68
    End Enum
#End Region

#Region "Metering"
    ''' <summary>
    ''' No member is 0, so a default eSPMetering holds a value outside the named set.
    ''' </summary>
    Public Enum eSPMetering
        ABC_METERING_SPOT = 1
        ABC_METERING_EVALUATIVE = 3
        ABC_METERING_PARTIAL = 4
        ABC_METERING_CENTER_WEIGHTED = 5
    End Enum
#End Region


#Region "White balance"
    ''' <summary>
    ''' Value 7 has no member, so a loop from 0 to 9 visits one unnamed code.
    ''' </summary>
    Public Enum eSPWhiteBalance
        ABC_WB_AUTO = 0
        ABC_WB_DAY_LIGHT = 1
        ABC_WB_CLOUDY = 2
        ABC_WB_TUNGSTEN = 3
        ABC_WB_FLUORESCENT = 4
        ABC_WB_FLASH = 5
        ABC_WB_CUSTOM = 6
        ABC_WB_SHADE = 8
        ABC_WB_K = 9
    End Enum

#End Region

#Region "Drive mode"
    ''' <summary>
    ''' SINGLE is 0, so it is also the default value.
    ''' </summary>
    Public Enum eSPDriveMode
        ABC_DRIVEMODE_SINGLE = 0
        ABC_DRIVEMODE_CONTINUOUS = 1
        ABC_DRIVEMODE_SELF_TIMER = &H100
    End Enum
#End Region


#Region "Picture quality"
    ''' <summary>
    ''' Codes exceed 16 bits. The largest, &amp;H20123420, is still below Integer.MaxValue, so any
    ''' of them fits the Integer Value parameter of SetImgSetting without overflow.
    ''' </summary>
    Public Enum eSPPictureQuality
        ABC_PICTUREQUALITY_L_FINE = &H10320
        ABC_PICTUREQUALITY_L_NORMAL = &H10220
        ABC_PICTUREQUALITY_M_FINE = &H1010320
        ABC_PICTUREQUALITY_M_NORMAL = &H1010220
        ABC_PICTUREQUALITY_S_FINE = &H2010320
        ABC_PICTUREQUALITY_S_NORMAL = &H2010220
        ABC_PICTUREQUALITY_RAW_L_FINE = &H123420
        ABC_PICTUREQUALITY_RAW_L_NORMAL = &H122420
        ABC_PICTUREQUALITY_RAW_M_FINE = &H10123420
        ABC_PICTUREQUALITY_RAW_M_NORMAL = &H10122420
        ABC_PICTUREQUALITY_RAW_S_FINE = &H20123420
        ABC_PICTUREQUALITY_RAW_S_NORMAL = &H20122420
        ABC_PICTUREQUALITY_RAW = &H20420
    End Enum
#End Region

#End Region

End Class
