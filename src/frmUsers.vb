' Displays the users list in DataGridView1 with one row per user. Load builds a four-column
' DataTable and binds it to the grid. The caller must set users before showing the form, otherwise
' the loop fails and only a message box appears.
Option Explicit On
Option Infer Off

Imports ADTEST.Classes.EntityObjects

Public Class frmUsers

    Public Property users As List(Of CLS_ADUser_Info)

    Private Sub frmUsers_Load(sender As Object, e As EventArgs) Handles Me.Load

        Try

            'Creo la tabla de usuarios
            Dim dtUsers As New DataTable
            dtUsers.Columns.Add("Guid")
            dtUsers.Columns.Add("SamAccountName")
            dtUsers.Columns.Add("UserPrincipalName")
            dtUsers.Columns.Add("Name")

            'Agrego los usuarios
            For Each user As CLS_ADUser_Info In users
                ' Columns added by name alone are String-typed, so the Guid is stored as text.
                dtUsers.Rows.Add(user.Guid.ToString, user.SamAccountName, user.UserPrincipalName, user.Name)
            Next

            'Asigno el data source
            DataGridView1.DataSource = dtUsers

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

End Class
