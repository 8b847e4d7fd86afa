<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmADTest
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.UsuarioActualButton = New System.Windows.Forms.Button()
        Me.BuscarUsuarioButton = New System.Windows.Forms.Button()
        Me.BuscarUsuarioGUIDButton = New System.Windows.Forms.Button()
        Me.ListarUsuariosButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'UsuarioActualButton
        '
        Me.UsuarioActualButton.Location = New System.Drawing.Point(12, 12)
        Me.UsuarioActualButton.Name = "UsuarioActualButton"
        Me.UsuarioActualButton.Size = New System.Drawing.Size(133, 23)
        Me.UsuarioActualButton.TabIndex = 1
        Me.UsuarioActualButton.Text = "Usuario actual"
        Me.UsuarioActualButton.UseVisualStyleBackColor = True
        '
        'BuscarUsuarioButton
        '
        Me.BuscarUsuarioButton.Location = New System.Drawing.Point(12, 41)
        Me.BuscarUsuarioButton.Name = "BuscarUsuarioButton"
        Me.BuscarUsuarioButton.Size = New System.Drawing.Size(133, 23)
        Me.BuscarUsuarioButton.TabIndex = 2
        Me.BuscarUsuarioButton.Text = "Buscar usuario"
        Me.BuscarUsuarioButton.UseVisualStyleBackColor = True
        '
        'BuscarUsuarioGUIDButton
        '
        Me.BuscarUsuarioGUIDButton.Location = New System.Drawing.Point(12, 70)
        Me.BuscarUsuarioGUIDButton.Name = "BuscarUsuarioGUIDButton"
        Me.BuscarUsuarioGUIDButton.Size = New System.Drawing.Size(133, 23)
        Me.BuscarUsuarioGUIDButton.TabIndex = 3
        Me.BuscarUsuarioGUIDButton.Text = "Buscar usuario (GUID)"
        Me.BuscarUsuarioGUIDButton.UseVisualStyleBackColor = True
        '
        'ListarUsuariosButton
        '
        Me.ListarUsuariosButton.Location = New System.Drawing.Point(12, 99)
        Me.ListarUsuariosButton.Name = "ListarUsuariosButton"
        Me.ListarUsuariosButton.Size = New System.Drawing.Size(133, 23)
        Me.ListarUsuariosButton.TabIndex = 4
        Me.ListarUsuariosButton.Text = "Listar usuarios"
        Me.ListarUsuariosButton.UseVisualStyleBackColor = True
        '
        'frmADTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(159, 134)
        Me.Controls.Add(Me.ListarUsuariosButton)
        Me.Controls.Add(Me.BuscarUsuarioGUIDButton)
        Me.Controls.Add(Me.BuscarUsuarioButton)
        Me.Controls.Add(Me.UsuarioActualButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmADTest"
        Me.Text = "ADTEST"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents UsuarioActualButton As Button
    Friend WithEvents BuscarUsuarioButton As Button
    Friend WithEvents BuscarUsuarioGUIDButton As Button
    Friend WithEvents ListarUsuariosButton As Button
End Class
