' A Windows Forms window that looks up users through CLS_ActiveDirectory in four ways: the current
' user, a typed user name, a typed GUID, or all users. Every click handler uses the same guarded
' pattern: it checks bEnableEvents, shows the wait cursor and clears the flag, then runs the
' lookup. A missing or empty result becomes an exception, which the shared catch shows in an
' information box. Found users always leave through ShowUsers, which opens frmUsers as a modal
' dialog.
Option Explicit On
Option Infer Off

Imports ADTEST.Classes
Imports ADTEST.Classes.EntityObjects

Public Class frmADTest

    'Manejo de Eventos
    Private bEnableEvents As Boolean = True

    Private Sub UsuarioActualButton_Click(sender As Object, e As EventArgs) Handles UsuarioActualButton.Click

        ' While bEnableEvents is False, a lookup from another handler is still running, so this
        ' click is ignored rather than starting a second lookup.
        If Not bEnableEvents Then
            Return
        End If

        Me.Cursor = Cursors.WaitCursor
        ' The Finally block restores both the flag and the cursor even when the lookup throws, so
        ' the buttons never stay locked.
        bEnableEvents = False

        Try
            Dim user As CLS_ADUser_Info = CLS_ActiveDirectory.GetCurrentUser

            If user Is Nothing Then
                ' Turning a Nothing result into an exception sends it to the same message box as
                ' lookup failures.
                Throw New System.Exception("No fue posible encontrar al usuario actual")
            End If

            ' The single user is wrapped in a one-element list so that ShowUsers can serve both
            ' single lookups and the full listing.
            ShowUsers(New CLS_ADUser_Info() {user}.ToList)

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            Me.Cursor = Cursors.Default
            bEnableEvents = True
        End Try

    End Sub

    Private Sub BuscarUsuarioButton_Click(sender As Object, e As EventArgs) Handles BuscarUsuarioButton.Click

        If Not bEnableEvents Then
            Return
        End If

        Me.Cursor = Cursors.WaitCursor
        bEnableEvents = False

        Try
            Dim userName As String = InputBox("Nombre del usuario:")

            ' Cancel or a blank entry yields an empty or whitespace string, so the handler ends
            ' quietly without any message.
            If Not String.IsNullOrWhiteSpace(userName) Then

                Dim user As CLS_ADUser_Info = CLS_ActiveDirectory.GetUserInfo(userName)

                If user Is Nothing Then
                    Throw New System.Exception(String.Format("No fue posible encontrar al usuario: {0}", userName))
                End If

                ShowUsers(New CLS_ADUser_Info() {user}.ToList)

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            Me.Cursor = Cursors.Default
            bEnableEvents = True
        End Try

    End Sub

    Private Sub BuscarUsuarioGUIDButton_Click(sender As Object, e As EventArgs) Handles BuscarUsuarioGUIDButton.Click

        If Not bEnableEvents Then
            Return
        End If

        Me.Cursor = Cursors.WaitCursor
        bEnableEvents = False

        Try
            Dim userGuid As String = InputBox("GUID del usuario:")
            ' Nothing here is Guid.Empty, and TryParse overwrites it.
            Dim parsedGuid As Guid = Nothing

            If Not String.IsNullOrWhiteSpace(userGuid) Then

                'Validación de GUID
                If Not Guid.TryParse(userGuid, parsedGuid) Then
                    ' Input such as "abc" fails TryParse and is reported before any lookup is
                    ' attempted.
                    Throw New Exception("El texto no es un GUID válido.")
                End If

                ' This calls the overload that takes a parsed Guid, not the string overload used
                ' by the name search.
                Dim user As CLS_ADUser_Info = CLS_ActiveDirectory.GetUserInfo(parsedGuid)

                If user Is Nothing Then
                    Throw New System.Exception(String.Format("No fue posible encontrar al usuario con el GUID: {0}", userGuid))
                End If

                ShowUsers(New CLS_ADUser_Info() {user}.ToList)

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            Me.Cursor = Cursors.Default
            bEnableEvents = True
        End Try

    End Sub

    Private Sub ListarUsuariosButton_Click(sender As Object, e As EventArgs) Handles ListarUsuariosButton.Click

        If Not bEnableEvents Then
            Return
        End If

        Me.Cursor = Cursors.WaitCursor
        bEnableEvents = False

        Try
            Dim users As List(Of CLS_ADUser_Info) = CLS_ActiveDirectory.GetAllUsers

            ' A Nothing list and an empty list are both reported as no users found.
            If users Is Nothing OrElse users.Count <= 0 Then
                Throw New System.Exception("No se encontraron usuarios.")
            End If

            ShowUsers(users)

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            Me.Cursor = Cursors.Default
            bEnableEvents = True
        End Try

    End Sub

    Private Sub ShowUsers(users As List(Of CLS_ADUser_Info))

        If users Is Nothing Then
            Return
        End If

        ' Using disposes the dialog once ShowDialog returns, because a form shown modally is not
        ' disposed on close.
        Using usersForm As New frmUsers
            ' The list must be assigned before ShowDialog, because frmUsers reads it in its Load
            ' handler.
            usersForm.users = users
            usersForm.ShowDialog()
        End Using

    End Sub

End Class
