' Looks up user-facing message text in an XML file by class name, message name, message number or
' message ID, and falls back to a configurable default text. Every public GetMessage overload
' fills in Integer.MinValue or an empty string for what it lacks and delegates to the protected
' four-argument GetMessage. That overload stores the keys in instance fields and calls
' GetMessageFromStorage, which reads those same fields to choose a query shape, loads the file and
' returns the matching text. Because the keys and the result live in fields, the properties after
' a call reflect the most recent lookup.
Imports System.Xml.Linq
Imports System.Data.SqlServerCe

Public Class Message

    ''' <summary>
    ''' Names the query shape GetMessageFromStorage picks from the keys that are present. None means
    ''' no key was usable, so no query runs and the lookup returns empty.
    ''' </summary>
    Protected Enum MsgWhereClause
        None
        MsgNameClassNumber
        ClassNameMessageName
        MessageNameNumber
        MessageNameOnly
        MessageIDOnly
    End Enum

    Private mintWhereClauses As MsgWhereClause = MsgWhereClause.None

    ''' <summary>
    ''' Returned whenever storage is blank or no element matches, so GetMessage returns an empty
    ''' string only if this text itself is set to empty.
    ''' </summary>
    Private mstrDefaultMessage As String = "No Message Is Available. Please contact your system administrator for instructions."
    Private mLastException As Exception = Nothing

    Private mstrStorage As String = String.Empty
    ''' <summary>
    ''' Integer.MinValue here and in mintMessageNumber, like an empty string in the text fields,
    ''' means the key was not supplied.
    ''' </summary>
    Private mintMessageID As Integer = Integer.MinValue
    Private mstrClassName As String = String.Empty
    Private mstrMessage As String = String.Empty
    Private mstrMessageName As String = String.Empty
    Private mintMessageNumber As Integer = Integer.MinValue


    Public Property DefaultMessage() As String
        Get
            Return mstrDefaultMessage
        End Get
        Set(ByVal value As String)
            mstrDefaultMessage = value
        End Set
    End Property

    Public Property LastException() As Exception
        Get
            Return mLastException
        End Get
        Set(ByVal value As Exception)
            mLastException = value
        End Set
    End Property
    Public Property Storage() As String
        Get
            Return mstrStorage
        End Get
        Set(ByVal value As String)
            mstrStorage = value
        End Set
    End Property
    Public Property MessageID() As Integer
        Get
            Return mintMessageID
        End Get
        Set(ByVal value As Integer)
            mintMessageID = value
        End Set
    End Property
    Public Property ClassName() As String
        Get
            Return mstrClassName
        End Get
        Set(ByVal value As String)
            mstrClassName = value
        End Set
    End Property
    Public Property MessageText() As String
        Get
            Return mstrMessage
        End Get
        Set(ByVal value As String)
            mstrMessage = value
        End Set
    End Property
    Public Property MessageName() As String
        Get
            Return mstrMessageName
        End Get
        Set(ByVal value As String)
            mstrMessageName = value
        End Set
    End Property
    Public Property MessageNumber() As Integer
        Get
            Return mintMessageNumber
        End Get
        Set(ByVal value As Integer)
            mintMessageNumber = value
        End Set
    End Property

    Public Sub New()

    End Sub

    ''' <summary>
    ''' The storage string is later passed to XElement.Load, so it must be a path or URI that method
    ''' accepts.
    ''' </summary>
    Public Sub New(ByVal storage As String)
        mstrStorage = storage
    End Sub

    ''' <summary>
    ''' Core lookup that the public overloads funnel into. Names are trimmed before use, so a
    ''' Nothing class or message name throws here rather than being treated as missing.
    ''' </summary>
    Protected Function GetMessage(ByVal ClassName As String, ByVal MessageName As String, ByVal MessageNumber As Integer, ByVal MessageID As Integer) As String
        mstrClassName = ClassName.Trim()
        mstrMessageName = MessageName.Trim()
        mintMessageNumber = MessageNumber
        mintMessageID = MessageID

        ' GET THE MESSAGE FROM STORAGE : 
        mstrMessage = String.Empty
        ' A blank storage setting skips the file entirely and goes straight to the default text.
        If mstrStorage.Trim() <> String.Empty Then
            mstrMessage = GetMessageFromStorage()
        End If

        ' GetMessageFromStorage can return Nothing when the matched element lacks a Message child.
        ' VB string equality treats Nothing as empty, so that case also gets the default.
        If mstrMessage = String.Empty Then
            mstrMessage = mstrDefaultMessage
        End If

        Return mstrMessage
    End Function

    Public Function GetMessage(ByVal ClassName As String, ByVal MessageName As String, ByVal MessageNumber As Integer) As String
        Return GetMessage(ClassName, MessageName, MessageNumber, Integer.MinValue)
    End Function

    Public Function GetMessage(ByVal ClassName As String, ByVal MessageName As String) As String
        Return GetMessage(ClassName, MessageName, Integer.MinValue, Integer.MinValue)
    End Function

    Public Function GetMessage(ByVal MessageName As String) As String
        Return GetMessage(String.Empty, MessageName, Integer.MinValue, Integer.MinValue)
    End Function

    Public Function GetMessage(ByVal MessageName As String, ByVal MessageNumber As Integer) As String
        Return GetMessage(String.Empty, MessageName, MessageNumber, Integer.MinValue)
    End Function

    ''' <summary>
    ''' Leaving both names empty and the number at Integer.MinValue makes the ID the only key, so
    ''' the MessageIDOnly query is chosen.
    ''' </summary>
    Public Function GetMessage(ByVal MessageID As Integer) As String
        Return GetMessage(String.Empty, String.Empty, Integer.MinValue, MessageID)
    End Function

    Public Function GetMessage(ByVal ex As Exception) As String
        Return GetMessage(ex, String.Empty)
    End Function

    ''' <summary>
    ''' A Nothing exception throws at the GetType call below. The class name is stored untrimmed
    ''' here but trimmed again inside the four-argument overload.
    ''' </summary>
    Public Function GetMessage(ByVal ex As Exception, ByVal ClassName As String) As String
        ' RESET THE VALUES : 
        mstrClassName = ClassName
        mLastException = ex

        Dim type As String
        type = mLastException.[GetType]().ToString()

        ' Only an exception whose runtime type is exactly SqlCeException takes this path; derived
        ' types fall to the generic branch.
        If type = "System.Data.SqlServerCe.SqlCeException" Then
            For Each err As SqlCeError In DirectCast(mLastException, SqlCeException).Errors
                ' Each SQL CE error's native error number becomes the message number under the
                ' fixed message name SqlCeException. The called overload substitutes the default
                ' text, so the result is not empty and the loop ends after the first error.
                mstrMessage = GetMessage(mstrClassName, "SqlCeException", err.NativeError, Integer.MinValue)
                If mstrMessage <> String.Empty Then
                    Exit For
                End If
            Next
        Else
            ' Otherwise the full type name, for example System.IO.IOException, becomes the message
            ' name, so with an empty class name the lookup uses MessageNameOnly.
            mstrMessage = GetMessage(mstrClassName, mLastException.[GetType]().ToString())
        End If

        If mstrMessage = String.Empty Then
            mstrMessage = mstrDefaultMessage
        End If

        Return mstrMessage
    End Function

    ''' <summary>
    ''' Overridable so a derived class can read messages from another store. It reads the key fields
    ''' set by GetMessage and returns empty when nothing matches.
    ''' </summary>
    Protected Overridable Function GetMessageFromStorage() As String
        ' GET THE NAMESPACE FOR DEFAULT = EMPTY STRING : 
        Dim ns As XNamespace = XNamespace.Get("")

        ' SET THE NAMES OF THE ELEMENTS : 
        Dim msgtype As XName = ns.GetName("Message")
        Dim msgname As XName = ns.GetName("MessageName")
        Dim msgnumber As XName = ns.GetName("MessageNumber")
        Dim classname As XName = ns.GetName("ClassName")
        Dim msgid As XName = ns.GetName("MessageID")

        ' INITIALIZE THE XELEMENT : 
        Dim LoadXmlElement As XElement = Nothing
        Dim GetMessageXmlElement As XElement = Nothing

        ' INITIALIZE THE WHERE CLAUSE : 
        mintWhereClauses = MsgWhereClause.None

        ' The first match wins. With class Orders, name Save and number 5, the three-key query
        ' runs; drop the number and it becomes ClassNameMessageName. A class name without a
        ' message name falls through to the ID check or None.
        If mstrClassName <> String.Empty And mstrMessageName <> String.Empty And mintMessageNumber <> Integer.MinValue Then
            mintWhereClauses = MsgWhereClause.MsgNameClassNumber
        ElseIf mstrClassName <> String.Empty And mstrMessageName <> String.Empty Then
            mintWhereClauses = MsgWhereClause.ClassNameMessageName
        ElseIf mstrMessageName <> String.Empty And mintMessageNumber <> Integer.MinValue Then
            mintWhereClauses = MsgWhereClause.MessageNameNumber
        ElseIf mstrMessageName <> String.Empty Then
            mintWhereClauses = MsgWhereClause.MessageNameOnly
        ElseIf mintMessageID <> Integer.MinValue Then
            mintWhereClauses = MsgWhereClause.MessageIDOnly
        End If

        ' The file is reloaded on each lookup, and a missing or malformed file throws out of
        ' GetMessage unhandled.
        LoadXmlElement = XElement.Load(mstrStorage)

        Select Case mintWhereClauses
            Case MsgWhereClause.MsgNameClassNumber
                ' SingleOrDefault yields Nothing for no match but throws if two Message elements
                ' match the same keys, so each key combination must be unique in the file.
                GetMessageXmlElement = (From msg In LoadXmlElement.Descendants(msgtype)
                                        Where msg.Elements(msgname).Value = mstrMessageName And
                                            msg.Elements(msgnumber).Value = mintMessageNumber.ToString() And
                                            msg.Elements(classname).Value = mstrClassName
                                        Select msg).SingleOrDefault()
            Case MsgWhereClause.ClassNameMessageName
                ' Elements(...).Value returns Nothing when the child is absent, and Nothing
                ' compares equal to an empty string, so an omitted MessageNumber or ClassName
                ' element satisfies the empty-value conditions.
                GetMessageXmlElement = (From msg In LoadXmlElement.Descendants(msgtype)
                                        Where msg.Elements(msgname).Value = mstrMessageName And
                                            msg.Elements(msgnumber).Value = "" And
                                            msg.Elements(classname).Value = mstrClassName
                                        Select msg).SingleOrDefault()
            Case MsgWhereClause.MessageIDOnly
                GetMessageXmlElement = (From msg In LoadXmlElement.Descendants(msgtype)
                                        Where msg.Elements(msgid).Value = mintMessageID.ToString()
                                        Select msg).SingleOrDefault()
            ' Entries that carry a class name are excluded here, so a class-specific message is
            ' not used for a lookup made without a class.
            Case MsgWhereClause.MessageNameNumber
                GetMessageXmlElement = (From msg In LoadXmlElement.Descendants(msgtype)
                                        Where msg.Elements(msgname).Value = mstrMessageName And
                                            msg.Elements(msgnumber).Value = mintMessageNumber.ToString() And
                                            msg.Elements(classname).Value = ""
                                        Select msg).SingleOrDefault()
            Case MsgWhereClause.MessageNameOnly
                GetMessageXmlElement = (From msg In LoadXmlElement.Descendants(msgtype)
                                        Where msg.Elements(msgname).Value = mstrMessageName And
                                            msg.Elements(msgnumber).Value = "" And
                                            msg.Elements(classname).Value = ""
                                        Select msg).SingleOrDefault()
        End Select

        ' When nothing matches, mstrMessage stays empty (GetMessage cleared it).
        If GetMessageXmlElement IsNot Nothing Then
            ' The text is read from a child element also named Message inside the matched entry.
            mstrMessage = GetMessageXmlElement.Elements(msgtype).Value
        End If


        Return mstrMessage
    End Function

End Class
