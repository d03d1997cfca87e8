' Collects fixed strings that name the events at or after which the application runs, such as
' wakeup, sync, power, network or device changes. The class has no other members.
Imports System

Namespace Code.Helpers.Win32
    Public Class AutoStartArgumentString

        ' ARG VALUES AND STRING EQUIVALENTS : 
        Public Const APP_RUN_AFTER_EXTENDED_EVENT As String = "AppRunAfterExtendedEvent"
        Public Const APP_RUN_AFTER_INTERNET_PROXY_CHANGE As String = "AppRunAfterInternetProxyChange"
        Public Const APP_RUN_AFTER_SYNC As String = "AppRunAfterSync"
        Public Const APP_RUN_AFTER_TZ_CHANGE As String = "AppRunAfterTzChange"
        Public Const APP_RUN_AFTER_WAKEUP As String = "AppRunAfterWakeup"
        Public Const APP_RUN_AT_AC_POWER_ON As String = "AppRunAtAcPowerOn"
        Public Const APP_RUN_AT_AC_POWER_OFF As String = "AppRunAtAcPowerOff"
        Public Const APP_RUN_AT_NET_CONNECT As String = "AppRunAtNetConnect"
        Public Const APP_RUN_AT_NET_DISCONNECT As String = "AppRunAtNetDisconnect"
        ''' <summary>
        ''' This value reads AppRunDeviceChange, without the At in the constant's name, so compare
        ''' against the constant rather than retyping the text.
        ''' </summary>
        Public Const APP_RUN_AT_DEVICE_CHANGE As String = "AppRunDeviceChange"
        Public Const APP_RUN_AT_IR_DISCOVERY As String = "AppRunAtIrDiscovery"
        Public Const APP_RUN_AT_RS232_DETECT As String = "AppRunAtRs232Detect"
        Public Const APP_RUN_AFTER_RESTORE As String = "AppRunAfterRestore"


    End Class
End Namespace
