Option Explicit On
Option Infer Off

Namespace Classes.EntityObjects

    ''' <summary>
    ''' Los datos de un usuario del directorio que se muestran en frmUsers.
    ''' </summary>
    Public Class CLS_ADUser_Info

        Public Property Guid As Guid
        Public Property SamAccountName As String
        Public Property UserPrincipalName As String
        Public Property Name As String

    End Class

End Namespace
