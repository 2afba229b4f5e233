Friend Module rcEvent
    ''' <summary>
    ''' Event codes hold a specific flag, a reserved field and, in the &amp;HF0000 nibble, the
    ''' severity above the event ID in the low 16 bits. For &amp;H20005, cdEVENT_SEVERITY gives
    ''' &amp;H20000 (warning) and cdEVENT_EVENTID gives 5 (cdEVENT_CONNECTION_TIME_OUT).
    ''' </summary>
    Public Const cdEVENT_ISSPECIFIC_MASK As Integer = &H8000000
    Public Const cdEVENT_RESERVED_MASK As Integer = &H7F00000
    Public Const cdEVENT_SEVERITY_MASK As Integer = &HF0000
    Public Const cdEVENT_EVENTID_MASK As Integer = &HFFFF
    Public Const cdEVENT_SEVERITY_NONE As Integer = &H0
    Public Const cdEVENT_SEVERITY_WARNING As Integer = &H20000
    Public Const cdEVENT_SEVERITY_SHUTDOWN As Integer = &H40000
    Public Const cdEVENT_BATTERY_LEVEL_CHANGED As Integer = &H1
    ''' <summary>
    ''' A battery parameter holds the level in the low nibble and the kind in the top nibble. For
    ''' &amp;H20000006, And BATTERY_KIND_MASK gives &amp;H20000000 (BATTERY_KIND_LI) and And
    ''' BATTERY_LEVEL_MASK gives 6 (BATTERY_LEVEL_NORMAL).
    ''' </summary>
    Public Const BATTERY_LEVEL_MASK As Integer = &HF
    Public Const BATTERY_LEVEL_NORMAL As Integer = &H6
    Public Const BATTERY_LEVEL_WEAK As Integer = &H4
    Public Const BATTERY_LEVEL_SAFETY_LOW As Integer = &H3
    Public Const BATTERY_LEVEL_LB As Integer = &H2
    Public Const BATTERY_STATUS_NORMAL As Integer = &H6
    Public Const BATTERY_STATUS_WEAK As Integer = &H4
    Public Const BATTERY_STATUS_SAFETY_LOW As Integer = &H3
    ''' <summary>
    ''' As an Integer this mask is negative, but And with it still isolates the top nibble.
    ''' </summary>
    Public Const BATTERY_KIND_MASK As Integer = &HF0000000
    Public Const BATTERY_KIND_UNKNOWN As Integer = &H0
    Public Const BATTERY_KIND_AC As Integer = &H10000000
    Public Const BATTERY_KIND_LI As Integer = &H20000000
    Public Const BATTERY_KIND_NIH As Integer = &H30000000
    Public Const BATTERY_KIND_NICD As Integer = &H40000000
    Public Const BATTERY_KIND_ALMN As Integer = &H50000000
    Public Const cdEVENT_DIAL_CHANGE As Integer = &H2
    Public Const cdEVENT_CF_GATE_CHANGED As Integer = &H3
    Public Const cdEVENT_PARAM_CF_GATE_OPEN As Integer = &H0  '<max only reported CGF gate open>
    Public Const cdEVENT_BATT_COVER_CHANGED As Integer = &H4
    Public Const cdEVENT_PARAM_BATT_COVER_OPEN As Integer = &H0  '<max only reported batt cover open>
    Public Const cdEVENT_CONNECTION_TIME_OUT As Integer = &H5
    Public Const cdEVENT_CONNECTION_DISAPPEARED As Integer = &HD
    Public Const cdEVENT_UPDATE_CAMERA_CONDITIONS As Integer = &HE
    ''' <summary>
    ''' File parameters are single bits and can be combined, so test them with And.
    ''' </summary>
    Public Const cdEVENT_PARAM_FILE_CREATED As Integer = &H1   ' IsSpecific set, parameter specified (file name)
    Public Const cdEVENT_PARAM_FILE_REMOVED As Integer = &H2   ' for file creation, change, and removal
    Public Const cdEVENT_PARAM_FILE_ATTRIBUTE_CHANGED As Integer = &H4
    Public Const cdEVENT_PARAM_FORMATED As Integer = &H100
    Public Const cdEVENT_PARAM_PTP As Integer = &H10000
    Public Const cdEVENT_CHANGE_LOCK_STATUS As Integer = &HF
    ''' <summary>
    ''' These flags and the lock types below are separate bits and may appear together in one
    ''' parameter.
    ''' </summary>
    Public Const cdEVENT_PARAM_DISPLAY_PLAY_OR_NENU As Integer = &H1000000  ' PTP don't accept waiting request
    Public Const cdEVENT_PARAM_PROCESSING_REC_OR_PREPARE_REC As Integer = &H2000000  ' PTP don't accept lock request
    Public Const cdEVENT_PARAM_LOCK_TYPE1 As Integer = &H1
    Public Const cdEVENT_PARAM_LOCK_TYPE2 As Integer = &H2
    Public Const cdEVENT_PARAM_LOCK_TYPE3 As Integer = &H4
    Public Const cdEVENT_PARAM_LOCK_TYPE4 As Integer = &H8
    Public Const cdEVENT_PARAM_LOCK_TYPE5 As Integer = &H10
    Public Const cdEVENT_PARAM_LOCK_TYPE6 As Integer = &H20
    Public Const cdEVENT_UNRECOVERABLE_ERROR As Integer = &H6
    Public Const cdEVENT_UNKNOWN_COMMAND_RECEIVED As Integer = &H7
    Public Const cdEVENT_RELEASE_PARAM_CHANGED As Integer = &HB  ' a non-volatile release parameter has changed
    Public Const cdRELEASE_EVENT_RESET_HW_ERROR As Integer = &HA  ' HW error was reported by the camera
    ''' <summary>
    ''' HW error parameters are sequential values, not bits (3 equals 1 Or 2), so compare them with
    ''' = rather than And.
    ''' </summary>
    Public Const HW_ERROR_PARAM_CAPTURE_FAULT As Integer = &H1  ' Paramer is error flag.
    Public Const HW_ERROR_PARAM_LENSE_CLOSE As Integer = &H2  ' Paramer is error flag.
    Public Const HW_ERROR_PARAM_CAPTURE_MODE_DEPTH As Integer = &H3  ' Paramer is error flag.
    Public Const HW_ERROR_PARAM_SENSOR_CLEANING As Integer = &H4  ' Parameter is error flag.
    Public Const HW_ERROR_PARAM_SILENT_OPERATION As Integer = &H5  ' Paramer is error flag.
    Public Const cdRELEASE_EVENT_CHANGED_BY_UI As Integer = &H1B  ' PTP release parameter changed by operation
    Public Const cdRELEASE_EVENT_RELEASE_START As Integer = &H1C  ' media capture started
    Public Const cdRESEASE_EVENT_RELEASE_COMPLETE As Integer = &H1D  ' media capture completed
    Public Const cdRELEASE_EVENT_CAM_RELEASE_ON As Integer = &H1E  'Cam release on
    Public Const cdRELEASE_EVENT_ROTATION_ANGLE_CHANGED As Integer = &H1F  'Rotation angle change
    Public Const cdRELEASE_EVENT_ABORT_PC_EVF As Integer = &H20
    Public Const cdRELEASE_EVENT_ENABLE_PC_EVF As Integer = &H21
    ''' <summary>
    ''' Returns the masked bit, not a Boolean: &amp;H8000000 when set, 0 otherwise.
    ''' </summary>
    Public Function cdEVENT_ISSPECIFIC(ByVal eventID As Long) As Long
        cdEVENT_ISSPECIFIC = eventID And cdEVENT_ISSPECIFIC_MASK
    End Function

    Public Function cdEVENT_SEVERITY(ByVal eventID As Long) As Long
        cdEVENT_SEVERITY = eventID And cdEVENT_SEVERITY_MASK
    End Function

    Public Function cdEVENT_RESERVEDID(ByVal eventID As Long) As Long
        cdEVENT_RESERVEDID = eventID And cdEVENT_RESERVED_MASK
    End Function

    Public Function cdEVENT_EVENTID(ByVal eventID As Long) As Long
        cdEVENT_EVENTID = eventID And cdEVENT_EVENTID_MASK
    End Function
End Module
