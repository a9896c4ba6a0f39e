Imports System.Runtime.InteropServices

Partial Public Class ABCanon7

#Region "Delegates"
    ''' <summary>
    ''' Must match the native callback signature. The return value tells the library whether a
    ''' handler set Handled (1) or not (0).
    ''' </summary>
    Private Delegate Function ABC_NOTIFICATION_CB(ByVal CameraHandle As IntPtr, ByRef ABCEventInternal As sEventInternal) As Integer
#End Region


#Region "Enumerations"
    ''' <summary>
    ''' Every error code is negative, and IsError relies on that. Setting values and counts share
    ''' the same return channel as non-negative numbers.
    ''' </summary>
    Public Enum eErrors
        ABC_RETVAL_OK = 0               ' command successfully executed
        ABC_RETVAL_ERROR = -1           ' generic error code
        ABC_RETVAL_BUSY = -2            ' command cannot be executed when camera is busy
        ABC_RETVAL_BUFFER_TOO_SMALL = -3
        ABC_RETVAL_INVALID_HANDLE = -4  ' invalid camera handle passed to API call
        ABC_RETVAL_INVALID_PARM = -5    ' invalid parameter passed to API call function
        ABC_RETVAL_OUT_OF_MEMORY = -6   ' out of memory error
        ABC_RETVAL_NOT_FOUND = -7       ' requested item not found
        ABC_RETVAL_SEM_ERROR = -8       ' semaphore error
        ABC_RETVAL_INVALID_PATH = -9    ' invalid filename or path
        ABC_RETVAL_TIMEOUT = -10        ' command timeout
        ABC_RETVAL_DENIED = -11         ' command not granted/accepted
        ABC_RETVAL_NOT_CONNECTED = -12  ' no camera connected
        ABC_RETVAL_THREAD_BUSY = -13
        ABC_RETVAL_CANCELLED = -99
    End Enum

    Public Enum eConnectMode As UInt32
        FirstAvailable = 0
        ByIndex = 1
        BySerialNumber = 2
    End Enum

    Public Enum eCameraType As Byte
        ABCTYPE_UNKNOWN = 0
        ''' <summary>
        ''' ABCTYPE_ALL and ABCTYPE_UNKNOWN are both 0, so comparing with either name matches both,
        ''' and ToString of 0 may give either name.
        ''' </summary>
        ABCTYPE_ALL = 0
        ABCTYPE_350D = 1
        ABCTYPE_5D = 2
    End Enum

    ''' <summary>
    ''' These are single bits meant to be combined with Or. The constructor sets BUSYPOLL Or PCT2
    ''' (96).
    ''' </summary>
    Public Enum eOptions As UInt32
        BULB_IN_LIST = 1
        HANDLE_THREAD_BUSY = 2
        STANDARD_BULB = 4
        ALLOW_OVERWRITE = 8
        PERMANENT_OVERRIDE = 16
        BUSYPOLL = 32
        PCT2 = 64
    End Enum
#End Region


#Region "Structures"
    ''' <summary>
    ''' Field order, types and the fixed 32-character CameraName define the native record layout
    ''' that GetConnectedCameras reads by stride. Reordering or resizing them breaks that read.
    ''' </summary>
    Public Structure sCameraData
        Public Idx As UInt32
        Public Status As eCameraStatus
        Public SerialNumber As UInt32
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)> _
        Public CameraName As String
        Public VersionH As Byte
        Public VersionM As Byte
        Public VersionL As Byte
        Public CameraType As eCameraType
    End Structure

    ''' <summary>
    ''' The copy passed to handlers. Handled is the only field read back after the event.
    ''' </summary>
    Public Structure sEvent
        Public EventID As eEventID
        Public EventSize As UInt32
        Public EventPtr As IntPtr
        Public Handled As Boolean
    End Structure

    ''' <summary>
    ''' The layout of the record the library passes to the callback. It has no Handled field.
    ''' </summary>
    Private Structure sEventInternal
        Public EventID As eEventID
        Public EventSize As UInt32
        Public EventPtr As IntPtr
    End Structure
#End Region


End Class
