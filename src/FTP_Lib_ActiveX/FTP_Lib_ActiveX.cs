/*
 * Declares the public side of an FTP client reached through COM: enums for outcomes, session
 * states, message kinds and transfer modes, the client interface with its settings, operations and
 * events, an interface of add_/remove_ pairs mirroring those events, and a small file-entry type.
 * The partial event provider at the end adds its teardown routine. That routine uses the same lock
 * and the same helper list that the add_ and remove_ methods in __CFtpClient_EventProvider.cs
 * maintain. The missing-XML-comment warning is off for the file and restored after the namespace.
 */
#pragma warning disable 1591

namespace FTP_Lib_ActiveX
{
    using System.Collections.Generic;
    
    
    /// <summary>
    /// Outcome handed to the completion handlers such as OnConnect or OnEnumFiles. The explicit
    /// numbers are what crosses the COM boundary, and since arStatusOk is 0, a default value of
    /// this enum reads as success.
    /// </summary>
    public enum AsyncResultStatusConstants
    {
        arStatusOk = 0,
        arStatusError = 1,
        arStatusCancel = 2,
        arStatusTimeOut = 3,
    }
    
    /// <summary>
    /// Delivered by OnStateChange and readable from FtpSessionState. The values run from 0 to 18
    /// without gaps, and it is these numbers, not the names, that travel over COM, so renumbering
    /// changes what a state means to the other side.
    /// </summary>
    public enum FtpSessionStates
    {
        ftpClosed = 0,
        ftpReady = 1,
        ftpConnectingToAddress = 2,
        ftpConnected = 3,
        ftpLoggingIn = 4,
        ftpUserLoggedIn = 5,
        ftpChDir = 6,
        ftpDeleteFile = 7,
        ftpDirRemove = 8,
        ftpMKDir = 9,
        ftpRenameFile = 10,
        ftpEstablishingDataConnection = 11,
        ftpDataConnectionEstablished = 12,
        ftpRetrievingDirInfo = 13,
        ftpDirInfoRetrieved = 14,
        ftpDownloading = 15,
        ftpDownloadComplete = 16,
        ftpUploading = 17,
        ftpUploadComplete = 18,
    }
    
    public enum SessionProtocolMessageTypes
    {
        spmInfo = 0,
        spmOutgoingMessage = 1,
        spmIncomingMessage = 2,
        spmError = 3,
    }
    
    /// <summary>
    /// Value type of CFtpClient.TransferMode; tmASCII is 0, so a zero-initialized TransferModes
    /// reads as tmASCII.
    /// </summary>
    public enum TransferModes
    {
        tmASCII = 0,
        tmImage = 1,
    }
    
    /// <summary>
    /// Subscription contract in accessor form: every CFtpClient event has an add_/remove_ pair
    /// taking the same handler type. __CFtpClient_EventProvider implements it by advising or
    /// unadvising one sink helper per handler.
    /// </summary>
    public interface __CFtpClient_Event
    {
        void add_OnConnect(__CFtpClient_OnConnectEventHandler handler);
        void remove_OnConnect(__CFtpClient_OnConnectEventHandler handler);

        void add_OnCreateDirectory(__CFtpClient_OnCreateDirectoryEventHandler handler);
        void remove_OnCreateDirectory(__CFtpClient_OnCreateDirectoryEventHandler handler);

        void add_OnDeleteFile(__CFtpClient_OnDeleteFileEventHandler handler);
        void remove_OnDeleteFile(__CFtpClient_OnDeleteFileEventHandler handler);

        void add_OnGetCurrentDirectory(__CFtpClient_OnGetCurrentDirectoryEventHandler handler);
        void remove_OnGetCurrentDirectory(__CFtpClient_OnGetCurrentDirectoryEventHandler handler);

        void add_OnSetCurrentDirectory(__CFtpClient_OnSetCurrentDirectoryEventHandler handler);
        void remove_OnSetCurrentDirectory(__CFtpClient_OnSetCurrentDirectoryEventHandler handler);

        void add_OnRemoveDirectory(__CFtpClient_OnRemoveDirectoryEventHandler handler);
        void remove_OnRemoveDirectory(__CFtpClient_OnRemoveDirectoryEventHandler handler);

        void add_OnRenameFile(__CFtpClient_OnRenameFileEventHandler handler);
        void remove_OnRenameFile(__CFtpClient_OnRenameFileEventHandler handler);

        void add_OnDownloadFile(__CFtpClient_OnDownloadFileEventHandler handler);
        void remove_OnDownloadFile(__CFtpClient_OnDownloadFileEventHandler handler);

        void add_OnUploadFile(__CFtpClient_OnUploadFileEventHandler handler);
        void remove_OnUploadFile(__CFtpClient_OnUploadFileEventHandler handler);

        void add_OnEnumFiles(__CFtpClient_OnEnumFilesEventHandler handler);
        void remove_OnEnumFiles(__CFtpClient_OnEnumFilesEventHandler handler);

