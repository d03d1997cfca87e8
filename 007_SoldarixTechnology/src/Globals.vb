' Holds session-wide entities shared across the application, plus two queries that check the
' current user's state at the current location. g_Device starts as Nothing and is filled by
' DeviceManager.GetDeviceDetails; the other globals start as new empty entities. Both functions
' read g_User and g_Location and open their own connection. They return False on any error and
' release the reader, command and connection in Finally.
Imports Soldarix.DataEntities
Imports System.Data
Imports System.Data.SqlServerCe
Imports Soldarix.Technology.Code.Utilities

''' <summary>
''' This module defines all global variables available to the whole application.
''' </summary>
''' <remarks></remarks>
Module Globals

#Region "Global Declaration"
    ''' <summary>
    ''' Left as Nothing until the device record is loaded, so reading g_Device.device_id before then
    ''' throws.
    ''' </summary>
    Public g_Device As tblDevices

    Public g_Supplier As New tblSuppliers
    Public g_UserLocation As New tblUserLocations
    Public g_Location As New tblLocations
    Public g_User As New tblUsers
    Public g_VisitType As New tblVisitType
    Public g_Timesheet As New tblTimes
    Public g_Fingerprint As New tblFingerPrints

    Function isLoggedOut() As Boolean
        Dim Conn As New SqlCeConnection
        Dim DR As SqlCeDataReader = Nothing
        Dim cmd As SqlCeCommand = Nothing
        Dim Sql As String = Nothing

        Try
            Conn.ConnectionString = AppConfig.conn_sigsafe.ToString
            Conn.Open()

            cmd = New SqlCeCommand

            cmd.CommandType = CommandType.Text
            cmd.Connection = Conn

            cmd.Parameters.AddWithValue("@location_id", g_Location.location_id.ToString)
            cmd.Parameters.AddWithValue("@user_guid", g_User.user_guid.ToString())

            ' An open visit is a row with no logoff_date whose login is at most 15 hour boundaries
            ' ago. A login at 08:10 checked at 23:05 gives 15 and still counts; checked at
            ' midnight it gives 16 and does not.
            Sql = "SELECT  t.time_guid " & vbCrLf & _
                       " FROM    tblTimes t" & vbCrLf & _
                       " WHERE (user_guid = @user_guid) AND (location_id = @location_id) AND (logoff_date IS NULL) AND" & vbCrLf & _
                       "   DATEDIFF(hh, login_date, GETDATE()) <= 15"

            cmd.CommandText = Sql
            DR = cmd.ExecuteReader

            ' A matching row means the user is still logged in, so the function returns False; no
            ' row returns True.
            If DR.Read() Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Return False
        Finally
            If DR IsNot Nothing Then DR.Dispose()
            If cmd IsNot Nothing Then cmd.Dispose()
            Conn.Close()
            Conn.Dispose()
        End Try
    End Function

    Function isBreamToday() As Boolean

        Dim Conn As New SqlCeConnection
        Dim DR As SqlCeDataReader = Nothing
        Dim cmd As SqlCeCommand = Nothing
        Dim Sql As String = Nothing

        Try
            Conn.ConnectionString = AppConfig.conn_sigsafe.ToString
            Conn.Open()

            cmd = New SqlCeCommand

            cmd.CommandType = CommandType.Text
            cmd.Connection = Conn

            cmd.Parameters.AddWithValue("@location_id", g_Location.location_id.ToString)
            cmd.Parameters.AddWithValue("@user_guid", g_User.user_guid.ToString())

            ' DATEDIFF in days is 0 only for rows created on today's date, because it counts
            ' calendar-day boundaries rather than 24-hour spans.
            Sql = "SELECT  COUNT(*) " & vbCrLf & _
                      " FROM    tblBREEAM b" & vbCrLf & _
                      " WHERE (user_guid = @user_guid) AND (location_id = @location_id) AND " & vbCrLf & _
                      " DATEDIFF(dd, creation_date, GETDATE()) = 0"

            cmd.CommandText = Sql
            DR = cmd.ExecuteReader

            While DR.Read
                ' COUNT(*) yields exactly one row, so the loop returns on its first pass. A count
                ' of 1 gives False, and 2 or more gives True.
                If CInt(DR(0).ToString) >= 2 Then
                    Return True
                Else
                    Return False
                End If
            End While
        Catch ex As Exception
            Return False
        Finally
            If DR IsNot Nothing Then DR.Dispose()
            If cmd IsNot Nothing Then cmd.Dispose()
            Conn.Close()
            Conn.Dispose()
        End Try

    End Function


#End Region

End Module
