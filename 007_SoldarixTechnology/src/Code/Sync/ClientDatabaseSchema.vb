' Manages the local SQL Server Compact database named by AppConfig.conn_sigsafe: setting its
' password, shrinking, repairing, recreating it, and adding schema objects during synchronisation.
' The password given to SetClientPassword is kept in a shared property, and RepairDatabase later
' appends it to the connection string. SetClientPassword therefore has to run earlier in the
' session for a repair to use that password. MakeSchemaChangesOnClient works inside a connection
' and transaction owned by the caller. The other methods open their own engine or connection and
' dispose of it before returning.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlServerCe
Imports Soldarix.Technology.Code.Utilities

Namespace Code.Sync
Public Class ClientDatabaseSchema
    Private Shared _clientPassword As String
    Public Shared Property clientPassword() As String
        Get
            Return _clientPassword
        End Get
        Set(ByVal value As String)
            _clientPassword = value
        End Set
    End Property

    ''' <summary>
    ''' Compacts the database through SqlCeEngine with a connection string carrying the new
    ''' password. The password is stored only after Compact returns, so if Compact fails,
    ''' clientPassword keeps its old value.
    ''' </summary>
    Public Shared Sub SetClientPassword(ByVal Password As String)
        Using en As New SqlCeEngine(AppConfig.conn_sigsafe)
            en.Compact("Data Source=;Password=" + Password + "")
        End Using
        clientPassword = Password
    End Sub

    Public Shared Sub ShrinkDatabase()
        Using en As New SqlCeEngine(AppConfig.conn_sigsafe)
            ' Reclaims empty pages inside the existing file.
            en.Shrink()
        End Using
    End Sub

    Public Shared Sub RepairDatabase()
        Using en As New SqlCeEngine(AppConfig.conn_sigsafe)
            ' Repairs using the configured connection string plus the stored password.
            ' RecoverCorruptedRows asks the engine to keep whatever rows it can read from damaged
            ' pages.
            en.Repair(AppConfig.conn_sigsafe + ";Password=" + clientPassword + "", RepairOption.RecoverCorruptedRows)
        End Using
    End Sub

    Public Shared Sub RecreateClientDatabase()
        ' Blow away the existing client database 
        ' It is easier to repopulate at times than to apply small schema/data changes

        Dim conn As New SqlCeConnection(AppConfig.conn_sigsafe)
        Try
            ' The connection is never opened. It only parses the connection string, so Database
            ' yields the file path to delete.
            If IO.File.Exists(conn.Database) Then
                'Lets start with a fresh new database
                IO.File.Delete(conn.Database)
            End If
        Finally
            ' Finally disposes of the connection even if the delete fails. In that case the
            ' exception still propagates and CreateDatabase is never reached.
            conn.Dispose()
        End Try


        Using en As New SqlCeEngine(AppConfig.conn_sigsafe)
            ' CreateDatabase fails if the file already exists, so the delete above has to come
            ' first. The new database is empty.
            en.CreateDatabase()
        End Using

    End Sub

    ''' <summary>
    ''' Runs the statements for one table on the caller's connection and inside the caller's
    ''' transaction. A failing statement throws to the caller, who decides whether to roll back the
    ''' statements already run. Table names not listed match no case, so nothing is executed for
    ''' them. The statements are not guarded against objects that already exist, so running them
    ''' twice for the same table throws.
    ''' </summary>
    Public Shared Sub MakeSchemaChangesOnClient(ByVal clientConn As IDbConnection, ByVal clientTran As IDbTransaction, ByVal tableName As String)
        ' SQLCE doesn't support "if exists" so the pre/post scripts had to be written in managed code

        Dim cmd As New SqlCeCommand
        cmd.Connection = CType(clientConn, SqlCeConnection)
        cmd.Transaction = CType(clientTran, SqlCeTransaction)
        cmd.CommandText = String.Empty

        Select Case tableName
            Case "tblLocations"
                ' tblLocations is the only table that gets a new column; every other case adds
                ' indexes alone.
                cmd.CommandText = "ALTER TABLE tblLocations ADD is_current bit NULL"
                cmd.ExecuteNonQuery()
                ' The column has to exist before its default can be set.
                cmd.CommandText = "ALTER TABLE tblLocations ALTER COLUMN is_current SET DEFAULT 0"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "CREATE NONCLUSTERED INDEX IDX_lastedit_date ON tblLocations (lastedit_date)"
                cmd.ExecuteNonQuery()
            Case "tblSuppliers"
                cmd.CommandText = "CREATE NONCLUSTERED INDEX IDX_supplier_name ON tblSuppliers (supplier_name)"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "CREATE NONCLUSTERED INDEX IDX_is_client_default ON tblSuppliers (is_client_default)"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "CREATE NONCLUSTERED INDEX IDX_lastedit_date ON tblSuppliers (lastedit_date)"
                cmd.ExecuteNonQuery()
            Case "tblFingerPrints"
                cmd.CommandText = "CREATE NONCLUSTERED INDEX IDX_user_guid ON tblFingerPrints (user_guid)"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "CREATE NONCLUSTERED INDEX IDX_lastedit_date ON tblFingerPrints (lastedit_date)"
                cmd.ExecuteNonQuery()
            Case "tblBREEAM"
                cmd.CommandText = "CREATE NONCLUSTERED INDEX id ON tblBREEAM (id)"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "CREATE NONCLUSTERED INDEX IDX_lastedit_date ON tblBREEAM (lastedit_date)"
                cmd.ExecuteNonQuery()
            Case "tblSignatures"
                cmd.CommandText = "CREATE NONCLUSTERED INDEX IDX_user_guid ON tblSignatures (user_guid)"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "CREATE NONCLUSTERED INDEX IDX_lastedit_date ON tblSignatures (lastedit_date)"
                cmd.ExecuteNonQuery()
            Case "tblUsers"
                cmd.CommandText = "CREATE NONCLUSTERED INDEX IDX_supplier_guid ON tblUsers (supplier_guid)"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "CREATE NONCLUSTERED INDEX IDX_lastedit_date ON tblUsers (lastedit_date)"
                cmd.ExecuteNonQuery()
            Case "tblTimes"
                cmd.CommandText = "CREATE NONCLUSTERED INDEX IDX_user_guid ON tblTimes (user_guid)"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "CREATE NONCLUSTERED INDEX IDX_login_date ON tblTimes (login_date)"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "CREATE NONCLUSTERED INDEX IDX_logoff_date ON tblTimes (logoff_date)"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "CREATE NONCLUSTERED INDEX IDX_location_guid ON tblTimes (location_guid)"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "CREATE NONCLUSTERED INDEX IDX_lastedit_date ON tblTimes (lastedit_date)"
                cmd.ExecuteNonQuery()
            Case "tblUserPPE"
                cmd.CommandText = "CREATE NONCLUSTERED INDEX IDX_user_guid ON tblUserPPE (user_guid)"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "CREATE NONCLUSTERED INDEX IDX_location_guid ON tblUserPPE (location_guid)"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "CREATE NONCLUSTERED INDEX IDX_lastedit_date ON tblUserPPE (lastedit_date)"
                cmd.ExecuteNonQuery()
            Case "tblUserLocations"
                cmd.CommandText = "CREATE NONCLUSTERED INDEX IDX_user_guid ON tblUserLocations (user_guid)"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "CREATE NONCLUSTERED INDEX IDX_location_guid ON tblUserLocations (location_guid)"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "CREATE NONCLUSTERED INDEX IDX_lastedit_date ON tblUserLocations (lastedit_date)"
                cmd.ExecuteNonQuery()
        End Select
    End Sub

    Public Shared Sub MakeDataChangesOnClient(ByVal clientConn As IDbConnection, ByVal clientTran As IDbTransaction, ByVal tableName As String)

    End Sub

    ''' <summary>
    ''' Opens its own connection to count the indexes named UIDX_user_guid in
    ''' INFORMATION_SCHEMA.INDEXES. Errors are logged rather than rethrown, and Finally closes and
    ''' disposes of both objects.
    ''' </summary>
    Public Shared Sub MakeSchemaChangesOnClientDB()
        Dim Conn As New SqlCeConnection
        Dim Command As New SqlCeCommand

        Try
            Conn.ConnectionString = AppConfig.conn_sigsafe.ToString
            Conn.Open()

            Command.Connection = Conn
            'Check if the index exists.
            Command.CommandText = "SELECT COUNT(*) FROM INFORMATION_SCHEMA.INDEXES WHERE (INDEX_NAME = 'UIDX_user_guid')"
            ' ExecuteScalar returns COUNT(*) as an Object, so CInt converts it to a number.
            Dim i As Integer = CInt(Command.ExecuteScalar)

            If i <= 0 Then
            End If
        Catch ex As Exception
            ' DeviceLog records the error without the reset prompt that constructing a
            ' SoldarixException would show.
            SoldarixException.DeviceLog("Error setting the database indexes.", ex)
        Finally
            Conn.Close()
            Conn.Dispose()
            Command.Dispose()
        End Try
    End Sub

End Class

End Namespace
