Option Explicit On
Option Infer Off

Imports ADTEST.Classes
Imports ADTEST.Classes.EntityObjects
Imports Xunit

' Runs against the directory stand-in (stubs/slapd/start.sh), whose seed users these are.
Public Class ADTESTTests

    <Fact>
    Public Sub CurrentUserIsTheLoginUser()
        ' This passes only if the login name is a user in the directory; otherwise GetCurrentUser
        ' returns Nothing and reading SamAccountName throws NullReferenceException.
        Assert.Equal(Environment.UserName, CLS_ActiveDirectory.GetCurrentUser.SamAccountName)
    End Sub

    <Fact>
    Public Sub UserIsFoundByName()
        Dim user As CLS_ADUser_Info = CLS_ActiveDirectory.GetUserInfo("bdiaz")
        Assert.Equal(New Guid("d4c2a1b0-5e6f-4711-8a9b-0c1d2e3f4a5b"), user.Guid)
        Assert.Equal("bdiaz@adtest.local", user.UserPrincipalName)
        Assert.Equal("Bruno Diaz", user.Name)
    End Sub

    <Fact>
    Public Sub UserIsFoundByGuid()
        Dim userGuid As New Guid("0a9b8c7d-1e2f-4a3b-bc4d-5e6f7a8b9c0d")
        ' The lookup matches the bytes of userGuid.ToByteArray against objectGUID, so the seed
        ' must store the same bytes in that order for both the search and the Guid comparison
        ' below to pass.
        Dim user As CLS_ADUser_Info = CLS_ActiveDirectory.GetUserInfo(userGuid)
        Assert.Equal("cruiz", user.SamAccountName)
        Assert.Equal(userGuid, user.Guid)
    End Sub

    <Fact>
    Public Sub AllUsersHoldTheSeededOnes()
        Dim names As List(Of String) = CLS_ActiveDirectory.GetAllUsers.Select(Function(user As CLS_ADUser_Info) user.SamAccountName).ToList
        ' Assert.Contains only checks presence, so extra directory users do not fail the test; the
        ' login user is listed because the current-user test needs it seeded.
        For Each name As String In {"atorres", "bdiaz", "cruiz", Environment.UserName}
            Assert.Contains(name, names)
        Next
    End Sub

    <Fact>
    Public Sub UnknownNameOrGuidGivesNothing()
        Assert.Null(CLS_ActiveDirectory.GetUserInfo("nadie"))
        ' A wildcard in a name is a character to match, not a pattern.
        Assert.Null(CLS_ActiveDirectory.GetUserInfo("*"))
        ' A freshly generated Guid is taken to match no seeded objectGUID, so the search yields no
        ' entry and Nothing comes back.
        Assert.Null(CLS_ActiveDirectory.GetUserInfo(Guid.NewGuid))
    End Sub

    <Fact>
    Public Sub UsersFormFillsItsGrid()
        Dim user As CLS_ADUser_Info = CLS_ActiveDirectory.GetUserInfo("atorres")
        Using usersForm As New frmUsers
            usersForm.users = New CLS_ADUser_Info() {user}.ToList
            usersForm.Show()
            ' The grid's DataSource must be a DataTable filled by the time Show returns; otherwise
            ' CType throws InvalidCastException.
            Dim row As DataRow = CType(CType(usersForm.Controls("DataGridView1"), DataGridView).DataSource, DataTable).Rows(0)
            ' The row holds the Guid as its string, and the columns must be in the order Guid,
            ' SamAccountName, UserPrincipalName, Name for ItemArray to equal this array.
            Assert.Equal(New Object() {user.Guid.ToString, "atorres", "atorres@adtest.local", "Ana Torres"}, row.ItemArray)
        End Using
    End Sub

End Class
