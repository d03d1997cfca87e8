Namespace Code.Helpers.Win32.Upek
    ''' <summary>
    ''' Success is zero and every listed error is negative, so result &lt; 0 detects failure.
    ''' Unlisted codes cast to an unnamed enum value.
    ''' </summary>
    Public Enum UPEKStatusFlag
        STERR_OK = 0
        STERR_NOTAUTHORIZED = -1
        STERR_NODEVICE = -3 ' No device is connected - operation needs a device
        STERR_DEVICEINUSE = -4 ' Retry later
        STERR_BADPARAMETER = -5 ' Bad (internal) API call
        STERR_NOT_SUPPORTED = -6 ' Call not supported
        STERR_BAD_STATE = -11 ' Operation has been called in a wrong context
        STERR_NO_LATENT_INFO = -12 ' Missing fingerprint / sensor information in the device
        STERR_BUFFER_TOO_SMALL = -20 'Supply a bigger client buffer
        STERR_BAD_DEVICE = -23 ' Defective device - component error
        STERR_NO_FINGER = -25 ' No fingerprint present
        STERR_FAINT_FINGER = -27 ' Corrupt fingerprint or low image quality
        STERR_LATENT_FINGERPRINT = -28 ' Swipe the finger
        STERR_SENSOR_COMMUNICATION = -29 ' Error in communication with the sensor
        STERR_INVALID_LICENSE = -38 ' Connected device revokes the license
        STERR_INTERNAL_ERROR = -100 ' Internal error
    End Enum
End Namespace
