// Stand-in for the native FTP client control, a COM object that cannot run here (there is no
// COM). It is its own connection-point container, so the window's handlers are reached the way the
// interop assembly joins them: through __CFtpClient_EventProvider and __CFtpClient_SinkHelper.
// The FTP work is handed on to FluentFTP. Each method starts its operation and returns at once;
// every event is raised on the thread that made the client.
namespace FTP_Lib_ActiveX
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Linq;
    using System.Net;
    using System.Runtime.InteropServices.ComTypes;
    using System.Threading;
    using System.Threading.Tasks;
    using FluentFTP;
    using FluentFTP.Exceptions;

    public class CFtpClientClass : CFtpClient, IConnectionPointContainer, IConnectionPoint, IProgress<FtpProgress>
    {
        private readonly __CFtpClient_EventProvider m_Events;
        private readonly Dictionary<int, __CFtpClient> m_Sinks = new Dictionary<int, __CFtpClient>();
        private int m_LastCookie;
        private readonly SynchronizationContext m_Context = AsyncOperationManager.SynchronizationContext;
        private readonly AsyncFtpClient m_Client = new AsyncFtpClient();
        private CancellationTokenSource m_Cancel;
        // The state raised once the running operation's data connection is up, if it has one.
        private FtpSessionStates? m_Transfer;
        private int m_ListingBytes;

        public CFtpClientClass()
        {
            m_Events = new __CFtpClient_EventProvider(this);
            m_Client.Config.LogUserName = true;
            m_Client.Config.SelfConnectMode = FtpSelfConnectMode.Never;
            m_Client.LegacyLogger = Log;
        }

        public string FtpServer { get; set; }
        public int FtpPort { get; set; }
        public string UserName { get; set; }
        public string Password { get; set; }
        public int TimeOut { get; set; }
        public bool PassiveMode { get; set; }
        public TransferModes TransferMode { get; set; }
        public bool Busy { get; private set; }
        public FtpSessionStates FtpSessionState { get; private set; }
        public string CurrentDirectory { get; private set; } = "";
        public IReadOnlyCollection<CFtpFile> CurrentDirectoryFiles { get; private set; } = new CFtpFile[0];

        public void Connect()
        {
            m_Client.Host = FtpServer;
            m_Client.Port = FtpPort;
            m_Client.Credentials = new NetworkCredential(UserName, Password);
            m_Client.Config.ConnectTimeout = TimeOut * 1000;
            SetState(FtpSessionStates.ftpConnectingToAddress);
            Message("Connecting to " + FtpServer + ":" + FtpPort + "...", SessionProtocolMessageTypes.spmInfo);
            Run(async token =>
            {
                await m_Client.Connect(token);
                CurrentDirectory = await m_Client.GetWorkingDirectory(token);
            }, (sink, status) => sink.OnConnect(status));
        }

        public void QuitSession()
        {
            CheckConnection();
            Run(token => m_Client.Disconnect(token), (sink, status) => sink.OnQuitSession(status));
        }

        // Drops the connection without QUIT.
        public void CloseControlConnection()
        {
            CheckConnection();
            m_Cancel?.Cancel();
            m_Client.Config.DisconnectWithQuit = false;
            m_Client.Disconnect().ContinueWith(task => Post(() =>
            {
                m_Client.Config.DisconnectWithQuit = true;
                SetState(FtpSessionStates.ftpClosed);
            }));
        }

        public void CancelAsyncMethod()
        {
            m_Cancel?.Cancel();
        }

        public void SetCurrentDirectory(string strPath)
        {
            SetState(FtpSessionStates.ftpChDir);
            Run(token => m_Client.SetWorkingDirectory(strPath, token), (sink, status) => sink.OnSetCurrentDirectory(status));
        }

        public void GetCurrentDirectory()
        {
            Run(async token => CurrentDirectory = await m_Client.GetWorkingDirectory(token), (sink, status) => sink.OnGetCurrentDirectory(status));
        }

        public void EnumFiles()
        {
            m_ListingBytes = 0;
            Run(async token => CurrentDirectoryFiles = (await m_Client.GetListing(CurrentDirectory, token))
                .Where(item => item.Name != "." && item.Name != "..")
                .Select(item => new CFtpFile { FileName = item.Name, FileSize = (int)item.Size, IsDirectory = item.Type == FtpObjectType.Directory, LastWriteTime = item.Modified })
                .ToList(),
                (sink, status) => sink.OnEnumFiles(status), FtpSessionStates.ftpRetrievingDirInfo, FtpSessionStates.ftpDirInfoRetrieved);
        }

        public void CreateDirectory(string strPath)
        {
            SetState(FtpSessionStates.ftpMKDir);
            Run(token => Command("MKD " + strPath, token), (sink, status) => sink.OnCreateDirectory(status));
        }

        public void RemoveDirectory(string strPath)
        {
            SetState(FtpSessionStates.ftpDirRemove);
            Run(token => Command("RMD " + strPath, token), (sink, status) => sink.OnRemoveDirectory(status));
        }

        public void DeleteFile(string strPath)
        {
            SetState(FtpSessionStates.ftpDeleteFile);
            Run(token => Command("DELE " + strPath, token), (sink, status) => sink.OnDeleteFile(status));
        }

        public void RenameFile(string strOldPath, string strNewPath)
        {
            SetState(FtpSessionStates.ftpRenameFile);
            Run(async token =>
            {
                await Command("RNFR " + strOldPath, token);
                await Command("RNTO " + strNewPath, token);
            }, (sink, status) => sink.OnRenameFile(status));
        }

        // True appends what the local file lacks, from its length; False writes a new local file.
        // Given progress to report, FluentFTP reads no more than the file's size, which an ASCII
        // transfer exceeds: ASCII downloads report none.
        public void DownloadFile(string strRemoteFile, string strLocalFile, bool blnAppendMode)
        {
            var mode = blnAppendMode ? FtpLocalExists.Resume : FtpLocalExists.Overwrite;
            var progress = TransferMode == TransferModes.tmASCII ? null : this;
            Run(async token => Check(await m_Client.DownloadFile(strLocalFile, strRemoteFile, mode, FtpVerify.None, progress, token)),
                (sink, status) => sink.OnDownloadFile(status), FtpSessionStates.ftpDownloading, FtpSessionStates.ftpDownloadComplete);
        }

        // 0 replaces the remote file. A start above 0, the remote file's size, sends the rest of the
        // local file from there and appends it: FluentFTP reads that size from the server.
        public void UploadFile(string strLocalFile, string strRemoteFile, int lngStartPosition)
        {
            var mode = lngStartPosition > 0 ? FtpRemoteExists.ResumeNoCheck : FtpRemoteExists.NoCheck;
            Run(async token => Check(await m_Client.UploadFile(strLocalFile, strRemoteFile, mode, false, FtpVerify.None, this, token)),
                (sink, status) => sink.OnUploadFile(status), FtpSessionStates.ftpUploading, FtpSessionStates.ftpUploadComplete);
        }

        // Runs an operation off this thread. Its messages, states and progress, then Busy going back
        // to False and its completion event, are raised here, in order.
        private void Run(Func<CancellationToken, Task> work, Action<__CFtpClient, AsyncResultStatusConstants> completed,
            FtpSessionStates? transfer = null, FtpSessionStates? transferComplete = null)
        {
            var cancel = m_Cancel = new CancellationTokenSource();
            Busy = true;
            m_Transfer = transfer;
            m_Client.Config.DataConnectionType = PassiveMode ? FtpDataConnectionType.PASV : FtpDataConnectionType.PORT;
            m_Client.Config.DownloadDataType = m_Client.Config.UploadDataType = TransferMode == TransferModes.tmASCII ? FtpDataType.ASCII : FtpDataType.Binary;
            m_Client.Config.ReadTimeout = m_Client.Config.DataConnectionConnectTimeout = m_Client.Config.DataConnectionReadTimeout = TimeOut * 1000;
            Task.Run(async () =>
            {
                try
                {
                    await work(cancel.Token);
                }
                finally
                {
                    // A cancelled transfer leaves the server's reply to it on the control
                    // connection. It is read here, so that the next command gets its own.
                    while (cancel.IsCancellationRequested && m_Client.IsConnected && m_Client.LastReply.Type == FtpResponseType.PositivePreliminary)
                    {
                        await m_Client.GetReply(CancellationToken.None);
                    }
                }
            }).ContinueWith(task =>
            {
                var status = StatusOf(task, cancel.Token);
                Post(() =>
                {
                    if (status == AsyncResultStatusConstants.arStatusOk && transferComplete != null)
                    {
                        SetState(transferComplete.Value);
                    }
                    SetState(m_Client.IsConnected ? FtpSessionStates.ftpReady : FtpSessionStates.ftpClosed);
                    Busy = false;
                    Raise(sink => completed(sink, status));
                });
            });
        }

        private AsyncResultStatusConstants StatusOf(Task task, CancellationToken token)
        {
            if (token.IsCancellationRequested)
            {
                return AsyncResultStatusConstants.arStatusCancel;
            }
            if (task.Exception == null)
            {
                return AsyncResultStatusConstants.arStatusOk;
            }
            var error = task.Exception.GetBaseException();
            // A reply from the server is already logged as an error.
            if (!(error is FtpCommandException))
            {
                Post(() => Message(error.Message, SessionProtocolMessageTypes.spmError));
            }
            for (var inner = error; inner != null; inner = inner.InnerException)
            {
                if (inner is TimeoutException)
                {
                    return AsyncResultStatusConstants.arStatusTimeOut;
                }
            }
            return AsyncResultStatusConstants.arStatusError;
        }

        private async Task Command(string command, CancellationToken token)
        {
            var reply = await m_Client.Execute(command, token);
            if (!reply.Success)
            {
                throw new FtpCommandException(reply);
            }
        }

        private static void Check(FtpStatus status)
        {
            if (status == FtpStatus.Failed)
            {
                throw new FtpException("The transfer failed.");
            }
        }

        private void CheckConnection()
        {
            if (!m_Client.IsConnected)
            {
                throw new InvalidOperationException("The control connection is not open.");
            }
        }

        // FluentFTP's log of the session, as it runs: commands, replies and notes go to the window,
        // and the lines that mark a step of the session raise its state.
        private void Log(FtpTraceLevel level, string line)
        {
            // Each line starts with a kind such as "Command:", padded to 10 characters.
            if (line.Length <= 10)
            {
                return;
            }
            var text = line.Substring(10);
            if (line.StartsWith("Listing:"))
            {
                var bytes = m_ListingBytes += text.Length + 2;
                Post(() => Progress(bytes));
            }
            else if (level != FtpTraceLevel.Verbose)
            {
                Post(() => LogLine(line.Substring(0, 10).Trim(), text, level));
            }
        }

        private void LogLine(string kind, string text, FtpTraceLevel level)
        {
            var word = text.Split(' ')[0];
            if (kind == "Command:")
            {
                Message(text, SessionProtocolMessageTypes.spmOutgoingMessage);
                if (word == "USER")
                {
                    SetState(FtpSessionStates.ftpLoggingIn);
                }
                else if (m_Transfer != null && (word == "PASV" || word == "EPSV" || word == "PORT" || word == "EPRT"))
                {
                    SetState(FtpSessionStates.ftpEstablishingDataConnection);
                }
            }
            else if (kind == "Response:")
            {
                Message(text, text.StartsWith("4") || text.StartsWith("5") ? SessionProtocolMessageTypes.spmError : SessionProtocolMessageTypes.spmIncomingMessage);
                if (word == "220")
                {
                    SetState(FtpSessionStates.ftpConnected);
                }
                else if (word == "230")
                {
                    SetState(FtpSessionStates.ftpUserLoggedIn);
                }
                else if (m_Transfer != null && (word == "125" || word == "150"))
                {
                    SetState(FtpSessionStates.ftpDataConnectionEstablished);
                    SetState(m_Transfer.Value);
                }
            }
            else
            {
                Message(text, level >= FtpTraceLevel.Warn ? SessionProtocolMessageTypes.spmError : SessionProtocolMessageTypes.spmInfo);
            }
        }

        void IProgress<FtpProgress>.Report(FtpProgress value)
        {
            Post(() => Progress((int)value.TransferredBytes));
        }

        private void Post(Action action)
        {
            m_Context.Post(state => action(), null);
        }

        private void SetState(FtpSessionStates state)
        {
            FtpSessionState = state;
            Raise(sink => sink.OnStateChange(state));
        }

        private void Message(string text, SessionProtocolMessageTypes type)
        {
            Raise(sink => sink.SessionProtocolMessage(text, type));
        }

        private void Progress(int bytes)
        {
            Raise(sink => sink.OnDataTransferProgress(bytes));
        }

        // The connection point of __CFtpClient, and of no other interface.
        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            // Any interface other than __CFtpClient gives null here with no error, whereas a COM
            // connection-point container answers it with CONNECT_E_NOCONNECTION.
            ppCP = riid == typeof(__CFtpClient).GUID ? this : null;
        }

        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum)
        {
            throw new NotImplementedException();
        }

        public void Advise(object pUnkSink, out int pdwCookie)
        {
            pdwCookie = ++m_LastCookie;
            // A sink that does not implement __CFtpClient fails this cast with an
            // InvalidCastException here, whereas a COM connection point refuses it by returning
            // CONNECT_E_CANNOTCONNECT.
            m_Sinks.Add(pdwCookie, (__CFtpClient)pUnkSink);
        }

        public void Unadvise(int dwCookie)
        {
            // An unknown or already removed cookie is silently ignored here, whereas a COM
            // connection point returns CONNECT_E_NOCONNECTION for a cookie that names no
            // connection.
            m_Sinks.Remove(dwCookie);
        }

        public void GetConnectionInterface(out Guid pIID)
        {
            pIID = typeof(__CFtpClient).GUID;
        }

        public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC)
        {
            ppCPC = this;
        }

        public void EnumConnections(out IEnumConnections ppEnum)
        {
            throw new NotImplementedException();
        }

        // Removing the last handler ends, once its sink is unadvised, in Marshal.ReleaseComObject on
        // this connection point, which refuses a managed object. The provider keeps this connection
        // point and an empty list, so later handlers are advised here as before.
        private static void Remove(Action remove)
        {
            try
            {
                remove();
            }
            catch (ArgumentException)
            {
            }
        }

        private void Raise(Action<__CFtpClient> raise)
        {
            foreach (var sink in new List<__CFtpClient>(m_Sinks.Values))
            {
                raise(sink);
            }
        }

        public event __CFtpClient_OnConnectEventHandler OnConnect
        {
            add { m_Events.add_OnConnect(value); }
            remove { Remove(() => m_Events.remove_OnConnect(value)); }
        }

        public event __CFtpClient_OnCreateDirectoryEventHandler OnCreateDirectory
        {
            add { m_Events.add_OnCreateDirectory(value); }
            remove { Remove(() => m_Events.remove_OnCreateDirectory(value)); }
        }

        public event __CFtpClient_OnDeleteFileEventHandler OnDeleteFile
        {
            add { m_Events.add_OnDeleteFile(value); }
            remove { Remove(() => m_Events.remove_OnDeleteFile(value)); }
        }

        public event __CFtpClient_OnGetCurrentDirectoryEventHandler OnGetCurrentDirectory
        {
            add { m_Events.add_OnGetCurrentDirectory(value); }
            remove { Remove(() => m_Events.remove_OnGetCurrentDirectory(value)); }
        }

        public event __CFtpClient_OnSetCurrentDirectoryEventHandler OnSetCurrentDirectory
        {
            add { m_Events.add_OnSetCurrentDirectory(value); }
            remove { Remove(() => m_Events.remove_OnSetCurrentDirectory(value)); }
        }

        public event __CFtpClient_OnRemoveDirectoryEventHandler OnRemoveDirectory
        {
            add { m_Events.add_OnRemoveDirectory(value); }
            remove { Remove(() => m_Events.remove_OnRemoveDirectory(value)); }
        }

        public event __CFtpClient_OnRenameFileEventHandler OnRenameFile
        {
            add { m_Events.add_OnRenameFile(value); }
            remove { Remove(() => m_Events.remove_OnRenameFile(value)); }
        }

        public event __CFtpClient_OnDownloadFileEventHandler OnDownloadFile
        {
            add { m_Events.add_OnDownloadFile(value); }
            remove { Remove(() => m_Events.remove_OnDownloadFile(value)); }
        }

        public event __CFtpClient_OnUploadFileEventHandler OnUploadFile
        {
            add { m_Events.add_OnUploadFile(value); }
            remove { Remove(() => m_Events.remove_OnUploadFile(value)); }
        }

        public event __CFtpClient_OnEnumFilesEventHandler OnEnumFiles
        {
            add { m_Events.add_OnEnumFiles(value); }
            remove { Remove(() => m_Events.remove_OnEnumFiles(value)); }
        }

        public event __CFtpClient_OnDataTransferProgressEventHandler OnDataTransferProgress
        {
            add { m_Events.add_OnDataTransferProgress(value); }
            remove { Remove(() => m_Events.remove_OnDataTransferProgress(value)); }
        }

        public event __CFtpClient_SessionProtocolMessageEventHandler SessionProtocolMessage
        {
            add { m_Events.add_SessionProtocolMessage(value); }
            remove { Remove(() => m_Events.remove_SessionProtocolMessage(value)); }
        }

        public event __CFtpClient_OnStateChangeEventHandler OnStateChange
        {
            add { m_Events.add_OnStateChange(value); }
            remove { Remove(() => m_Events.remove_OnStateChange(value)); }
        }

        public event __CFtpClient_OnQuitSessionEventHandler OnQuitSession
        {
            add { m_Events.add_OnQuitSession(value); }
            remove { Remove(() => m_Events.remove_OnQuitSession(value)); }
        }
    }
}
