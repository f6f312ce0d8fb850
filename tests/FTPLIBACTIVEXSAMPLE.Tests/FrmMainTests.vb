Imports System.Drawing
Imports System.IO
Imports System.Threading
Imports FTP_LIB_ACTIVEX_SAMPLE
Imports FTP_Lib_ActiveX

''' <summary>
''' The window's jobs, each through frmMain as the program joins it, against pyftpdlib. The modal
''' boxes and dialogs that the window opens are answered from a timer, as a person would.
''' </summary>
Public Class FrmMainTests
    Implements IClassFixture(Of FtpServer), IDisposable

    ''' <summary>
    ''' Drives the main window end to end against a local FTP server. Each test seeds the server's
    ''' root folder, fills the window's fields and clicks its buttons with PerformClick. It then
    ''' waits until the client is no longer busy before checking the list, the log and the files on
    ''' disk. Dialogs and message boxes that the window opens are answered by a timer, which takes
    ''' replies in order from a queue that each test fills before the click that opens them. The
    ''' server fixture is shared by the whole class, so the constructor empties its root before
    ''' every test, and each test gets its own local folder and window.
    ''' </summary>
    Private ReadOnly m_Server As FtpServer
    Private ReadOnly m_Form As frmMain
    ''' <summary>
    ''' Each test gets its own local folder, named with a fresh GUID so runs never share files; the
    ''' save dialog opens here and Dispose deletes it.
    ''' </summary>
    Private ReadOnly m_Local As String = Path.Combine(Path.GetTempPath(), "local-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Replies are consumed first in, first out by AnswerDialog; they must be queued before the
    ''' click, because the modal box the click opens blocks until it is answered.
    ''' </summary>
    Private ReadOnly m_Replies As New Queue(Of String)
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread even while a modal dialog runs its own message
    ''' loop, which is how AnswerDialog reaches boxes that block the test.
    ''' </summary>
    Private ReadOnly m_Timer As New Windows.Forms.Timer With {.Interval = 50}

    Public Sub New(ByVal server As FtpServer)
        m_Server = server
        ' The fixture's root outlives each test, so leftovers from an earlier test are removed
        ' first: folders recursively, files one by one.
        For Each entry In Directory.GetFileSystemEntries(server.Root)
            If Directory.Exists(entry) Then Directory.Delete(entry, True) Else File.Delete(entry)
        Next
        Directory.CreateDirectory(m_Local)
        ' As Application.Run does, so that the client raises its events on this thread.
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        ' The timer is started before the form is shown, so even a box raised while it loads can
        ' be answered or closed.
        AddHandler m_Timer.Tick, AddressOf AnswerDialog
        m_Timer.Start()
        m_Form = New frmMain
        m_Form.Show()
        ' The file dialog opens in the test's own folder: Mono's dialog can hang making thumbnails
        ' of images elsewhere. The window's own prompts are answered; Mono's question whether to
        ' overwrite the chosen file, a box opened by the dialog's button and so out of this timer's
        ' reach, is left out.
        m_Form.CommonDialog1Save.InitialDirectory = m_Local
        m_Form.CommonDialog1Save.OverwritePrompt = False
    End Sub

    ''' <summary>
    ''' The timer stops before the window is disposed so no tick searches for dialogs over a
    ''' disposed form; the local folder, with anything downloaded into it, goes last.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        m_Timer.Dispose()
        m_Form.Dispose()
        Directory.Delete(m_Local, True)
    End Sub

    <Fact>
    Public Sub WindowLoadsAsTheProgramStartsItAndClosesCleanly()
        ' After Show, the window has two status-bar panels, three list columns and two transfer
        ' modes, with Image preselected.
        Assert.Equal(2, m_Form.StatusBar1.Items.Count)
        Assert.Equal({"File Name", "File Size (bytes)", "Last Modified"}, From c As ColumnHeader In m_Form.ListView1.Columns Select c.Text)
        Assert.Equal({"ASCII", "Image"}, m_Form.cboTransMode.Items.Cast(Of String)())
        Assert.Equal("Image", m_Form.cboTransMode.SelectedItem)
        Assert.IsType(Of CFtpClientClass)(m_Form.m_objFtpClient)

        ' Closing the window must release the client, leaving the field Nothing.
        m_Form.Close()
        Assert.Null(m_Form.m_objFtpClient)
    End Sub

    <Fact>
    Public Sub ConnectListsTheStartDirectoryWithSizesAndIcons()
        ' Seeds a folder, a file with an extension, one without, and a 1,234,567-byte file sized
        ' by SetLength, so that sizes and icons can be told apart.
        Directory.CreateDirectory(Path.Combine(m_Server.Root, "docs"))
        File.WriteAllText(Path.Combine(m_Server.Root, "readme.txt"), "hello")
        File.WriteAllText(Path.Combine(m_Server.Root, "README"), "hello")
        Using stream = File.Create(Path.Combine(m_Server.Root, "big.bin"))
            stream.SetLength(1234567)
        End Using

        Connect()

        Assert.Equal("/", m_Form.txtDir.Text)
        Assert.Equal("Ready", m_Form.StatusBar1.Items(1).Text)
        ' At the root there is no GoToParent entry.
        Assert.Null(m_Form.ListView1.Items("GoToParent"))
        ' Sizes are shown in digit groups separated by spaces: 1234567 becomes 1 234 567.
        Assert.Equal("1 234 567", Item("big.bin").SubItems(1).Text)
        ' Image index 2 is expected for the folder, 3 for readme.txt, and 4 for both big.bin and
        ' the extensionless README.
        Assert.Equal(4, Item("big.bin").ImageIndex)
        Assert.Equal(3, Item("readme.txt").ImageIndex)
        Assert.Equal(4, Item("README").ImageIndex)
        Assert.Equal(2, Item("docs").ImageIndex)
        ' Log colours are read by selecting each text's first occurrence; the sent command, the
        ' login reply and the connecting line are each expected in their own colour.
        Assert.Equal(ColorTranslator.FromOle(&H80000008), LogColour("USER demouser"))
        ' The log shows PASS followed by asterisks in place of the typed password.
        Assert.Contains("PASS ***", m_Form.RichTextBox1.Text)
        Assert.Equal(ColorTranslator.FromOle(&H4000), LogColour("230 "))
        Assert.Equal(ColorTranslator.FromOle(&HFF), LogColour("Connecting to 127.0.0.1"))
    End Sub

    <Fact>
    Public Sub WrongPasswordEndsConnectWithAnErrorAndLogsThe530Reply()
        Dim statuses As New List(Of AsyncResultStatusConstants)
        ' The handler is attached to the client the window already holds, before connecting, so it
        ' records the connect result.
        AddHandler m_Form.m_objFtpClient.OnConnect, Sub(status) statuses.Add(status)

        Connect("wrong")

        ' Exactly one connect result arrives, and it is an error; the failed login leaves the list
        ' empty.
        Assert.Equal(AsyncResultStatusConstants.arStatusError, statuses.Single())
        Assert.Equal(ColorTranslator.FromOle(&H400000), LogColour("530 "))
        Assert.Empty(m_Form.ListView1.Items)
    End Sub

    <Fact>
    Public Sub PassiveModeListsOverPasvAndActiveOverPort()
        File.WriteAllText(Path.Combine(m_Server.Root, "a.txt"), "a")
        Connect()
        ' The window starts in active mode, so the listing's data connection is announced with
        ' PORT.
        Assert.Contains("PORT ", m_Form.RichTextBox1.Text)
        Assert.DoesNotContain("PASV", m_Form.RichTextBox1.Text)

        ' As a click sets it: under Mono, setting Checked raises no CheckStateChanged.
        m_Form.chkPassMode.CheckState = CheckState.Checked
        ' Go re-lists the current directory, now over PASV.
        m_Form.cmdGo.PerformClick()
        WaitIdle()

        Assert.Contains("PASV", m_Form.RichTextBox1.Text)
        Assert.NotNull(Item("a.txt"))
    End Sub

    <Fact>
    Public Sub TransferModeDownloadsAsciiWithCrLfAndImageAsIs()
        File.WriteAllText(Path.Combine(m_Server.Root, "lines.txt"), "a" & vbLf & "b" & vbLf)
        Connect()

        Download("lines.txt", Path.Combine(m_Local, "image.txt"))
        ' Index 0 of the mode list is ASCII; Image was selected until here.
        m_Form.cboTransMode.SelectedIndex = 0
        Download("lines.txt", Path.Combine(m_Local, "ascii.txt"))

        ' Image keeps the server's LF endings byte for byte, while ASCII arrives with CRLF.
        Assert.Equal("a" & vbLf & "b" & vbLf, File.ReadAllText(Path.Combine(m_Local, "image.txt")))
        Assert.Equal("a" & vbCrLf & "b" & vbCrLf, File.ReadAllText(Path.Combine(m_Local, "ascii.txt")))
        Assert.Contains("TYPE A", m_Form.RichTextBox1.Text)
    End Sub

    <Fact>
    Public Sub GoListsTheTypedPathAndStopsOnAMissingOne()
        Directory.CreateDirectory(Path.Combine(m_Server.Root, "docs"))
        File.WriteAllText(Path.Combine(m_Server.Root, "docs", "inner.txt"), "x")
        Connect()

        m_Form.txtDir.Text = "/docs"
        m_Form.cmdGo.PerformClick()
        WaitIdle()
        Assert.Equal("/docs", m_Form.txtDir.Text)
        ' Below the root, the list gains a GoToParent entry with image index 1.
        Assert.Equal(1, m_Form.ListView1.Items("GoToParent").ImageIndex)
        Assert.NotNull(Item("inner.txt"))

        m_Form.txtDir.Text = "/missing"
        m_Form.cmdGo.PerformClick()
        WaitIdle()
        ' A missing directory empties the list and logs the server's 550 reply.
        Assert.Empty(m_Form.ListView1.Items)
        Assert.Equal(ColorTranslator.FromOle(&H400000), LogColour("550 "))
    End Sub

    <Fact>
    Public Sub FolderAndFileCommandsChangeTheServerAndRefreshTheList()
        File.WriteAllText(Path.Combine(m_Server.Root, "a.txt"), "a")
        Connect()

        ' An empty folder name is the reply here, and no MKD may be sent.
        Answer("")
        m_Form.cmdMakeFolder.PerformClick()
        Assert.DoesNotContain("MKD", m_Form.RichTextBox1.Text)

        Answer("made")
        m_Form.cmdMakeFolder.PerformClick()
        WaitIdle()
        Assert.Equal(2, Item("made").ImageIndex)

        ' The buttons act on the focused item, so focus is set rather than selection.
        Item("a.txt").Focused = True
        Answer("b.txt")
        m_Form.cmdRename.PerformClick()
        WaitIdle()
        Assert.True(File.Exists(Path.Combine(m_Server.Root, "b.txt")))
        Assert.NotNull(Item("b.txt"))

        Item("b.txt").Focused = True
        ' Delete is expected to ask nothing: no reply is queued, and any box shown would be closed
        ' by AnswerDialog.
        m_Form.cmdDeleteFile.PerformClick()
        WaitIdle()
        Assert.Null(Item("b.txt"))

        Item("made").Focused = True
        m_Form.cmdRemoveFolder.PerformClick()
        WaitIdle()
        ' With b.txt deleted and made removed, the root holds nothing, so the list is empty.
        Assert.Empty(m_Form.ListView1.Items)
        Assert.False(Directory.Exists(Path.Combine(m_Server.Root, "made")))

        ' With no entry in the list, the buttons that act on one do nothing.
        m_Form.cmdDeleteFile.PerformClick()
        m_Form.cmdRemoveFolder.PerformClick()
        Answer("c.txt")
        m_Form.cmdRename.PerformClick()
    End Sub

    <Fact>
    Public Sub DownloadReportsProgressAndItsPromptAppendsOrMakesANewFile()
        ' 300,000 random bytes from a fixed seed give the same content every run and make a
        ' partial or misplaced copy detectable.
        Dim data = New Byte(299999) {}
        Call New Random(1).NextBytes(data)
        File.WriteAllBytes(Path.Combine(m_Server.Root, "data.bin"), data)
        Dim local = Path.Combine(m_Local, "data.bin")
        Dim progress As New List(Of Integer)
        Connect()
        AddHandler m_Form.m_objFtpClient.OnDataTransferProgress, Sub(bytes) progress.Add(bytes)

        ' A cancelled save dialog downloads nothing.
        Item("data.bin").Focused = True
        ' No reply is queued, so AnswerDialog closes the save dialog, which counts as cancelling
        ' it.
        m_Form.cmdDownload.PerformClick()
        WaitIdle()
        Assert.DoesNotContain("RETR", m_Form.RichTextBox1.Text)

        Download("data.bin", local)
        Assert.Equal(data, File.ReadAllBytes(local))
        ' The largest progress value equals the whole 300,000 bytes.
        Assert.Equal(300000, progress.Max())
        Assert.Equal("The file data.bin was downloaded successfully.", m_Form.lblTransferInfo.Text)

        ' Yes appends what the local file lacks; No writes a new file.
        File.WriteAllBytes(local, New Byte(99999) {})
        ' With 100,000 zero bytes already local, Yes keeps those zeros and appends the server's
        ' bytes from offset 100,000 on, giving 300,000 in all.
        Download("data.bin", local, "Yes")
        Assert.Equal(New Byte(99999) {}.Concat(data.Skip(100000)), File.ReadAllBytes(local))

        File.WriteAllBytes(local, New Byte(99999) {})
        ' No to the same prompt discards the partial copy and downloads all 300,000 bytes.
        Download("data.bin", local, "No")
        Assert.Equal(data, File.ReadAllBytes(local))

        ' A local file as long: No to cancelling writes a new file.
        File.WriteAllBytes(local, New Byte(299999) {})
        Download("data.bin", local, "No")
        Assert.Equal(data, File.ReadAllBytes(local))
    End Sub

    <Fact>
    Public Sub CancelEndsTheRunningDownload()
        ' At the server's read and write limit of 524,288 bytes per second, 2,000,000 bytes take
        ' about 3.8 seconds, leaving time to cancel after the first progress event.
        Using stream = File.Create(Path.Combine(m_Server.Root, "slow.bin"))
            stream.SetLength(2000000)
        End Using
        Dim statuses As New List(Of AsyncResultStatusConstants)
        Connect()
        AddHandler m_Form.m_objFtpClient.OnDownloadFile, Sub(status) statuses.Add(status)
        ' Cancel is clicked from inside a progress event, while the transfer is running.
        AddHandler m_Form.m_objFtpClient.OnDataTransferProgress, Sub(bytes) m_Form.cmdCancel.PerformClick()

        Download("slow.bin", Path.Combine(m_Local, "slow.bin"))

        ' The download ends once, with a cancel status, leaving a shorter local file and a cleared
        ' transfer label.
        Assert.Equal(AsyncResultStatusConstants.arStatusCancel, statuses.Single())
        Assert.True(New FileInfo(Path.Combine(m_Local, "slow.bin")).Length < 2000000)
        Assert.Equal("", m_Form.lblTransferInfo.Text)

        ' The control connection is left ready for the next command.
        Answer("after")
        m_Form.cmdMakeFolder.PerformClick()
        WaitIdle()
        Assert.True(Directory.Exists(Path.Combine(m_Server.Root, "after")))
    End Sub

    <Fact>
    Public Sub QuitSessionSendsQuitAndThenHasNoSessionToQuit()
        File.WriteAllText(Path.Combine(m_Server.Root, "a.txt"), "a")
        Connect()
        ' QUIT is sent and the server's 221 reply is logged.
        m_Form.cmdQuitSession.PerformClick()
        WaitIdle()
        Assert.Contains("221 ", m_Form.RichTextBox1.Text)
        Assert.Equal("The control connection is closed", m_Form.StatusBar1.Items(1).Text)

        Answer("OK")
        ' With no session left, the second click must show a box for the queued OK to answer; an
        ' empty queue proves that it appeared.
        m_Form.cmdQuitSession.PerformClick()
        Assert.Empty(m_Replies)

        ' Connecting again lists each entry once.
        Connect()
        ' Only Fa.txt is listed: the new listing replaces the old one instead of adding to it.
        Assert.Equal({"Fa.txt"}, From i As ListViewItem In m_Form.ListView1.Items Select i.Name)
    End Sub

    <Fact>
    Public Sub CloseConnectionDropsItWithoutQuitAndThenHasNothingToClose()
        Connect()
        m_Form.cmdCloseConnection.PerformClick()
        ' The test waits for the session state to reach closed rather than for Busy to clear.
        WaitUntil(Function() m_Form.m_objFtpClient.FtpSessionState = FtpSessionStates.ftpClosed)
        ' Closing drops the connection without sending QUIT.
        Assert.DoesNotContain("QUIT", m_Form.RichTextBox1.Text)
        Assert.Equal("The control connection is closed", m_Form.StatusBar1.Items(1).Text)

        Answer("OK")
        m_Form.cmdCloseConnection.PerformClick()
        Assert.Empty(m_Replies)
    End Sub

    <Fact>
    Public Sub DoubleClickOpensAFolderAndTheParentEntryGoesBackUp()
        Directory.CreateDirectory(Path.Combine(m_Server.Root, "docs"))
        File.WriteAllText(Path.Combine(m_Server.Root, "docs", "inner.txt"), "x")
        Connect()

        ' Double-clicking a folder changes into it and lists it.
        DoubleClick(Item("docs"))
        Assert.Equal("/docs", m_Form.txtDir.Text)
        Assert.NotNull(Item("inner.txt"))

        ' The parent entry goes back up to the root, where that entry is no longer shown.
        DoubleClick(m_Form.ListView1.Items("GoToParent"))
        Assert.Equal("/", m_Form.txtDir.Text)
        Assert.NotNull(Item("docs"))
        Assert.Null(m_Form.ListView1.Items("GoToParent"))
    End Sub

    <Fact>
    Public Sub UploadSendsANewFileThenResumesReplacesOrCancelsOverAnExistingOne()
        Dim data = New Byte(99999) {}
        Call New Random(2).NextBytes(data)
        Dim local = Path.Combine(m_Local, "up.bin")
        Dim remote = Path.Combine(m_Server.Root, "up.bin")
        File.WriteAllBytes(local, data)
        Dim progress As New List(Of Integer)
        Connect()
        AddHandler m_Form.m_objFtpClient.OnDataTransferProgress, Sub(bytes) progress.Add(bytes)

        ' A new upload is expected to ask nothing, so only the path for the file dialog is queued.
        Upload(local)
        Assert.Equal(data, File.ReadAllBytes(remote))
        ' Digit-group spaces are removed so the size compares as a plain number.
        Assert.Equal("100000", Item("up.bin").SubItems(1).Text.Replace(" ", ""))
        Assert.Equal(100000, progress.Max())

        ' A shorter remote copy: Cancel leaves it, Yes resumes it.
        File.WriteAllBytes(remote, data.Take(40000).ToArray())
        ' Go refreshes the list after the server copy is shortened outside the window.
        m_Form.cmdGo.PerformClick()
        WaitIdle()
        ' Over 40,000 existing bytes, Cancel leaves the remote file as it is; Yes then resumes,
        ' and the remote file ends equal to the 100,000-byte local one.
        Upload(local, "Cancel")
        Assert.Equal(40000, New FileInfo(remote).Length)
        Upload(local, "Yes")
        Assert.Equal(data, File.ReadAllBytes(remote))

        ' One as long: Yes replaces it.
        Array.Reverse(data)
        File.WriteAllBytes(local, data)
        Upload(local, "Yes")
        Assert.Equal(data, File.ReadAllBytes(remote))
    End Sub

    ' Connects with the window's fields, answering the box that OnConnect shows, and waits for the
    ' listing.
    Private Sub Connect(Optional ByVal password As String = "YOUR_PASSWORD")
        m_Form.txtFtpHost.Text = "127.0.0.1"
        ' The fixture picks a free port when it starts, so it is copied in on each connect.
        m_Form.txtPortNumber.Text = CStr(m_Server.Port)
        m_Form.txtPassword.Text = password
        Answer("OK")
        m_Form.cmdConnect.PerformClick()
        WaitIdle()
    End Sub

    ' Downloads the list's entry to the local path, answering the save dialog, then the prompts.
    Private Sub Download(ByVal name As String, ByVal localPath As String, ParamArray answers As String())
        ' Focus picks the remote entry that the download button acts on.
        Item(name).Focused = True
        Transfer(m_Form.cmdDownload, localPath, answers)
    End Sub

    Private Sub Upload(ByVal localPath As String, ParamArray answers As String())
        Transfer(m_Form.cmdUpload, localPath, answers)
    End Sub

    Private Sub Transfer(ByVal button As Button, ByVal localPath As String, ByVal answers As String())
        ' The path answers the file dialog first, then the prompts follow in the order they
        ' appear.
        Answer(localPath)
        Answer(answers)
        button.PerformClick()
        WaitIdle()
    End Sub

    Private Sub DoubleClick(ByVal listItem As ListViewItem)
        listItem.Focused = True
        listItem.Selected = True
        ' The protected OnDoubleClick is called through reflection on Control to raise the list's
        ' DoubleClick as a real double click would.
        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(m_Form.ListView1, {EventArgs.Empty})
        WaitIdle()
    End Sub

    Private Function Item(ByVal name As String) As ListViewItem
        ' Items are keyed by F plus the entry's name; a missing key gives Nothing, which several
        ' tests assert.
        Return m_Form.ListView1.Items("F" & name)
    End Function

    Private Function LogColour(ByVal text As String) As Color
        Dim log = m_Form.RichTextBox1
        ' Only the first occurrence is found, so each text looked up must be unique in the log.
        Dim index = log.Text.IndexOf(text)
        Assert.True(index >= 0, text & " is not logged")
        log.Select(index, text.Length)
        Return log.SelectionColor
    End Function

    Private Sub Answer(ParamArray replies As String())
        For Each reply In replies
            m_Replies.Enqueue(reply)
        Next
    End Sub

    ' A message box is answered by the button of the reply's text; an input box or a file dialog by
    ' typing the reply, then OK or Save.
    Private Sub AnswerDialog(ByVal sender As Object, ByVal e As EventArgs)
        ' The last visible open form other than the window is taken as the dialog on top.
        Dim dialog = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f IsNot m_Form AndAlso f.Visible)
        If dialog Is Nothing Then Return
        ' A box that no reply expects is closed, so that the test fails rather than waits.
        If m_Replies.Count = 0 Then
            dialog.Close()
            Return
        End If
        Dim reply = m_Replies.Dequeue()
        Dim controls = dialog.Controls.Cast(Of Control)()
        ' A TextBox or an editable drop-down combo box takes the reply as typed text, and the
        ' button pressed becomes OK for a TextBox and Save for the combo box.
        Dim box = controls.FirstOrDefault(Function(c) TypeOf c Is TextBox OrElse TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)
        If box IsNot Nothing Then
            box.Text = reply
            reply = If(TypeOf box Is TextBox, "OK", "Save")
        End If
        ' First throws when no button carries the reply's text.
        controls.OfType(Of Button)().First(Function(b) b.Text = reply).PerformClick()
    End Sub

    Private Sub WaitIdle()
        ' Busy turning false is taken as the end of the client's current job.
        WaitUntil(Function() Not m_Form.m_objFtpClient.Busy)
    End Sub

    Private Sub WaitUntil(ByVal condition As Func(Of Boolean))
        ' The wait fails the test after 30 seconds; DoEvents lets the client's events and the
        ' dialog timer run on this thread meanwhile.
        Dim limit = Date.Now.AddSeconds(30)
        Do Until condition()
            Assert.True(Date.Now < limit, "timed out")
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub
End Class
