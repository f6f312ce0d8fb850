// Stand-in for the native FTP client control, a COM object that cannot run here (there is no
// COM). It is its own connection-point container, so the window's handlers are reached the way the
// interop assembly joins them: through __CFtpClient_EventProvider and __CFtpClient_SinkHelper.
namespace FTP_Lib_ActiveX
{
    using System;
    using System.Collections.Generic;
    using System.Runtime.InteropServices.ComTypes;

    public class CFtpClientClass : CFtpClient, IConnectionPointContainer, IConnectionPoint
    {
        private readonly __CFtpClient_EventProvider m_Events;
        private readonly Dictionary<int, __CFtpClient> m_Sinks = new Dictionary<int, __CFtpClient>();
        private int m_LastCookie;

        public CFtpClientClass()
        {
            m_Events = new __CFtpClient_EventProvider(this);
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

        public void Connect() { throw new NotImplementedException(); }
        public void QuitSession() { throw new NotImplementedException(); }
        public void CloseControlConnection() { throw new NotImplementedException(); }
        public void CancelAsyncMethod() { throw new NotImplementedException(); }
        public void SetCurrentDirectory(string strPath) { throw new NotImplementedException(); }
        public void GetCurrentDirectory() { throw new NotImplementedException(); }
        public void EnumFiles() { throw new NotImplementedException(); }
        public void CreateDirectory(string strPath) { throw new NotImplementedException(); }
        public void RemoveDirectory(string strPath) { throw new NotImplementedException(); }
        public void DeleteFile(string strPath) { throw new NotImplementedException(); }
        public void RenameFile(string strOldPath, string strNewPath) { throw new NotImplementedException(); }
        public void DownloadFile(string strRemoteFile, string strLocalFile, bool blnNewFile) { throw new NotImplementedException(); }
        public void UploadFile(string strLocalFile, string strRemoteFile, int lngStartPosition) { throw new NotImplementedException(); }

        // The connection point of __CFtpClient, and of no other interface.
        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            ppCP = riid == typeof(__CFtpClient).GUID ? this : null;
        }

        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum)
        {
            throw new NotImplementedException();
        }

        public void Advise(object pUnkSink, out int pdwCookie)
        {
            pdwCookie = ++m_LastCookie;
            m_Sinks.Add(pdwCookie, (__CFtpClient)pUnkSink);
        }

        public void Unadvise(int dwCookie)
        {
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
