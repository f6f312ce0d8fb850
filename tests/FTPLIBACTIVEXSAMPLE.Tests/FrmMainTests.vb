Imports FTP_LIB_ACTIVEX_SAMPLE

Public Class FrmMainTests
    <Fact>
    Public Sub WindowLoadsAsTheProgramStartsItAndClosesCleanly()
        Dim form As New frmMain
        form.Show()

        Assert.Equal(2, form.StatusBar1.Items.Count)
        Assert.Equal({"File Name", "File Size (bytes)", "Last Modified"}, From c As ColumnHeader In form.ListView1.Columns Select c.Text)
        Assert.Equal({"ASCII", "Image"}, form.cboTransMode.Items.Cast(Of String)())
        Assert.Equal("Image", form.cboTransMode.SelectedItem)
        Assert.IsType(Of FTP_Lib_ActiveX.CFtpClientClass)(form.m_objFtpClient)

        form.Close()
        Assert.Null(form.m_objFtpClient)
    End Sub
End Class