        void add_OnDataTransferProgress(__CFtpClient_OnDataTransferProgressEventHandler handler);
        void remove_OnDataTransferProgress(__CFtpClient_OnDataTransferProgressEventHandler handler);

        void add_SessionProtocolMessage(__CFtpClient_SessionProtocolMessageEventHandler handler);
        void remove_SessionProtocolMessage(__CFtpClient_SessionProtocolMessageEventHandler handler);

        void add_OnStateChange(__CFtpClient_OnStateChangeEventHandler handler);
        void remove_OnStateChange(__CFtpClient_OnStateChangeEventHandler handler);

        void add_OnQuitSession(__CFtpClient_OnQuitSessionEventHandler handler);
        void remove_OnQuitSession(__CFtpClient_OnQuitSessionEventHandler handler);
    }
    
    /// <summary>
    /// The properties hold connection settings plus read-only session state, and the operation
    /// methods return void. The events report back: most carry an AsyncResultStatusConstants value,
    /// while progress carries an int, protocol messages carry text and its kind, and state changes
    /// carry an FtpSessionStates value.
    /// </summary>
    public interface CFtpClient
    {
        string FtpServer { get; set; }
        int FtpPort { get; set; }
        string UserName { get; set; }
        string Password { get; set; }
        int TimeOut { get; set; }
        bool PassiveMode { get; set; }
        TransferModes TransferMode { get; set; }
        bool Busy { get; }
        FtpSessionStates FtpSessionState { get; }
        string CurrentDirectory { get; }
        /// <summary>
        /// Typed as IReadOnlyCollection, so callers can count and enumerate the CFtpFile entries
        /// but cannot add or remove any.
        /// </summary>
        IReadOnlyCollection<CFtpFile> CurrentDirectoryFiles { get; }
        
        void Connect();
        void QuitSession();
        void CloseControlConnection();
        void CancelAsyncMethod();
        void SetCurrentDirectory(string strPath);
        void GetCurrentDirectory();
        void EnumFiles();
        void CreateDirectory(string strPath);
        void RemoveDirectory(string strPath);
        void DeleteFile(string strPath);
        void RenameFile(string strOldPath, string strNewPath);
        void DownloadFile(string strRemoteFile, string strLocalFile, bool blnAppendMode);
        void UploadFile(string strLocalFile, string strRemoteFile, int lngStartPosition);
        
        event __CFtpClient_OnConnectEventHandler OnConnect;
        event __CFtpClient_OnCreateDirectoryEventHandler OnCreateDirectory;
        event __CFtpClient_OnDeleteFileEventHandler OnDeleteFile;
        event __CFtpClient_OnGetCurrentDirectoryEventHandler OnGetCurrentDirectory;
        event __CFtpClient_OnSetCurrentDirectoryEventHandler OnSetCurrentDirectory;
        event __CFtpClient_OnRemoveDirectoryEventHandler OnRemoveDirectory;
        event __CFtpClient_OnRenameFileEventHandler OnRenameFile;
        event __CFtpClient_OnDownloadFileEventHandler OnDownloadFile;
        event __CFtpClient_OnUploadFileEventHandler OnUploadFile;
        event __CFtpClient_OnEnumFilesEventHandler OnEnumFiles;
        event __CFtpClient_OnDataTransferProgressEventHandler OnDataTransferProgress;
        event __CFtpClient_SessionProtocolMessageEventHandler SessionProtocolMessage;
        event __CFtpClient_OnStateChangeEventHandler OnStateChange;
        event __CFtpClient_OnQuitSessionEventHandler OnQuitSession;
    }
    
    /// <summary>
    /// One listed file or directory. Every setter is internal, so only code in this assembly fills
    /// in the four properties, and callers outside it only read them.
    /// </summary>
    public sealed class CFtpFile
    {
        public string FileName { get; internal set; }
        public int FileSize { get; internal set; }
        public bool IsDirectory { get; internal set; }
        public System.DateTime LastWriteTime { get; internal set; }
    }
    
    internal sealed partial class __CFtpClient_EventProvider
    {
        // Unadvises every sink helper that is still registered.
        private void Finalize()
        {
            // Same lock on this instance that every add_ and remove_ method takes, so teardown
            // cannot interleave with a subscription change.
            System.Threading.Monitor.Enter(this);
            try
            {
                // A null list means nothing is advised: no handler was ever added, the last one
                // was removed, or teardown already ran. A second call therefore does nothing.
                if (m_aEventSinkHelpers != null)
                {
                    foreach (__CFtpClient_SinkHelper helper in m_aEventSinkHelpers)
                    {
                        // Passes back the cookie saved when the helper was advised; after this the
                        // connection point stops calling that helper.
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                    }
                    // Clearing both fields returns the provider to its starting state: later
                    // remove_ calls find no list, and a later add_ call runs Init again.
                    m_ConnectionPoint = null;
                    m_aEventSinkHelpers = null;
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
    }
}
#pragma warning restore 1591
