Imports Microsoft.VisualBasic
Imports System
Imports ZendaRa.Code.Helpers.Win32
Imports Resco.Data.SqlServerCe
Imports ZendaRa
Imports System.Data.SqlServerCe
Imports Soldarix.Technology.Code.Sync

Namespace Code

Public Class DeviceManager

    ''' <summary>
    ''' Restarts the device at once. Anything not already written to the database or files is lost.
    ''' </summary>
    Public Shared Sub ForceSoftReset()
        CoreDLL.SetSystemPowerState( _
            Nothing, _
            PowerState.POWER_STATE_RESET, _
            DevicePowerFlags.POWER_FORCE)
    End Sub

    ''' <summary>
    ''' A failure is wrapped in SoldarixException, whose constructor logs it and offers a device
    ''' reset. A missing device record therefore ends the session.
    ''' </summary>
    Public Shared Sub GetDeviceDetails()
        Try
            'Get device Details
            Dim deviceHandler As New DeviceHandler
            Globals.g_Device = deviceHandler.GetThisDevice

        Catch ex As Exception
            Throw New SoldarixException("Device not registered for this database.", ex)
        End Try

    End Sub

    Public Shared Sub Update()
        Dim devicehandler As New DeviceHandler
        Try

            'Update the Devices
            devicehandler.UpdateDevices(CType(Globals.g_Device, SqlCeOfflineEntity), True)

        Catch ex As Exception
            Throw New SoldarixException("Device not registered for this database.", ex)
        End Try

    End Sub

    Public Shared Function ApplyDeviceChanges() As Boolean

        Return True
    End Function

    ''' <summary>
    ''' Throws when there are no locations at all.
    ''' </summary>
    Public Shared Sub setDeviceLocation()
        Dim deviceSpecHandler As New DeviceSpecHandler
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        'Get a list of devices from the server
        Dim locations As List(Of DataEntities.tblLocations) = deviceSpecHandler.GetAllLocation()

        If locations.Count = 0 Then Throw New Exception("No locations in the database.")

        'Get the current location
        Globals.g_Location = Nothing

        ' If several rows are flagged is_current, the last one in list order wins.
        For Each loc As DataEntities.tblLocations In locations
            If loc.is_current Then
                Globals.g_Location = loc
            End If
        Next

        ' When none is flagged, the first row is flagged and saved, so the next start picks the
        ' same location.
        If Globals.g_Location Is Nothing Then
            'Set the first as the current location
            Globals.g_Location = locations(0)
            Globals.g_Location.is_current = True
            'Updat the first record
            deviceSpecHandler.SetLocationCurrent(CType(Globals.g_Location, SqlCeOfflineEntity))
        End If

        System.Windows.Forms.Cursor.Current = Cursors.Default


    End Sub

End Class

End Namespace
