Namespace My
    Partial Friend Class MyApplication
        ''' <summary>
        ''' Makes frmMain the window that the application opens first.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.FTP_LIB_ACTIVEX_SAMPLE.frmMain
        End Sub
    End Class
End Namespace
