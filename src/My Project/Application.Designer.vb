Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.ADTEST.frmADTest
        End Sub

    End Class

End Namespace
