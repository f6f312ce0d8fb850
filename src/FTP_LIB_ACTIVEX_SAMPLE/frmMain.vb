' Drives an FTP client object from a Windows form: buttons and the file list start asynchronous
' operations, and the client's events report the results. Connecting records the starting
' directory and requests a listing. A directory change runs as a chain of events (set directory,
' then read it back, then list files), and the last event fills the ListView. Deletes, renames and
' folder changes refresh the list by calling the Go button handler, which re-enters that chain
' using the path that the state-change event keeps in txtDir. Upload and download store the file
' name and size in form fields so that the progress and completion events can show them.
Imports Microsoft.VisualBasic.Compatibility

Friend Class frmMain
    'Data members
    Public WithEvents m_objFtpClient As FTP_Lib_ActiveX.CFtpClient
    ''' <summary>
    ''' Directory reported just after connecting; the enumeration handler shows the parent-directory
    ''' item only when the current directory differs from it.
    ''' </summary>
    Private m_strRootDirectory As String
    ''' <summary>
    ''' Name of the file being moved, set before each transfer and read back by the progress and
    ''' completion handlers for their labels.
    ''' </summary>
    Private m_strFileName As String
    ''' <summary>
    ''' Byte size of the file being moved (remote size for a download, local size for an upload);
    ''' the progress handler divides by it to get the percentage.
    ''' </summary>
    Private m_lngFileSize As Integer

    'Control events
    Private Sub cboTransMode_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' The items are in the order of TransferModes: 0 is ASCII and 1 is Image.
        m_objFtpClient.TransferMode = cboTransMode.SelectedIndex
    End Sub

    Private Sub chkPassMode_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' Passive mode is on only when the box is Checked; an Indeterminate state counts as off.
        m_objFtpClient.PassiveMode = (chkPassMode.CheckState = CheckState.Checked)
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' The cancel request is sent only while an asynchronous operation is running.
        If m_objFtpClient.Busy Then
            m_objFtpClient.CancelAsyncMethod()
        End If
    End Sub

    Private Sub cmdCloseConnection_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCloseConnection.Click
        ' Any error from closing the connection is shown in a message box instead of propagating
        ' out of the click handler.
        On Error GoTo ErrHand
        m_objFtpClient.CloseControlConnection()
        Exit Sub
