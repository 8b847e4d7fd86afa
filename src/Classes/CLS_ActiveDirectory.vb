Option Explicit On
Option Infer Off

Imports System.DirectoryServices.AccountManagement
Imports ADTEST.Classes.EntityObjects

Namespace Classes

    ''' <summary>
    ''' Búsquedas de usuarios en el dominio. Cada búsqueda devuelve Nothing cuando el usuario no existe.
    ''' </summary>
    Public Class CLS_ActiveDirectory

        Public Shared Function GetCurrentUser() As CLS_ADUser_Info
            ' UserPrincipal.Current looks up the login user itself, so no context is opened here,
            ' and an unknown login user comes back as Nothing through ToUserInfo.
            Return ToUserInfo(UserPrincipal.Current)
        End Function

        Public Shared Function GetUserInfo(userName As String) As CLS_ADUser_Info
            Using context As New PrincipalContext(ContextType.Domain)
                ' The principal is copied into a CLS_ADUser_Info before the Using block disposes
                ' the context, because the Return expression is evaluated before disposal; when no
                ' account matches, FindByIdentity gives Nothing and ToUserInfo passes it on.
                Return ToUserInfo(UserPrincipal.FindByIdentity(context, IdentityType.SamAccountName, userName))
            End Using
        End Function

        Public Shared Function GetUserInfo(userGuid As Guid) As CLS_ADUser_Info
            Using context As New PrincipalContext(ContextType.Domain)
                ' The Guid travels as its string form and is parsed back into a Guid inside
                ' FindByIdentity.
                Return ToUserInfo(UserPrincipal.FindByIdentity(context, IdentityType.Guid, userGuid.ToString))
            End Using
        End Function

        Public Shared Function GetAllUsers() As List(Of CLS_ADUser_Info)
            Dim users As New List(Of CLS_ADUser_Info)
            Using context As New PrincipalContext(ContextType.Domain)
                ' The searcher's filter is a blank UserPrincipal on the same context, so every
                ' user principal is listed and copied while the context is still open.
                For Each user As UserPrincipal In New PrincipalSearcher(New UserPrincipal(context)).FindAll
                    users.Add(ToUserInfo(user))
                Next
            End Using
            Return users
        End Function

        Private Shared Function ToUserInfo(user As UserPrincipal) As CLS_ADUser_Info
            If user Is Nothing Then
                Return Nothing
            End If
            ' Guid.Value throws InvalidOperationException for a principal whose Guid is empty.
            Return New CLS_ADUser_Info With {.Guid = user.Guid.Value, .SamAccountName = user.SamAccountName, .UserPrincipalName = user.UserPrincipalName, .Name = user.Name}
        End Function

    End Class

End Namespace
