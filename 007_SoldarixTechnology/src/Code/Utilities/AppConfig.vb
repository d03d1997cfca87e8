' Exposes settings from the application configuration file as shared read-only properties, reading
' them again on every access. Where a value contains the APPPATH token, it is replaced with
' General.AppPath, so paths in the file can be written relative to the application folder. A
' missing key makes AppSettings return Nothing, and the following Contains or StartsWith call then
' throws.
Imports Microsoft.VisualBasic
Imports System.Configuration

Namespace Code.Utilities
Public Class AppConfig
    ' =======
    ' GENERAL
    ' =======

    Public Shared db_password As String = "<DB_PASSWORD>"
    Public Shared ws_password As String = "<WS_PASSWORD>"
    Public Shared ws_username As String = "ws_sigsafe"

    ' =============
    ' CONFIGURATION
    ' =============

    Public Shared ReadOnly Property battery_warning_level() As Integer
        Get
            Dim str_Value As String = ConfigurationManager.AppSettings("battery_warning_level")
            If str_Value.Contains("APPPATH") Then
                str_Value = str_Value.Replace("APPPATH", Utilities.General.AppPath)
            End If

            ' CType throws when the setting is not a whole number, for example "low".
            Return CType(str_Value, Integer)
        End Get
    End Property

    Public Shared ReadOnly Property messagesXmlFile() As String
        Get
            Dim str_Value As String = ConfigurationManager.AppSettings("messagesXmlFile")
            If str_Value.Contains("APPPATH") Then
                str_Value = str_Value.Replace("APPPATH", Utilities.General.AppPath)
            End If

            Return str_Value
        End Get
    End Property

    Public Shared ReadOnly Property conn_sigsafe() As String
        Get
            Dim str_Value As String = ConfigurationManager.AppSettings("conn_sigsafe")
            If str_Value.Contains("APPPATH") Then
                str_Value = str_Value.Replace("APPPATH", Utilities.General.AppPath)
            End If

            Return str_Value
        End Get
    End Property

    Public Shared ReadOnly Property DatabaseFile() As String
        Get
            Dim str_Value As String = ConfigurationManager.AppSettings("database_file")
            If str_Value.Contains("APPPATH") Then
                str_Value = str_Value.Replace("APPPATH", Utilities.General.AppPath)
            End If

            Return str_Value
        End Get
    End Property

    Public Shared ReadOnly Property conn_sigsafe_nopassword() As String
        Get
            ' Reads the same conn_sigsafe key as conn_sigsafe and returns the identical string.
            Dim str_Value As String = ConfigurationManager.AppSettings("conn_sigsafe")
            If str_Value.Contains("APPPATH") Then
                str_Value = str_Value.Replace("APPPATH", Utilities.General.AppPath)
            End If

            Return str_Value
        End Get
    End Property

    Public Shared ReadOnly Property conn_innovatrics() As String
        Get
            Dim str_Value As String = ConfigurationManager.AppSettings("conn_innovatrics")
            ' Unlike the other properties, this one replaces the token only when the value begins
            ' with it, as in "APPPATH\bio.sdf". Replace then substitutes every occurrence in that
            ' value.
            If str_Value.StartsWith("APPPATH") Then
                str_Value = str_Value.Replace("APPPATH", Utilities.General.AppPath)
            End If

            Return str_Value
        End Get
    End Property

End Class
End Namespace