ErrHand:
        MsgBox("Error = " & Err.Number & vbCrLf & Err.Description, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdConnect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        On Error GoTo ErrHand
        With m_objFtpClient
            .FtpServer = txtFtpHost.Text
            ' CInt raises on non-numeric port or timeout text, which jumps to ErrHand, so Connect
            ' is not called with partial settings.
            .FtpPort = CInt(txtPortNumber.Text)
            .UserName = txtUserName.Text
            .Password = txtPassword.Text
            .TimeOut = CInt(txtTimeOut.Text)
            .Connect()
        End With
        ' The list is emptied because OnEnumFiles only adds items; the OnConnect handler then
        ' requests the new listing.
        ListView1.Items.Clear()
        Exit Sub
ErrHand:
        MsgBox("Error = " & Err.Number & vbCrLf & Err.Description, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdDeleteFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDeleteFile.Click
        Dim strPath As String

        ' Delete, rename, remove and download all act on the focused list item, so nothing happens
        ' when no item has focus.
        If Me.ListView1.FocusedItem Is Nothing Then
            Exit Sub
        End If

        ' The remote path joins the current directory and the item text with "/", e.g. "/pub" and
        ' "a.txt" give "/pub/a.txt".
        strPath = m_objFtpClient.CurrentDirectory & "/" & ListView1.FocusedItem.Text
        m_objFtpClient.DeleteFile(strPath)
    End Sub

    Private Sub cmdDownload_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDownload.Click
        ' Errors are resumed past, and the Err.Number check after the dialog abandons the download
        ' if showing the dialog failed.
        On Error Resume Next
        Dim blnAppendMode As Boolean
        Dim strMsg As String
        Dim vbResponse As MsgBoxResult

        If Me.ListView1.FocusedItem Is Nothing Then
            Exit Sub
        End If

        ' Only one transfer can run at a time, so the click is ignored while the client is busy.
        If Me.m_objFtpClient.Busy Then
            Exit Sub
        End If

        With Me.CommonDialog1Save
            .Title = "Download file and save as..."
            .Filter = "All Files (*.*)|*.*"
            .FileName = ListView1.FocusedItem.Text
            .CheckFileExists = False
            If .ShowDialog() = DialogResult.Cancel Then Exit Sub
        End With

        ' A nonzero error code here comes from the dialog block above, because Resume Next let
        ' execution continue past it.
        If Err.Number <> 0 Then
            Exit Sub
        End If

        If Len(Me.CommonDialog1Save.FileName) = 0 Then
            Exit Sub
        End If

        Me.m_strFileName = ListView1.FocusedItem.Text
        ' The size column is shown with spaces as group separators, so they are removed before
        ' conversion, e.g. "1 234 567" becomes "1234567".
        Me.m_lngFileSize = CInt(Replace(ListView1.FocusedItem.SubItems(1).Text, " ", ""))

        ' When the local target exists, the choice depends on sizes: a larger remote file offers
        ' to append the missing bytes, and anything else asks whether to cancel.
        If FileExists(Me.CommonDialog1Save.FileName) Then
            If Me.m_lngFileSize > FileLen(Me.CommonDialog1Save.FileName) Then
                strMsg = "File " & Me.CommonDialog1Save.FileName & " already exists!" & vbCrLf & _
                vbCrLf & _
                "Size of remote file:" & vbTab & VB6.Format(Me.m_lngFileSize, "### ### ###") & vbTab & "bytes" & vbCrLf & _
                    "Size of local file:" & vbTab & VB6.Format(FileLen(Me.CommonDialog1Save.FileName), "### ### ###") & vbTab & "bytes" & vbCrLf & _
                vbCrLf & _
                "Would you like to append remaining file data?" & vbCrLf & _
                vbCrLf & _
                "Note: If you choose No new file will be created."
                ' Yes sets append mode, Cancel abandons the download, and No leaves append mode
                ' False so the local file is written anew.
                vbResponse = MsgBox(strMsg, MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "File already exists")
                If vbResponse = MsgBoxResult.Yes Then
                    blnAppendMode = True
                ElseIf vbResponse = MsgBoxResult.Cancel Then
                    Exit Sub
                End If
            Else
                strMsg = "File " & Me.CommonDialog1Save.FileName & " already exists!" & vbCrLf & _
                vbCrLf & _
                "Size of remote file:" & vbTab & VB6.Format(Me.m_lngFileSize, "### ### ###") & vbTab & "bytes" & vbCrLf & _
                    "Size of local file:" & vbTab & VB6.Format(FileLen(Me.CommonDialog1Save.FileName), "### ### ###") & vbTab & "bytes" & vbCrLf & _
                vbCrLf & _
                "Would you like to cancel download?" & vbCrLf & _
                vbCrLf & _
                "Note: If you choose No new file will be created."
                ' In this prompt Yes means cancel, and No continues with a new file rather than
                ' appending.
                vbResponse = MsgBox(strMsg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "File already exists")
                If vbResponse = MsgBoxResult.Yes Then
                    Exit Sub
                Else
                    blnAppendMode = False
                End If

            End If
        End If

        ' The remote name is relative to the current directory, and the append flag tells the
        ' client whether to extend the local file or replace it.
        m_objFtpClient.DownloadFile(Me.m_strFileName, Me.CommonDialog1Save.FileName, blnAppendMode)
    End Sub

    Private Sub cmdGo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGo.Click
        ' Changing the directory starts the event chain that ends in OnEnumFiles; the list is
        ' cleared now so the new listing does not mix with the old one.
        m_objFtpClient.SetCurrentDirectory(txtDir.Text)
        ListView1.Items.Clear()
    End Sub

    Private Sub cmdMakeFolder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMakeFolder.Click
        Dim strFolder As String
        Dim strPath As String

        ' InputBox gives an empty string for a blank entry or Cancel, so in both cases no
        ' directory is created.
        strFolder = InputBox("New folder name:")

        If strFolder <> "" Then
            strPath = m_objFtpClient.CurrentDirectory & "/" & strFolder
            m_objFtpClient.CreateDirectory(strPath)
        End If
    End Sub

    Private Sub cmdQuitSession_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQuitSession.Click
        On Error GoTo ErrHand
        ' QuitSession is sent only when no operation is in progress; errors it raises are reported
        ' in a message box.
        If m_objFtpClient.Busy = False Then
            m_objFtpClient.QuitSession()
        End If
        Exit Sub
ErrHand:
        MsgBox("Error = " & Err.Number & vbCrLf & Err.Description, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdRemoveFolder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemoveFolder.Click
        Dim strPath As String

        If Me.ListView1.FocusedItem Is Nothing Then
            Exit Sub
        End If

        strPath = m_objFtpClient.CurrentDirectory & "/" & ListView1.FocusedItem.Text
        m_objFtpClient.RemoveDirectory(strPath)
    End Sub

    Private Sub cmdRename_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRename.Click
        Dim strName As String
        Dim strOldPath As String
        Dim strNewPath As String

        If Me.ListView1.FocusedItem Is Nothing Then
            Exit Sub
        End If

        strName = InputBox("New name:")

        If strName <> "" Then
            strOldPath = m_objFtpClient.CurrentDirectory & "/" & ListView1.FocusedItem.Text
            strNewPath = m_objFtpClient.CurrentDirectory & "/" & strName
            m_objFtpClient.RenameFile(strOldPath, strNewPath)
        End If
    End Sub

    Private Sub cmdUpload_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUpload.Click
        On Error Resume Next
        Dim lngRetVal As Integer
        Dim lngRemoteFileSize As Integer
        Dim blnFileExists As Boolean
        Dim lngBytesTransferred As Integer
        Dim objListViewItem As ListViewItem
        Dim strMsg As String
        Dim vbResponse As MsgBoxResult

        ' Uploading needs an open control connection, so the click does nothing in the closed
        ' state.
        If Me.m_objFtpClient.FtpSessionState = FTP_Lib_ActiveX.FtpSessionStates.ftpClosed Then
            Exit Sub
        End If

        If Me.m_objFtpClient.Busy Then
            Exit Sub
        End If

        With Me.CommonDialog1Save
            .Title = "Select file to upload"
            .Filter = "All Files (*.*)|*.*"
            .CheckFileExists = True
            If .ShowDialog() = DialogResult.Cancel Then Exit Sub
        End With

        ' Any error from the dialog block, which Resume Next skipped, ends the upload here.
        If Err.Number Then
            Exit Sub
        End If

        If Len(Me.CommonDialog1Save.FileName) = 0 Then
            Exit Sub
        End If

        ' Keeps the text after the last directory separator, so "C:\data\a.txt" on Windows and
        ' "/data/a.txt" elsewhere give "a.txt". With no separator, InStrRev returns 0 and the whole
        ' string is kept.
        Me.m_strFileName = Mid(Me.CommonDialog1Save.FileName, InStrRev(Me.CommonDialog1Save.FileName, IO.Path.DirectorySeparatorChar) + 1)
        ' The local size is stored for the overwrite comparison below and for the progress
        ' percentage.
        Me.m_lngFileSize = FileLen(Me.CommonDialog1Save.FileName)

        ' List items are keyed "F" plus the file name, so this finds a remote file of the same
        ' name in the current listing; a missing key gives Nothing.
        objListViewItem = Me.ListView1.Items("F" & Me.m_strFileName)
        If objListViewItem Is Nothing = False Then
            blnFileExists = True
        End If

        'If file already exists, then let the client choose what action should be taken...
        If blnFileExists Then
            ' The remote size comes from the displayed column, with the space group separators
            ' removed before conversion.
            lngRemoteFileSize = CInt(Replace(objListViewItem.SubItems(1).Text, " ", ""))

            ' A smaller remote file may be a partial upload, so resuming is offered; an equal or
            ' larger one can only be replaced or kept.
            If lngRemoteFileSize < Me.m_lngFileSize Then
                'Make a message...
                strMsg = "File " & Me.m_strFileName & " already exists!" & vbCrLf & _
                vbCrLf & _
                "Size of the remote file:" & vbTab & VB6.Format(lngRemoteFileSize, "### ### ###") & " bytes" & vbCrLf & _
                    "Size of the local file:" & vbTab & VB6.Format(Me.m_lngFileSize, "### ### ###") & " bytes" & vbCrLf & _
                vbCrLf & _
                "Would you like to apend remaining data?" & vbCrLf & _
                    vbCrLf & _
                    "Note: If you choose No, new file will be created."
                vbResponse = MsgBox(strMsg, MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "File already exists")
                If vbResponse = MsgBoxResult.Yes Then
                    ' The remote size becomes the start offset for the upload; otherwise it stays
                    ' 0 and the whole file is sent.
                    lngBytesTransferred = lngRemoteFileSize
                ElseIf vbResponse = MsgBoxResult.Cancel Then
                    Exit Sub
                End If

            Else
                'Make a message...
                strMsg = "File " & Me.m_strFileName & " already exists!" & vbCrLf & _
                    vbCrLf & _
                    "Size of the remote file:" & vbTab & VB6.Format(lngRemoteFileSize, "### ### ###") & " bytes" & vbCrLf & _
                    "Size of the local file:" & vbTab & VB6.Format(Me.m_lngFileSize, "### ### ###") & " bytes" & vbCrLf & _
                vbCrLf & _
                "Do you want to upload the new file anyway?" & vbCrLf & _
                vbCrLf & _
                "Note: If you choose Yes, the old file will be replaced with the new one."
                ' Answering No keeps the remote file and abandons the upload.
                vbResponse = MsgBox(strMsg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "File already exists")
                If vbResponse = MsgBoxResult.No Then
                    Exit Sub
                End If

            End If
        End If

        ' The third argument is the byte offset to start from: 0 for a full upload, or the remote
        ' size when resuming.
        m_objFtpClient.UploadFile(Me.CommonDialog1Save.FileName, Me.m_strFileName, lngBytesTransferred)
    End Sub

    'Form events
    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Assigning the WithEvents field connects all the m_objFtpClient handlers below to the new
        ' client.
        m_objFtpClient = New FTP_Lib_ActiveX.CFtpClientClass
        RichTextBox1.Text = ""

        With StatusBar1
            ' A second status label is added, and OnStateChange writes the session state text into
            ' it.
            .Items.Add(New ToolStripStatusLabel)
            .Items.Item(0).Width = 120
            .Items.Item(1).Width = 2
        End With

        With ListView1
            .Columns.Add("FileName", "File Name")
            .Columns.Add("FileSize", "File Size (bytes)")
            .Columns.Add("LastModified", "Last Modified")
            ' Starting column widths for the three columns of the detailed view.
            .Columns.Item(0).Width = 20
            .Columns.Item(1).Width = 20
            .Columns.Item(2).Width = 20
            .SmallImageList = ImageList1
            .View = View.Details
        End With

        With cboTransMode
            .Items.Add("ASCII")
            .Items.Add("Image")
            ' Image is the default mode, so binary files are transferred unchanged.
            .SelectedIndex = 1
        End With

    End Sub

    Private Sub frmMain_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Releasing the reference disconnects the event handlers from the client.
        Me.m_objFtpClient = Nothing
    End Sub
    Private Sub ListView1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListView1.DoubleClick
        If Me.ListView1.FocusedItem Is Nothing Then
            Exit Sub
        End If
        Dim strPath As String = ""
        Dim i As Short

        If Me.m_objFtpClient.Busy Then
            Exit Sub
        End If

        ' The parent path is everything before the last "/", e.g. "/pub/docs" gives "/pub"; when
        ' the only slash is the first character, as in "/pub", the result is "/".
        If (Me.ListView1.FocusedItem.Name = "GoToParent") Then
            strPath = Me.m_objFtpClient.CurrentDirectory
            i = InStrRev(strPath, "/")
            If i > 1 Then
                strPath = Microsoft.VisualBasic.Left(strPath, i - 1)
            Else
                strPath = "/"
            End If
        Else
            ' Any other item is treated as a subdirectory and opened; the same path is built for
            ' files.
            strPath = Me.m_objFtpClient.CurrentDirectory & "/" & Me.ListView1.FocusedItem.Text
        End If

        Me.m_objFtpClient.SetCurrentDirectory(strPath)
        ' Cleared now because OnEnumFiles adds the new listing to whatever is already there.
        Me.ListView1.Items.Clear()
    End Sub


    'm_objFtpClient control events...
    Private Sub m_objFtpClient_OnConnect(ByVal AsyncResultStatus As FTP_Lib_ActiveX.AsyncResultStatusConstants) Handles m_objFtpClient.OnConnect
        ' Saved before listing so OnEnumFiles can tell whether the first directory is shown and
        ' leave out the parent item.
        Me.m_strRootDirectory = m_objFtpClient.CurrentDirectory
        DisplayEventInfo("OnConnect", AsyncResultStatus)
        MsgBox("123")
        ' Requests the first listing; OnEnumFiles fills the list when it completes.
        m_objFtpClient.EnumFiles()
    End Sub

    Private Sub m_objFtpClient_OnCreateDirectory(ByVal AsyncResultStatus As FTP_Lib_ActiveX.AsyncResultStatusConstants) Handles m_objFtpClient.OnCreateDirectory
        ' Refreshes the list by re-entering the current directory that txtDir holds.
        cmdGo_Click(Me.cmdGo, New System.EventArgs())
    End Sub

    Private Sub m_objFtpClient_OnDataTransferProgress(ByVal lngBytesTransferred As Integer) Handles m_objFtpClient.OnDataTransferProgress
        On Error Resume Next
        Dim strTmp As String = ""
        ' The label text depends on what the transfer is for: a download, an upload or a directory
        ' listing.
        Select Case m_objFtpClient.FtpSessionState
            Case FTP_Lib_ActiveX.FtpSessionStates.ftpDownloading
                strTmp = "Downloading " & Me.m_strFileName
            Case FTP_Lib_ActiveX.FtpSessionStates.ftpUploading
                strTmp = "Uploading " & Me.m_strFileName
            Case FTP_Lib_ActiveX.FtpSessionStates.ftpRetrievingDirInfo
                strTmp = "Retrieving directory listing"
        End Select

        Me.lblTransferInfo.Text = strTmp & " (" & lngBytesTransferred & " bytes transferred)..."

        ' It requered too much CPU capacity to be refreshed
        If Me.m_objFtpClient.FtpSessionState <> FTP_Lib_ActiveX.FtpSessionStates.ftpRetrievingDirInfo Then
            ' Converts bytes done into a percentage, e.g. 5000 of 20000 bytes gives 5000 / (20000
            ' / 100) = 25.
            Me.ProgressBar1.Value = CInt(lngBytesTransferred / (Me.m_lngFileSize / 100))
        End If

        ' Lets the form repaint and handle clicks, such as Cancel, while the transfer is running.
        Application.DoEvents()
    End Sub

    Private Sub m_objFtpClient_OnDeleteFile(ByVal AsyncResultStatus As FTP_Lib_ActiveX.AsyncResultStatusConstants) Handles m_objFtpClient.OnDeleteFile
        cmdGo_Click(Me.cmdGo, New System.EventArgs())
    End Sub

    Private Sub m_objFtpClient_OnDownloadFile(ByVal AsyncResultStatus As FTP_Lib_ActiveX.AsyncResultStatusConstants) Handles m_objFtpClient.OnDownloadFile
        ' The bar is reset whatever the result, and the success text appears only for arStatusOk.
        Me.ProgressBar1.Value = 0
        Me.DisplayEventInfo("OnDownloadFile", AsyncResultStatus)
        If AsyncResultStatus = FTP_Lib_ActiveX.AsyncResultStatusConstants.arStatusOk Then
            Me.lblTransferInfo.Text = "The file " & Me.m_strFileName & " was downloaded successfully."
        Else
            Me.lblTransferInfo.Text = ""
        End If
    End Sub

    Private Sub m_objFtpClient_OnEnumFiles(ByVal AsyncResultStatus As FTP_Lib_ActiveX.AsyncResultStatusConstants) Handles m_objFtpClient.OnEnumFiles
        ' Clears the progress text left from retrieving the listing.
        Me.lblTransferInfo.Text = ""

        If AsyncResultStatus = FTP_Lib_ActiveX.AsyncResultStatusConstants.arStatusOk Then
            Dim i As Short

            ' Add directory up item if it isn't root directory
            If Me.m_strRootDirectory <> Me.m_objFtpClient.CurrentDirectory Then
                ' The "GoToParent" key is what the double-click handler checks to go up one level.
                Me.ListView1.Items.Add("GoToParent", "Go to parent directory", 1)
            End If

            ' Add all subdirectories and files
            If Me.m_objFtpClient.CurrentDirectoryFiles.Count > 0 Then
                Dim objFtpFile As FTP_Lib_ActiveX.CFtpFile
                Dim objListViewItem As ListViewItem

                ' Each entry is keyed "F" plus its name, which is the key the upload handler uses
                ' to find an existing remote file.
                For Each objFtpFile In Me.m_objFtpClient.CurrentDirectoryFiles
                    'Get an image number...
                    If objFtpFile.IsDirectory = True Then
                        ' Image index 2 is used for directories; files get 3 or 4 from
                        ' GetImageNumber, and the parent item uses 1.
                        i = 2
                    Else
                        i = GetImageNumber(objFtpFile.FileName)
                    End If

                    'Add a new object to the listview control...
                    objListViewItem = Me.ListView1.Items.Add("F" & objFtpFile.FileName, objFtpFile.FileName, i)

                    'File size...
                    If objListViewItem.SubItems.Count > 1 Then
                        ' A new item has only its text subitem, so the size column is inserted as
                        ' subitem 1; the Else branch is the one taken for new items.
                        objListViewItem.SubItems(1).Text = VB6.Format(objFtpFile.FileSize, "### ### ###")
                    Else
                        objListViewItem.SubItems.Insert(1, New ListViewItem.ListViewSubItem(Nothing, VB6.Format(objFtpFile.FileSize, "### ### ###")))
                    End If

                    'Last modifed date/time...
                    If objListViewItem.SubItems.Count > 2 Then
                        objListViewItem.SubItems(2).Text = CStr(objFtpFile.LastWriteTime)
                    Else
                        objListViewItem.SubItems.Insert(2, New ListViewItem.ListViewSubItem(Nothing, CStr(objFtpFile.LastWriteTime)))
                    End If
                Next
            End If

            ' Selecting the first item gives the list a starting selection after each refresh.
            If Me.ListView1.Items.Count > 0 Then
                Me.ListView1.Items.Item(0).Selected = True
            End If
        End If
    End Sub
    Private Sub m_objFtpClient_OnGetCurrentDirectory(ByVal AsyncResultStatus As FTP_Lib_ActiveX.AsyncResultStatusConstants) Handles m_objFtpClient.OnGetCurrentDirectory
        Me.DisplayEventInfo("OnGetCurrentDirectory", AsyncResultStatus)
        ' After the current directory is confirmed, it is listed, which completes the navigation
        ' chain.
        Me.m_objFtpClient.EnumFiles()
    End Sub

    Private Sub m_objFtpClient_OnQuitSession(ByVal AsyncResultStatus As FTP_Lib_ActiveX.AsyncResultStatusConstants) Handles m_objFtpClient.OnQuitSession
        Me.DisplayEventInfo("OnQuitSession", AsyncResultStatus)
    End Sub
    ''' <summary>
    ''' Builds a "&lt;event&gt; - &lt;status&gt;" string, e.g. "OnConnect - arStatusOk", mapping
    ''' each of the four status values to its constant name.
    ''' </summary>
    Private Sub DisplayEventInfo(ByVal strEvent As String, ByVal AsyncResultStatus As FTP_Lib_ActiveX.AsyncResultStatusConstants)
        Dim strMsg As String
        strMsg = strEvent & " - "
        Select Case AsyncResultStatus
            Case FTP_Lib_ActiveX.AsyncResultStatusConstants.arStatusOk
                strMsg = strMsg & "arStatusOk"
            Case FTP_Lib_ActiveX.AsyncResultStatusConstants.arStatusError
                strMsg = strMsg & "arStatusError"
            Case FTP_Lib_ActiveX.AsyncResultStatusConstants.arStatusCancel
                strMsg = strMsg & "arStatusCancel"
            Case FTP_Lib_ActiveX.AsyncResultStatusConstants.arStatusTimeOut
                strMsg = strMsg & "arStatusTimeOut"
        End Select
    End Sub

    Private Sub m_objFtpClient_OnRemoveDirectory(ByVal AsyncResultStatus As FTP_Lib_ActiveX.AsyncResultStatusConstants) Handles m_objFtpClient.OnRemoveDirectory
        cmdGo_Click(Me.cmdGo, New System.EventArgs())
    End Sub

    Private Sub m_objFtpClient_OnRenameFile(ByVal AsyncResultStatus As FTP_Lib_ActiveX.AsyncResultStatusConstants) Handles m_objFtpClient.OnRenameFile
        cmdGo_Click(Me.cmdGo, New System.EventArgs())
    End Sub

    Private Sub m_objFtpClient_OnSetCurrentDirectory(ByVal AsyncResultStatus As FTP_Lib_ActiveX.AsyncResultStatusConstants) Handles m_objFtpClient.OnSetCurrentDirectory
        Me.DisplayEventInfo("OnSetCurrentDirectory", AsyncResultStatus)
        If AsyncResultStatus = FTP_Lib_ActiveX.AsyncResultStatusConstants.arStatusOk Then
            ' Only a successful change goes on to read back the directory; a failed change leaves
            ' the cleared list empty.
            Me.m_objFtpClient.GetCurrentDirectory()
        End If
    End Sub


    Private Sub m_objFtpClient_OnStateChange(ByVal SessionState As FTP_Lib_ActiveX.FtpSessionStates) Handles m_objFtpClient.OnStateChange
        Debug.Print("123")
        Dim strMsg As String = ""
        Select Case SessionState
            Case FTP_Lib_ActiveX.FtpSessionStates.ftpReady
                strMsg = "Ready"
            Case FTP_Lib_ActiveX.FtpSessionStates.ftpClosed
                strMsg = "The control connection is closed"
            Case FTP_Lib_ActiveX.FtpSessionStates.ftpConnectingToAddress
                strMsg = "Connecting to the " & Me.m_objFtpClient.FtpServer & "..."
            Case FTP_Lib_ActiveX.FtpSessionStates.ftpConnected
                strMsg = "Connected"
            Case FTP_Lib_ActiveX.FtpSessionStates.ftpLoggingIn
                strMsg = "Authentication in progress..."
            Case FTP_Lib_ActiveX.FtpSessionStates.ftpUserLoggedIn
                strMsg = "User has been logged in successfully"
            Case FTP_Lib_ActiveX.FtpSessionStates.ftpChDir
                strMsg = "Changing current directory..."
            Case FTP_Lib_ActiveX.FtpSessionStates.ftpDeleteFile
                strMsg = "Deleting file..."
            Case FTP_Lib_ActiveX.FtpSessionStates.ftpDirRemove
                strMsg = "Removing directory..."
            Case FTP_Lib_ActiveX.FtpSessionStates.ftpMKDir
                strMsg = "Creating directory..."
            Case FTP_Lib_ActiveX.FtpSessionStates.ftpRenameFile
                strMsg = "Renaming file..."
            Case FTP_Lib_ActiveX.FtpSessionStates.ftpEstablishingDataConnection
                strMsg = "Establishing data connection..."
            Case FTP_Lib_ActiveX.FtpSessionStates.ftpDataConnectionEstablished
                strMsg = "Data connection established"
            Case FTP_Lib_ActiveX.FtpSessionStates.ftpRetrievingDirInfo
                strMsg = "Retrieving directory info..."
            Case FTP_Lib_ActiveX.FtpSessionStates.ftpDirInfoRetrieved
                strMsg = "Directory info retrieved"
            Case FTP_Lib_ActiveX.FtpSessionStates.ftpDownloading
                strMsg = "Download in progress..."
            Case FTP_Lib_ActiveX.FtpSessionStates.ftpDownloadComplete
                strMsg = "Download complete"
            Case FTP_Lib_ActiveX.FtpSessionStates.ftpUploading
                strMsg = "Upload in progress..."
            Case FTP_Lib_ActiveX.FtpSessionStates.ftpUploadComplete
                strMsg = "Upload complete"
        End Select

        ' Every state change updates the status label text.
        Me.StatusBar1.Items.Item(1).Text = strMsg
        ' Keeps txtDir equal to the client's current directory, so the refresh handlers that call
        ' cmdGo_Click re-enter the directory now shown.
        Me.txtDir.Text = Me.m_objFtpClient.CurrentDirectory
    End Sub

    Private Sub m_objFtpClient_OnUploadFile(ByVal AsyncResultStatus As FTP_Lib_ActiveX.AsyncResultStatusConstants) Handles m_objFtpClient.OnUploadFile
        Me.ProgressBar1.Value = 0
        Me.DisplayEventInfo("OnUploadFile", AsyncResultStatus)
        If AsyncResultStatus = FTP_Lib_ActiveX.AsyncResultStatusConstants.arStatusOk Then
            Me.lblTransferInfo.Text = "The file " & Me.m_strFileName & " was uploaded successfully."
        Else
            Me.lblTransferInfo.Text = ""
        End If

        ' Re-lists the directory so the uploaded file and its new size appear; the list is cleared
        ' first because listing only adds.
        Me.ListView1.Items.Clear()
        Me.m_objFtpClient.EnumFiles()
    End Sub

    Private Sub m_objFtpClient_SessionProtocolMessage(ByVal strMessage As String, ByVal MessageType As FTP_Lib_ActiveX.SessionProtocolMessageTypes) Handles m_objFtpClient.SessionProtocolMessage
        Select Case MessageType
            Case FTP_Lib_ActiveX.SessionProtocolMessageTypes.spmError
                ' Each message type gets its own colour, set on the selection before the text is
                ' inserted.
                Me.RichTextBox1.SelectionColor = ColorTranslator.FromOle(&H400000)
            Case FTP_Lib_ActiveX.SessionProtocolMessageTypes.spmIncomingMessage
                Me.RichTextBox1.SelectionColor = ColorTranslator.FromOle(&H4000)
            Case FTP_Lib_ActiveX.SessionProtocolMessageTypes.spmInfo
                Me.RichTextBox1.SelectionColor = ColorTranslator.FromOle(&HFF)
            Case FTP_Lib_ActiveX.SessionProtocolMessageTypes.spmOutgoingMessage
                Me.RichTextBox1.SelectionColor = ColorTranslator.FromOle(&H80000008)
        End Select

        ' Setting SelectedText inserts the message at the caret in the colour chosen above.
        Me.RichTextBox1.SelectedText = strMessage & vbCrLf

        ' Moves the caret to the end so the next message is added after this one.
        Me.RichTextBox1.SelectionStart = Len(Me.RichTextBox1.Text)

    End Sub

    Private Function GetImageNumber(ByRef strFileName As String) As Short
        Dim strFileExtension As String
        ' The extension is the text after the last dot, e.g. "Readme.TXT" gives "TXT"; a name with
        ' no dot, such as "Makefile", is taken whole.
        strFileExtension = Mid(strFileName, InStrRev(strFileName, ".") + 1)

        On Error Resume Next
        Select Case LCase(strFileExtension)
            ' Matching is case-insensitive through LCase; listed extensions get image 3 and all
            ' others image 4.
            Case "asp", "asa", "inc", "css", "shtml", "txt", "htm", "html", "lst", "log", "ini", "inf", ""
                'Text file...
                Return 3
            Case Else
                Return 4
        End Select
    End Function

    Private Function FileExists(ByRef strFileName As String) As Boolean
        On Error GoTo ErrHand
        Dim nFileAttributes As FileAttribute

        ' GetAttr raises for a missing path. The jump to ErrHand leaves the default result, False.
        nFileAttributes = GetAttr(strFileName)
        ' True only when the path exists and is not a directory, so a folder with the chosen name
        ' does not count as an existing file.
        FileExists = ((nFileAttributes And FileAttribute.Directory) = 0)
        Exit Function
ErrHand:
    End Function
End Class
