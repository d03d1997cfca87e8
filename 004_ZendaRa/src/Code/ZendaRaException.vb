' Defines an exception that writes an error record as soon as it is built with a message and an
' inner exception. DeviceLog fills a tblDeviceErrors row with a new id, the current device's id
' and the exception details, then passes it to FinalHandler for insertion. Any failure along the
' way is swallowed, so logging never throws.
Imports Soldarix.DataEntities

Namespace Code

Public Class ZendaRaException
    Inherits Exception

#Region "Constructor"

    ''' <summary>
    ''' This constructor sets no message and writes no log entry.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' An exception handler for the ZendaRa.
    ''' Generic error exception;
    ''' </summary>
    Public Sub New(ByVal message As String, ByVal exception As Exception)
        MyBase.New(message, exception)
        ' Logging happens during construction, so an entry is written even if the exception is
        ' never thrown.
        DeviceLog(message, exception)
    End Sub

#End Region

#Region "Subs & Funcs"

    ''' <summary>
    ''' Logs the error to the SQL CE error database.
    ''' </summary>
    Public Shared Sub DeviceLog(ByVal message As String, ByVal exception As Exception)

        'add default exception values
        Dim deviceErrors As New Soldarix.DataEntities.tblDeviceErrors

        Try
            Dim deviceHandler As New Soldarix.DeviceHandler

            Dim dvsToSelect As Soldarix.DataEntities.tblDevices = deviceHandler.GetThisDevice

            deviceErrors.error_guid = Guid.NewGuid()
            ' If GetThisDevice returns Nothing, reading device_id throws and the catch below drops
            ' the entry.
            deviceErrors.device_id = dvsToSelect.device_id
            deviceErrors.error_message = message

            If exception Is Nothing Then
                deviceErrors.exception_type = "Synchronisation Error"
                deviceErrors.exception_message = "N/A"
                deviceErrors.exception_stacktrace = "N/A"
                deviceErrors.exception_innerexception = "N/A"
            Else
                deviceErrors.exception_type = exception.GetType.ToString
                deviceErrors.exception_message = exception.Message
                deviceErrors.exception_stacktrace = exception.StackTrace
                If Not exception.InnerException Is Nothing Then
                    ' Only one level of inner exception is recorded, as its message and stack
                    ' trace joined by a dash.
                    deviceErrors.exception_innerexception = exception.InnerException.Message & " - " & exception.InnerException.StackTrace
                Else
                    deviceErrors.exception_innerexception = ""
                End If
            End If

            Dim handler As New Soldarix.FinalHandler

            handler.InsertDeviceErrors(deviceErrors, True)
        Catch ex As Exception
            'logging failed, nothing more can be done here
        End Try


    End Sub

    Public Shared Sub DeviceLog(ByVal message As String)
        ' Passing Nothing selects the fixed labels above, so these entries are tagged as
        ' synchronisation errors.
        DeviceLog(message, Nothing)
    End Sub

#End Region

End Class

End Namespace
