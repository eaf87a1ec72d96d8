Namespace My
    ''' <summary>
    ''' Start of the program: SetConfig is the main form of My.Application.
    ''' </summary>
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.VocaSubConf.SetConfig
        End Sub
    End Class
End Namespace
