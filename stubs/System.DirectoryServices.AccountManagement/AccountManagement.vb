' Stand-in for the framework's System.DirectoryServices.AccountManagement, which Mono lacks: only the
' members that ADTEST calls, doing the lookups over LDAP (Novell.Directory.Ldap) in the directory that
' the ADTEST_LDAP_SERVER setting (host:port) names. On a Windows domain the framework's assembly serves.
Option Explicit On
Option Infer Off

Imports System.Text
Imports Novell.Directory.Ldap

Public Enum ContextType
    Domain
End Enum

Public Enum IdentityType
    SamAccountName
    Guid
End Enum

Public Class PrincipalContext
    Implements IDisposable

    Private ReadOnly connection As New LdapConnection
    Private ReadOnly baseDN As String

    ''' <summary>
    ''' contextType is ignored and the bind is anonymous, whereas the framework's Domain context
    ''' binds to the computer's domain with the caller's credentials.
    ''' </summary>
    Public Sub New(contextType As ContextType)
        Dim server As String = Environment.GetEnvironmentVariable("ADTEST_LDAP_SERVER")
        If String.IsNullOrEmpty(server) Then
            Throw New InvalidOperationException("ADTEST_LDAP_SERVER (host:port) is not set.")
        End If
        Dim hostPort As String() = server.Split(":"c)
        connection.Connect(hostPort(0), CInt(hostPort(1)))
        connection.Bind(Nothing, Nothing)
        baseDN = connection.Read("", {"namingContexts"}).getAttribute("namingContexts").StringValue
    End Sub

    Friend Function FindUsers(filter As String) As List(Of UserPrincipal)
        Dim users As New List(Of UserPrincipal)
        Dim results As LdapSearchResults = connection.Search(baseDN, LdapConnection.SCOPE_SUB, "(&(objectClass=user)" & filter & ")", Nothing, False)
        While results.hasMore
            users.Add(New UserPrincipal(results.next))
        End While
        Return users
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        connection.Disconnect()
    End Sub

End Class

Public Class UserPrincipal

    Friend ReadOnly Context As PrincipalContext
    Public Property Guid As Guid?
    Public Property SamAccountName As String
    Public Property UserPrincipalName As String
    Public Property Name As String

    Public Sub New(context As PrincipalContext)
        Me.Context = context
    End Sub

    Friend Sub New(entry As LdapEntry)
        Dim guidBytes(15) As Byte
        Buffer.BlockCopy(entry.getAttribute("objectGUID").ByteValue, 0, guidBytes, 0, 16)
        Guid = New Guid(guidBytes)
        SamAccountName = entry.getAttribute("sAMAccountName").StringValue
        UserPrincipalName = entry.getAttribute("userPrincipalName")?.StringValue
        Name = entry.getAttribute("cn").StringValue
    End Sub

    Public Shared ReadOnly Property Current As UserPrincipal
        Get
            Using context As New PrincipalContext(ContextType.Domain)
                Return FindByIdentity(context, IdentityType.SamAccountName, Environment.UserName)
            End Using
        End Get
    End Property

    ' Every byte of the value is escaped, so a Guid's bytes and any character of a name match as given.
    Public Shared Function FindByIdentity(context As PrincipalContext, identity As IdentityType, identityValue As String) As UserPrincipal
        ' Where several entries match, this stub returns the first, whereas the framework throws
        ' MultipleMatchesException.
        Dim value As Byte() = If(identity = IdentityType.Guid, New Guid(identityValue).ToByteArray, Encoding.UTF8.GetBytes(identityValue))
        Dim filter As String = String.Concat(value.Select(Function(b As Byte) "\" & b.ToString("x2")))
        Return context.FindUsers(String.Format("({0}={1})", If(identity = IdentityType.Guid, "objectGUID", "sAMAccountName"), filter)).FirstOrDefault
    End Function

End Class

Public Class PrincipalSearcher

    Private ReadOnly queryFilter As UserPrincipal

    Public Sub New(queryFilter As UserPrincipal)
        Me.queryFilter = queryFilter
    End Sub

    ''' <summary>
    ''' The filter principal's properties are ignored, so every user is returned, whereas the
    ''' framework matches on whichever properties are set on it.
    ''' </summary>
    Public Function FindAll() As List(Of UserPrincipal)
        Return queryFilter.Context.FindUsers("")
    End Function

End Class
