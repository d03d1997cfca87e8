' Starts the application on its home form and defines the exception type used to report failures,
' along with its logging helpers. Constructing SoldarixException with a message and an inner
' exception writes an error record through DeviceLog, then shows a dialog whose OK button
' soft-resets the device. DeviceLog always inserts a new tblDeviceErrors row. DeviceSyncLog
' updates the row already logged today when one exists, and it also overwrites sync.txt with the
' latest message. WriteSyncFrequencyFile keeps a text history of sync runs and starts the file
' again once it is 36 hours old.
Imports System.Windows.Forms
Imports Soldarix.Technology.Code.Utilities
Imports ZendaRa
Imports System.Data.SqlServerCe
Imports System.IO
Imports OpenNETCF.WindowsCE

Namespace Code
Public Module Program

    ''' <summary>
    ''' The main entry point for the application.
    ''' </summary>
    <STAThread()> _
    Sub Main()
        ' Runs the message loop on the default instance of frmHome; Main returns when that form
        ' closes.
        Application.Run(frmHome)
    End Sub

End Module

Public Class SoldarixException
    Inherits Exception
    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' The base constructor runs first, so the exception already carries its message and inner
    ''' exception. The logging and the reset prompt then happen during construction, before the
    ''' exception is ever thrown.
    ''' </summary>
    Sub New(ByVal message As String, ByVal exception As System.Exception)
        MyBase.New(message, exception)
        DeviceLog(message, exception)
        ' The dialog offers only an OK button, so dismissing it with that button triggers the
        ' reset.
        If System.Windows.Forms.MessageBox.Show("An error was detected and has been logged. Please click the OK button to restart the Application", "Application Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) = DialogResult.OK Then
            DeviceUtilities.ForceSoftReset()
        End If
    End Sub

    Shared Sub DeviceLog(ByVal message As String, ByVal exception As System.Exception)
        Dim deviceError As New DataEntities.tblDeviceErrors
        Try
            deviceError.error_guid = Guid.NewGuid()
            ' If g_Device is still Nothing, this read throws and the catch below drops the error,
            ' so nothing is logged.
            deviceError.device_id = g_Device.device_id
            deviceError.error_message = message
            ' With no exception, the record is labelled a synchronisation error and its detail
            ' fields are filled with N/A.
            If exception Is Nothing Then
                deviceError.exception_type = "Synchronisation Error"
                deviceError.exception_message = "N/A"
                deviceError.exception_stacktrace = "N/A"
                deviceError.exception_innerexception = "N/A"
            Else
                deviceError.exception_type = exception.GetType.ToString
                deviceError.exception_message = exception.Message
                deviceError.exception_stacktrace = exception.StackTrace
                If Not exception.InnerException Is Nothing Then
                    ' The inner exception's message and stack trace are joined with " - ". Only
                    ' one level of nesting is recorded.
                    deviceError.exception_innerexception = exception.InnerException.Message & " - " & exception.InnerException.StackTrace
                Else
                    deviceError.exception_innerexception = ""
                End If
            End If
            Dim FH As New FinalHandler
            FH.InsertDeviceErrors(deviceError, True)
        Catch ex As Exception
            ' Just pass through coz obviously we can't log the log problem ie doh!!!
        End Try
    End Sub

    Shared Sub DeviceSyncLog(ByVal message As String, ByVal exception As System.Exception)
        Dim deviceError As New DataEntities.tblDeviceErrors
        Try
            deviceError.error_guid = Guid.NewGuid()
            deviceError.device_id = g_Device.device_id
            deviceError.error_message = message
            If exception Is Nothing Then
                deviceError.exception_type = "Synchronisation Error"
                deviceError.exception_message = "N/A"
                deviceError.exception_stacktrace = "N/A"
                deviceError.exception_innerexception = "N/A"
            Else
                deviceError.exception_type = exception.GetType.ToString
                deviceError.exception_message = exception.Message
                deviceError.exception_stacktrace = exception.StackTrace
                If Not exception.InnerException Is Nothing Then
                    deviceError.exception_innerexception = exception.InnerException.Message & " - " & exception.InnerException.StackTrace
                Else
                    deviceError.exception_innerexception = ""
                End If
            End If

            Dim FH As New FinalHandler
            ' When an error of this type already exists for today, the record takes that row's
            ' guid. UpdateDeviceErrors then overwrites that row instead of adding another one.
            If FH.DeviceSyncErrorsExistsToday(deviceError) Then
                Dim eDB As New DataEntities.tblDeviceErrors

                eDB = FH.GetTodaysDeviceErrorSync(deviceError.exception_type)
                deviceError.error_guid = eDB.error_guid
                FH.UpdateDeviceErrors(deviceError, True)
            Else
                FH.InsertDeviceErrors(deviceError, True)
            End If

            ' Reached only after the database write succeeds, since a failure above jumps straight
            ' to the catch.
            WriteErrorFile(deviceError)

        Catch ex As Exception
            ' Just pass through coz obviously we can't log the log problem ie doh!!!
        End Try
    End Sub

    Public Shared Sub WriteErrorFile(ByVal device_error As DataEntities.tblDeviceErrors)
        Dim path As String = General.AppPath & "\sync.txt"
        ' This StreamWriter constructor overwrites any existing file, so sync.txt holds only the
        ' most recent error.
        Dim sw As StreamWriter = New StreamWriter(path)

        sw.WriteLine(device_error.error_message)
        sw.WriteLine("Exception=" & device_error.exception_message)
        sw.Close()
    End Sub

    Public Shared Sub WriteSyncFrequencyFile(ByVal sync_type As String)
        Dim path As String = General.AppPath & "\sync_freq.txt"

        'Check if it exists.
        If IO.File.Exists(path) Then
            'If it exists check if the date on the file is older than 36 hours, if it is then delete it
            Dim deleteAfter As DateTime = IO.File.GetCreationTime(path).AddHours(36)

            ' Example: a file created at 08:00 one day gets a limit of 20:00 the next day. A call
            ' at or after that time deletes the file, and the branch below starts a fresh one.
            If deleteAfter <= Now Then
                'Delete the old file 
                IO.File.Delete(path)
            End If
        End If

        ' Checked again after the possible delete. A removed file is recreated holding this entry,
        ' and a file that still exists is appended to.
        If Not IO.File.Exists(path) Then
            'Create a file to write to. 
            Using sw As IO.StreamWriter = IO.File.CreateText(path)
                sw.WriteLine(DateTimeHelper.LocalTime & " - " & sync_type)
            End Using
        Else
            Using sw As IO.StreamWriter = IO.File.AppendText(path)
                sw.WriteLine(DateTimeHelper.LocalTime & " - " & sync_type)
            End Using
        End If

    End Sub

    Shared Sub DeviceLog(ByVal message As String)
        DeviceLog(message, Nothing)
    End Sub

    Shared Sub DeviceSyncLog(ByVal message As String)
        DeviceSyncLog(message, Nothing)
    End Sub
End Class

End Namespace
