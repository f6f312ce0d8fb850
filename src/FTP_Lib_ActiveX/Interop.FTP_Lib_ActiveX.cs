/*
 * Declares the managed shape of a COM dispatch-only callback interface for an FTP client
 * component, along with one delegate type for each of its callbacks. Each interface method is
 * matched to its COM counterpart by its DispId, not by name or position, so those numbers must
 * stay as they are. Ten callbacks report the outcome of an asynchronous operation as an
 * AsyncResultStatusConstants value. The others carry a transferred byte count, a protocol message
 * with its type, or a new session state. Warning 1591, about public members without XML doc
 * comments, is off for every declaration down to the restore at the end.
 */
#pragma warning disable 1591

namespace FTP_Lib_ActiveX
{
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// ComImport together with the Guid ties this interface to an existing COM type, so the Guid
    /// must equal the identifier the COM side uses or the runtime will not bind to it.
    /// InterfaceIsIDispatch means calls go through IDispatch::Invoke with the DispId of each
    /// member, and the type library flags mark the interface as hidden, non-extensible and
    /// dispatchable.
    /// </summary>
    [global::System.Runtime.InteropServices.ComImportAttribute()]
    [global::System.Runtime.InteropServices.GuidAttribute("86AB102D-E392-4674-A875-76D17045FFE6")]
    [global::System.Runtime.InteropServices.InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIDispatch)]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface __CFtpClient
    {
        
        /// <summary>
        /// PreserveSig keeps each signature exactly as declared, and InternalCall leaves the method
        /// body to the runtime's COM binding. Each method here therefore has a void return and only
        /// In parameters.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(1)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnConnect([In()] AsyncResultStatusConstants AsyncResultStatus);
        
        /// <summary>
        /// Uses the same AsyncResultStatusConstants pattern as the other completion callbacks; only
        /// the DispId tells them apart on the dispatch side.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(2)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnCreateDirectory([In()] AsyncResultStatusConstants AsyncResultStatus);
        
        [global::System.Runtime.InteropServices.DispIdAttribute(3)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnDeleteFile([In()] AsyncResultStatusConstants AsyncResultStatus);
        
        [global::System.Runtime.InteropServices.DispIdAttribute(4)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnGetCurrentDirectory([In()] AsyncResultStatusConstants AsyncResultStatus);
        
        [global::System.Runtime.InteropServices.DispIdAttribute(5)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnSetCurrentDirectory([In()] AsyncResultStatusConstants AsyncResultStatus);
        
        [global::System.Runtime.InteropServices.DispIdAttribute(6)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnRemoveDirectory([In()] AsyncResultStatusConstants AsyncResultStatus);
        
        [global::System.Runtime.InteropServices.DispIdAttribute(7)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnRenameFile([In()] AsyncResultStatusConstants AsyncResultStatus);
        
        [global::System.Runtime.InteropServices.DispIdAttribute(8)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnDownloadFile([In()] AsyncResultStatusConstants AsyncResultStatus);
        
        /// <summary>
        /// DispId 9 pairs with DispId 8 above, so upload and download results arrive through
        /// separate callbacks even though both carry the same status type.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(9)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnUploadFile([In()] AsyncResultStatusConstants AsyncResultStatus);
        
        /// <summary>
        /// Reports only a status value. Any file list produced by the enumeration does not travel
        /// through this callback's arguments.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(10)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnEnumFiles([In()] AsyncResultStatusConstants AsyncResultStatus);
        
        /// <summary>
        /// The only callback with a plain number instead of a status: a 32-bit signed byte count.
        /// It cannot hold a value above int.MaxValue, 2,147,483,647.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(11)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnDataTransferProgress([In()] int lngBytesTransferred);
        
        /// <summary>
        /// The only two-argument callback. The message text is marshaled as a COM BSTR into a
        /// managed string, and the SessionProtocolMessageTypes value classifies it.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(12)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SessionProtocolMessage([In()] [MarshalAs(UnmanagedType.BStr)] string strMessage, [In()] SessionProtocolMessageTypes MessageType);
        
        /// <summary>
        /// Carries an FtpSessionStates value instead of a result status, so handlers receive the
        /// session's state rather than the outcome of an operation.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(13)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnStateChange([In()] FtpSessionStates SessionState);
        
        /// <summary>
        /// The last DispId, 14. Its delegate type appears with the others below.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(14)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnQuitSession([In()] AsyncResultStatusConstants AsyncResultStatus);
    }
    
    /// <summary>
    /// ComVisible(false) keeps these delegate types out of COM's view, so they are used only on the
    /// managed side. Each delegate's parameter list copies the interface method of the matching
    /// name, so a handler of that type fits that callback's arguments.
    /// </summary>
    [global::System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void __CFtpClient_OnConnectEventHandler([In()] AsyncResultStatusConstants AsyncResultStatus);
    
    [global::System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void __CFtpClient_OnCreateDirectoryEventHandler([In()] AsyncResultStatusConstants AsyncResultStatus);
    
    /// <summary>
    /// Matches OnDataTransferProgress, so its handlers get the same 32-bit byte count described on
    /// the interface.
    /// </summary>
    [global::System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void __CFtpClient_OnDataTransferProgressEventHandler([In()] int lngBytesTransferred);
    
    [global::System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void __CFtpClient_OnDeleteFileEventHandler([In()] AsyncResultStatusConstants AsyncResultStatus);
    
    [global::System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void __CFtpClient_OnDownloadFileEventHandler([In()] AsyncResultStatusConstants AsyncResultStatus);
    
    [global::System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void __CFtpClient_OnEnumFilesEventHandler([In()] AsyncResultStatusConstants AsyncResultStatus);
    
    [global::System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void __CFtpClient_OnGetCurrentDirectoryEventHandler([In()] AsyncResultStatusConstants AsyncResultStatus);
    
    [global::System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void __CFtpClient_OnQuitSessionEventHandler([In()] AsyncResultStatusConstants AsyncResultStatus);
    
    [global::System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void __CFtpClient_OnRemoveDirectoryEventHandler([In()] AsyncResultStatusConstants AsyncResultStatus);
    
    [global::System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void __CFtpClient_OnRenameFileEventHandler([In()] AsyncResultStatusConstants AsyncResultStatus);
    
    [global::System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void __CFtpClient_OnSetCurrentDirectoryEventHandler([In()] AsyncResultStatusConstants AsyncResultStatus);
    
    /// <summary>
    /// Matches OnStateChange and is the only delegate whose argument is an FtpSessionStates value.
    /// </summary>
    [global::System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void __CFtpClient_OnStateChangeEventHandler([In()] FtpSessionStates SessionState);
    
    [global::System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void __CFtpClient_OnUploadFileEventHandler([In()] AsyncResultStatusConstants AsyncResultStatus);
    
    /// <summary>
    /// Repeats the BStr marshaling of SessionProtocolMessage, so the text and message type arrive
    /// as a managed string and an enum value, in that order.
    /// </summary>
    [global::System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void __CFtpClient_SessionProtocolMessageEventHandler([In()] [MarshalAs(UnmanagedType.BStr)] string strMessage, [In()] SessionProtocolMessageTypes MessageType);
}
#pragma warning restore 1591
