' Declares connection status codes, the event identifiers delivered to the notification callback,
' and the kinds of change a setting call can request.
Partial Public Class ABCanon7

#Region "Enumerations"
    ''' <summary>
    ''' Implicitly numbered 0 to 16 and read from sCameraData.Status, so the declared order fixes
    ''' each number.
    ''' </summary>
    Public Enum eCameraStatus As UInt32
        ABC_STS_OK = 0
        ABC_STS_INUSE
        ABC_STS_CREATEFILE
        ABC_STS_WINUSBINIT
        ABC_STS_QUERYDEVINFO
        ABC_STS_EPNUMBER
        ABC_STS_EPTYPE_0
        ABC_STS_EPTYPE_1
        ABC_STS_EPTYPE_2
        ABC_STS_CONTROLRW
        ABC_STS_INITSTATUS
        ABC_STS_BADSIGNATURE
        ABC_STS_UNKNOWNCAMERA
        ABC_STS_CMD12CHECKSFAIL
        ABC_STS_UNKNOWNERROR
        ABC_STS_CMD2512CHECKSFAIL
        ABC_STS_SETPIPEPOLICY
    End Enum

    ''' <summary>
    ''' NotificationFunction acts on BUSY (17) and DOWNLOAD_COMPLETED (18) before forwarding every
    ''' ID. GetTextForEvent reads a string only for JPG_SAVED and CR2_SAVED.
    ''' </summary>
    Public Enum eEventID As UInt32
        ABC_EVENT_NONE = 0
        ABC_EVENT_BATTERY_STATUS_CHANGED
        ABC_EVENT_SETTINGS_CHANGED
        ABC_EVENT_SHOT_COMPLETED
        ABC_EVENT_JPG_READY
        ABC_EVENT_CR2_READY
        ABC_EVENT_DOWNLOADING
        ABC_EVENT_JPG_SAVED
        ABC_EVENT_CR2_SAVED
        ABC_EVENT_JPG_SAVE_FAILED
        ABC_EVENT_CR2_SAVE_FAILED
        ABC_EVENT_JPG_IMAGE
        ABC_EVENT_CR2_IMAGE
        ABC_EVENT_AF_FAILED
        ABC_EVENT_CAMERA_DISCONNECTED
        ABC_EVENT_JPG_DISCARDED
        ABC_EVENT_CR2_DISCARDED
        ABC_EVENT_BUSY
        ABC_EVENT_DOWNLOAD_COMPLETED
    End Enum

    ''' <summary>
    ''' SetToValue is 2, and the ImgSetting property setter always uses it.
    ''' </summary>
    Public Enum eSetType
        First
        Change
        SetToValue
        Last
        PreviousValue
        NextValue
    End Enum

#End Region

End Class
