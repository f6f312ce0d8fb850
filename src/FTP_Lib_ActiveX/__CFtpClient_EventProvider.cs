/*
 * Bridges events from a COM connection point to .NET delegates. __CFtpClient_EventProvider wraps
 * the source's IConnectionPointContainer, and on the first subscription Init finds the connection
 * point for one fixed outgoing interface and creates the helper list. Each add_ call advises a
 * fresh __CFtpClient_SinkHelper holding only that handler, so the source calls every helper for
 * every event and each helper forwards only the event it was built for. Each remove_ call
 * unadvises the first helper holding an equal delegate, and removing the last one releases the
 * connection point so the next add_ starts again with Init.
 */
namespace FTP_Lib_ActiveX {
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Collections;

    /// <summary>
    /// ClassInterface None means no class interface is generated, so COM reaches the helper only
    /// through the __CFtpClient interface it implements. FHidden keeps the type out of normal
    /// type-library browsing.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class __CFtpClient_SinkHelper : __CFtpClient
    {

        /// <summary>
        /// One slot per event. Each add_ method in the provider sets exactly one of these fields on
        /// a new helper and leaves the other thirteen null, and the matching remove_ method finds
        /// its helper by reading that same field.
        /// </summary>
        public __CFtpClient_OnConnectEventHandler m_OnConnectDelegate = null;
        public __CFtpClient_OnCreateDirectoryEventHandler m_OnCreateDirectoryDelegate = null;
        public __CFtpClient_OnDeleteFileEventHandler m_OnDeleteFileDelegate = null;
        public __CFtpClient_OnGetCurrentDirectoryEventHandler m_OnGetCurrentDirectoryDelegate = null;
        public __CFtpClient_OnSetCurrentDirectoryEventHandler m_OnSetCurrentDirectoryDelegate = null;
        public __CFtpClient_OnRemoveDirectoryEventHandler m_OnRemoveDirectoryDelegate = null;
        public __CFtpClient_OnRenameFileEventHandler m_OnRenameFileDelegate = null;
        public __CFtpClient_OnDownloadFileEventHandler m_OnDownloadFileDelegate = null;
        public __CFtpClient_OnUploadFileEventHandler m_OnUploadFileDelegate = null;
        public __CFtpClient_OnEnumFilesEventHandler m_OnEnumFilesDelegate = null;
        public __CFtpClient_OnDataTransferProgressEventHandler m_OnDataTransferProgressDelegate = null;
        public __CFtpClient_SessionProtocolMessageEventHandler m_SessionProtocolMessageDelegate = null;
        public __CFtpClient_OnStateChangeEventHandler m_OnStateChangeDelegate = null;
        public __CFtpClient_OnQuitSessionEventHandler m_OnQuitSessionDelegate = null;

        /// <summary>
        /// Token returned by IConnectionPoint.Advise for this helper. The remove_ methods and
        /// teardown hand it back to Unadvise, so it must stay unchanged while the helper is
        /// advised.
        /// </summary>
        public int m_dwCookie = 0;

        /// <summary>
        /// Internal, so only this assembly creates helpers; the add_ methods do so just before
        /// advising them.
        /// </summary>
        internal __CFtpClient_SinkHelper()
        {
        }

        /// <summary>
        /// The COM source calls this on every helper for each OnConnect it raises. The null check
        /// drops the call on helpers advised for other events. For example, with three helpers for
        /// three different events, only one of the three invokes a handler.
        /// </summary>
        public void OnConnect(AsyncResultStatusConstants status)
        {
            if (m_OnConnectDelegate != null)
            {
                m_OnConnectDelegate(status);
            }
        }

        /// <summary>
        /// The handler runs synchronously on the thread the source used for this call, so the
        /// source's call does not return until the handler does.
        /// </summary>
        public void OnCreateDirectory(AsyncResultStatusConstants status)
        {
            if (m_OnCreateDirectoryDelegate != null)
            {
                m_OnCreateDirectoryDelegate(status);
            }
        }

        /// <summary>
        /// An exception thrown by the handler is not caught here and propagates out of this method
        /// toward the COM caller.
        /// </summary>
        public void OnDeleteFile(AsyncResultStatusConstants status)
        {
            if (m_OnDeleteFileDelegate != null)
            {
                m_OnDeleteFileDelegate(status);
            }
        }

        public void OnGetCurrentDirectory(AsyncResultStatusConstants status)
        {
            if (m_OnGetCurrentDirectoryDelegate != null)
            {
                m_OnGetCurrentDirectoryDelegate(status);
            }
        }

        public void OnSetCurrentDirectory(AsyncResultStatusConstants status)
        {
            if (m_OnSetCurrentDirectoryDelegate != null)
            {
                m_OnSetCurrentDirectoryDelegate(status);
            }
        }

        public void OnRemoveDirectory(AsyncResultStatusConstants status)
        {
            if (m_OnRemoveDirectoryDelegate != null)
            {
                m_OnRemoveDirectoryDelegate(status);
            }
        }

        public void OnRenameFile(AsyncResultStatusConstants status)
        {
            if (m_OnRenameFileDelegate != null)
            {
                m_OnRenameFileDelegate(status);
            }
        }

        public void OnDownloadFile(AsyncResultStatusConstants status)
        {
            if (m_OnDownloadFileDelegate != null)
            {
                m_OnDownloadFileDelegate(status);
            }
        }

        public void OnUploadFile(AsyncResultStatusConstants status)
        {
            if (m_OnUploadFileDelegate != null)
            {
                m_OnUploadFileDelegate(status);
            }
        }

        public void OnEnumFiles(AsyncResultStatusConstants status)
        {
            if (m_OnEnumFilesDelegate != null)
            {
                m_OnEnumFilesDelegate(status);
            }
        }

        /// <summary>
        /// Passes the progress number through unchanged; no scaling or range check happens here.
        /// </summary>
        public void OnDataTransferProgress(int progress)
        {
            if (m_OnDataTransferProgressDelegate != null)
            {
                m_OnDataTransferProgressDelegate(progress);
            }
        }

        /// <summary>
        /// Hands on both the text and its SessionProtocolMessageTypes kind in the order received.
        /// </summary>
        public void SessionProtocolMessage(string message, SessionProtocolMessageTypes messageType)
        {
            if (m_SessionProtocolMessageDelegate != null)
            {
                m_SessionProtocolMessageDelegate(message , messageType);
            }
        }

        /// <summary>
        /// Carries a FtpSessionStates value instead of an AsyncResultStatusConstants outcome;
        /// otherwise it follows the same null-check pattern.
        /// </summary>
        public void OnStateChange(FtpSessionStates state)
        {
            if (m_OnStateChangeDelegate != null)
            {
                m_OnStateChangeDelegate(state);
            }
        }

        public void OnQuitSession(AsyncResultStatusConstants status)
        {
            if (m_OnQuitSessionDelegate != null)
            {
                m_OnQuitSessionDelegate(status);
            }
        }
    }

    internal sealed partial class __CFtpClient_EventProvider : __CFtpClient_Event, IDisposable
    {
        /// <summary>
        /// Set once by the constructor and read only by Init to look up the connection point.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Helpers currently advised, in subscription order. It is null until the first add_ and
        /// again after the last remove_ or teardown, and is set and cleared together with
        /// m_ConnectionPoint.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// A null value here is what makes each add_ method call Init before advising.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Looks up the connection point and starts an empty helper list. Callers hold the lock and
        /// call it only while m_ConnectionPoint is null.
        /// </summary>
        private void Init()
        {
            IConnectionPoint pCP;
            // Identifier of the outgoing interface to look up; the container must offer a
            // connection point for it.
            Guid tmp = new Guid("86AB102D-E392-4674-A875-76D17045FFE6");
            // A failing HRESULT from the container surfaces as an exception before either field is
            // assigned. The provider then stays uninitialized, and the next add_ of any event
            // tries the lookup again.
            m_ConnectionPointContainer.FindConnectionPoint(ref tmp, out pCP);
            m_ConnectionPoint = pCP;
            m_aEventSinkHelpers = new ArrayList();
        }

        /// <summary>
        /// Each handler gets its own sink helper and its own Advise call. Adding the same handler
        /// twice therefore yields two helpers, two cookies and two invocations of it per event.
        /// </summary>
        public void add_OnConnect(__CFtpClient_OnConnectEventHandler handler)
        {
            // Locks on the provider itself; every add_, every remove_ and teardown use this one
            // lock.
            System.Threading.Monitor.Enter(this);
            try
            {
                // The connection point is looked up lazily, on the first subscription and again
                // after the last helper has been removed.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                // A new helper is made even when helpers for other events already exist;
                // subscriptions share nothing but the list and the connection point.
                var helper = new __CFtpClient_SinkHelper();
                int cookie;
                // Registers the helper with the COM source, which from now on calls it for every
                // event. If Advise throws, the finally block still releases the lock and the
                // helper never reaches the list.
                m_ConnectionPoint.Advise(helper, out cookie);
                // Stored so that remove_OnConnect and teardown can later unadvise exactly this
                // registration.
                helper.m_dwCookie = cookie;
                // A null handler still gets an advised helper. That helper forwards nothing, and
                // no remove_ call can match it because matching skips null slots.
                helper.m_OnConnectDelegate = handler;
                // Only listed helpers can be found by remove_OnConnect and by teardown.
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Unsubscribes the first listed helper whose OnConnect delegate equals handler. Example:
        /// with a list of [A(h1), B(other event), C(h1)], removing h1 unadvises and unlists A, and
        /// C stays until a second call.
        /// </summary>
        public void remove_OnConnect(__CFtpClient_OnConnectEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                // A null list means there are no subscriptions at all, so the call returns without
                // effect. An unmatched handler likewise changes nothing and raises no error.
                if (m_aEventSinkHelpers != null)
                {
                    int helperIndex, nHelpers;
                    // Count taken before any removal. The break right after RemoveAt keeps the
                    // shrinking list from being indexed past its end, and nHelpers later tells
                    // whether the removed helper was the only one.
                    nHelpers = m_aEventSinkHelpers.Count;
                    for (helperIndex = 0; helperIndex < nHelpers; helperIndex++)
                    {
                        var helper = (__CFtpClient_SinkHelper)m_aEventSinkHelpers[helperIndex];
                        // Helpers advised for other events have a null OnConnect slot and fail the
                        // first test. Delegate equality compares target and method, so a new
                        // delegate over the same instance method still matches.
                        if ((helper.m_OnConnectDelegate != null) && (helper.m_OnConnectDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(helperIndex);
                            // Uses the cookie saved in add_OnConnect; after this the source stops
                            // calling this helper.
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // Here nHelpers equal to 1 means the list held only this helper, which
                            // is now gone. For example, with a single OnConnect handler and
                            // nothing else, the connection point is released; with any second
                            // subscription nHelpers is 2 and both fields stay.
                            if (nHelpers == 1)
                            {
                                // Releases the runtime wrapper's hold on the connection point
                                // before forgetting it; the next add_ gets a fresh one through
                                // Init.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            // At most one helper goes per call, matching the one helper each add_
                            // call created.
                            break;
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same steps as add_OnConnect, with the handler placed in the OnCreateDirectory slot.
        /// Helpers for different events share one list and one connection point, so one OnConnect
        /// and one OnCreateDirectory subscription give a list of two helpers with two distinct
        /// cookies.
        /// </summary>
        public void add_OnCreateDirectory(__CFtpClient_OnCreateDirectoryEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                var helper = new __CFtpClient_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnCreateDirectoryDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Searches the shared list, so the release branch fires only when this helper is the last
        /// subscription of any event. Removing the OnCreateDirectory handler while an OnConnect
        /// helper remains keeps the connection point.
        /// </summary>
        public void remove_OnCreateDirectory(__CFtpClient_OnCreateDirectoryEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int helperIndex, nHelpers;
                    nHelpers = m_aEventSinkHelpers.Count;
                    for (helperIndex = 0; helperIndex < nHelpers; helperIndex++)
                    {
                        var helper = (__CFtpClient_SinkHelper)m_aEventSinkHelpers[helperIndex];
                        if ((helper.m_OnCreateDirectoryDelegate != null) && (helper.m_OnCreateDirectoryDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(helperIndex);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (nHelpers == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// The source also calls this helper's other thirteen methods, which do nothing because
        /// their slots stay null.
        /// </summary>
        public void add_OnDeleteFile(__CFtpClient_OnDeleteFileEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                var helper = new __CFtpClient_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnDeleteFileDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// A helper created for another event never matches here, because its OnDeleteFile slot is
        /// null. With no match, the list and the connection point are left as they were.
        /// </summary>
        public void remove_OnDeleteFile(__CFtpClient_OnDeleteFileEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int helperIndex, nHelpers;
                    nHelpers = m_aEventSinkHelpers.Count;
                    for (helperIndex = 0; helperIndex < nHelpers; helperIndex++)
                    {
                        var helper = (__CFtpClient_SinkHelper)m_aEventSinkHelpers[helperIndex];
                        if ((helper.m_OnDeleteFileDelegate != null) && (helper.m_OnDeleteFileDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(helperIndex);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (nHelpers == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// If Init throws on this first subscription, nothing is listed and m_ConnectionPoint stays
        /// null, so a later add_ of any event retries the lookup.
        /// </summary>
        public void add_OnGetCurrentDirectory(__CFtpClient_OnGetCurrentDirectoryEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                var helper = new __CFtpClient_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnGetCurrentDirectoryDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Helpers are checked in subscription order, so when the same handler was added twice, the
        /// earlier registration is unadvised first.
        /// </summary>
        public void remove_OnGetCurrentDirectory(__CFtpClient_OnGetCurrentDirectoryEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int helperIndex, nHelpers;
                    nHelpers = m_aEventSinkHelpers.Count;
                    for (helperIndex = 0; helperIndex < nHelpers; helperIndex++)
                    {
                        var helper = (__CFtpClient_SinkHelper)m_aEventSinkHelpers[helperIndex];
                        if ((helper.m_OnGetCurrentDirectoryDelegate != null) && (helper.m_OnGetCurrentDirectoryDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(helperIndex);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (nHelpers == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Because the null check and Init run under the provider lock, two threads subscribing at
        /// once cannot both see a null m_ConnectionPoint and run Init twice.
        /// </summary>
        public void add_OnSetCurrentDirectory(__CFtpClient_OnSetCurrentDirectoryEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                var helper = new __CFtpClient_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnSetCurrentDirectoryDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// The release branch nulls m_aEventSinkHelpers while still inside the loop. The immediate
        /// break keeps the loop from reading the cleared list.
        /// </summary>
        public void remove_OnSetCurrentDirectory(__CFtpClient_OnSetCurrentDirectoryEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int helperIndex, nHelpers;
                    nHelpers = m_aEventSinkHelpers.Count;
                    for (helperIndex = 0; helperIndex < nHelpers; helperIndex++)
                    {
                        var helper = (__CFtpClient_SinkHelper)m_aEventSinkHelpers[helperIndex];
                        if ((helper.m_OnSetCurrentDirectoryDelegate != null) && (helper.m_OnSetCurrentDirectoryDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(helperIndex);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (nHelpers == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Each call costs one Advise on the COM source and one list entry. For example, five
        /// subscriptions across all events give five helpers, and the source calls all five for
        /// each event it raises.
        /// </summary>
        public void add_OnRemoveDirectory(__CFtpClient_OnRemoveDirectoryEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                var helper = new __CFtpClient_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnRemoveDirectoryDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// RemoveAt and Unadvise both happen inside the lock, so no other add_ or remove_ sees the
        /// list and the connection point out of step.
        /// </summary>
        public void remove_OnRemoveDirectory(__CFtpClient_OnRemoveDirectoryEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int helperIndex, nHelpers;
                    nHelpers = m_aEventSinkHelpers.Count;
                    for (helperIndex = 0; helperIndex < nHelpers; helperIndex++)
                    {
                        var helper = (__CFtpClient_SinkHelper)m_aEventSinkHelpers[helperIndex];
                        if ((helper.m_OnRemoveDirectoryDelegate != null) && (helper.m_OnRemoveDirectoryDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(helperIndex);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (nHelpers == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// The cookie is assigned before the helper is listed, so every listed helper carries the
        /// cookie its own Advise returned.
        /// </summary>
        public void add_OnRenameFile(__CFtpClient_OnRenameFileEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                var helper = new __CFtpClient_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnRenameFileDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Equality also covers combined delegates. A handler built by combining two methods
        /// matches only a stored delegate with the same invocation list, not one holding either
        /// method alone.
        /// </summary>
        public void remove_OnRenameFile(__CFtpClient_OnRenameFileEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int helperIndex, nHelpers;
                    nHelpers = m_aEventSinkHelpers.Count;
                    for (helperIndex = 0; helperIndex < nHelpers; helperIndex++)
                    {
                        var helper = (__CFtpClient_SinkHelper)m_aEventSinkHelpers[helperIndex];
                        if ((helper.m_OnRenameFileDelegate != null) && (helper.m_OnRenameFileDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(helperIndex);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (nHelpers == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// The handler is stored as given; the helper invokes it inside its own OnDownloadFile, on
        /// the thread the source uses for that call.
        /// </summary>
        public void add_OnDownloadFile(__CFtpClient_OnDownloadFileEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                var helper = new __CFtpClient_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnDownloadFileDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// The connection point is released only when the list had a single entry. Otherwise it
        /// stays referenced for the remaining helpers of any event.
        /// </summary>
        public void remove_OnDownloadFile(__CFtpClient_OnDownloadFileEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int helperIndex, nHelpers;
                    nHelpers = m_aEventSinkHelpers.Count;
                    for (helperIndex = 0; helperIndex < nHelpers; helperIndex++)
                    {
                        var helper = (__CFtpClient_SinkHelper)m_aEventSinkHelpers[helperIndex];
                        if ((helper.m_OnDownloadFileDelegate != null) && (helper.m_OnDownloadFileDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(helperIndex);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (nHelpers == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same lock, lazy Init and one-helper-per-handler steps as every other add_ method, with
        /// only the OnUploadFile slot filled.
        /// </summary>
        public void add_OnUploadFile(__CFtpClient_OnUploadFileEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                var helper = new __CFtpClient_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnUploadFileDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// If the handler was never added, or was already removed, the loop finishes without a
        /// match and nothing is unadvised.
        /// </summary>
        public void remove_OnUploadFile(__CFtpClient_OnUploadFileEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int helperIndex, nHelpers;
                    nHelpers = m_aEventSinkHelpers.Count;
                    for (helperIndex = 0; helperIndex < nHelpers; helperIndex++)
                    {
                        var helper = (__CFtpClient_SinkHelper)m_aEventSinkHelpers[helperIndex];
                        if ((helper.m_OnUploadFileDelegate != null) && (helper.m_OnUploadFileDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(helperIndex);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (nHelpers == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Subscribing here does not touch existing helpers; their cookies and delegates stay as
        /// they were.
        /// </summary>
        public void add_OnEnumFiles(__CFtpClient_OnEnumFilesEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                var helper = new __CFtpClient_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnEnumFilesDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// After the last helper is removed, m_aEventSinkHelpers is null, so a repeated call with
        /// the same handler ends at the first null check.
        /// </summary>
        public void remove_OnEnumFiles(__CFtpClient_OnEnumFilesEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int helperIndex, nHelpers;
                    nHelpers = m_aEventSinkHelpers.Count;
                    for (helperIndex = 0; helperIndex < nHelpers; helperIndex++)
                    {
                        var helper = (__CFtpClient_SinkHelper)m_aEventSinkHelpers[helperIndex];
                        if ((helper.m_OnEnumFilesDelegate != null) && (helper.m_OnEnumFilesDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(helperIndex);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (nHelpers == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// A progress handler receives an int instead of a status, but the subscription steps are
        /// identical to those of the completion events.
        /// </summary>
        public void add_OnDataTransferProgress(__CFtpClient_OnDataTransferProgressEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                var helper = new __CFtpClient_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnDataTransferProgressDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Only the helper holding this progress handler is unadvised; completion-event helpers for
        /// the same operations remain advised.
        /// </summary>
        public void remove_OnDataTransferProgress(__CFtpClient_OnDataTransferProgressEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int helperIndex, nHelpers;
                    nHelpers = m_aEventSinkHelpers.Count;
                    for (helperIndex = 0; helperIndex < nHelpers; helperIndex++)
                    {
                        var helper = (__CFtpClient_SinkHelper)m_aEventSinkHelpers[helperIndex];
                        if ((helper.m_OnDataTransferProgressDelegate != null) && (helper.m_OnDataTransferProgressDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(helperIndex);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (nHelpers == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// The handler will receive two arguments, the message text and its kind, through the
        /// helper's SessionProtocolMessage method.
        /// </summary>
        public void add_SessionProtocolMessage(__CFtpClient_SessionProtocolMessageEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                var helper = new __CFtpClient_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_SessionProtocolMessageDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Matches on the SessionProtocolMessage slot, whose field name lacks the On prefix the
        /// other slots use.
        /// </summary>
        public void remove_SessionProtocolMessage(__CFtpClient_SessionProtocolMessageEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int helperIndex, nHelpers;
                    nHelpers = m_aEventSinkHelpers.Count;
                    for (helperIndex = 0; helperIndex < nHelpers; helperIndex++)
                    {
                        var helper = (__CFtpClient_SinkHelper)m_aEventSinkHelpers[helperIndex];
                        if ((helper.m_SessionProtocolMessageDelegate != null) && (helper.m_SessionProtocolMessageDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(helperIndex);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (nHelpers == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// State handlers are advised like the others, so each state change reaches every listed
        /// helper and is forwarded only by those holding a state handler.
        /// </summary>
        public void add_OnStateChange(__CFtpClient_OnStateChangeEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                var helper = new __CFtpClient_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnStateChangeDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removing the state handler does not end the session or change any state; it only stops
        /// delivery to this handler.
        /// </summary>
        public void remove_OnStateChange(__CFtpClient_OnStateChangeEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int helperIndex, nHelpers;
                    nHelpers = m_aEventSinkHelpers.Count;
                    for (helperIndex = 0; helperIndex < nHelpers; helperIndex++)
                    {
                        var helper = (__CFtpClient_SinkHelper)m_aEventSinkHelpers[helperIndex];
                        if ((helper.m_OnStateChangeDelegate != null) && (helper.m_OnStateChangeDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(helperIndex);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (nHelpers == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Last of the fourteen add_ methods; like the rest, it fills one slot on a new helper
        /// before listing it.
        /// </summary>
        public void add_OnQuitSession(__CFtpClient_OnQuitSessionEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                var helper = new __CFtpClient_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnQuitSessionDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Once every handler of every event has been removed, the connection point is released and
        /// the provider is back where the constructor left it.
        /// </summary>
        public void remove_OnQuitSession(__CFtpClient_OnQuitSessionEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int helperIndex, nHelpers;
                    nHelpers = m_aEventSinkHelpers.Count;
                    for (helperIndex = 0; helperIndex < nHelpers; helperIndex++)
                    {
                        var helper = (__CFtpClient_SinkHelper)m_aEventSinkHelpers[helperIndex];
                        if ((helper.m_OnQuitSessionDelegate != null) && (helper.m_OnQuitSessionDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(helperIndex);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (nHelpers == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Only casts and stores the container; no COM call happens until the first add_. An object
        /// that does not implement IConnectionPointContainer makes the cast throw
        /// InvalidCastException here.
        /// </summary>
        public __CFtpClient_EventProvider(Object container)
        {
            m_ConnectionPointContainer = (IConnectionPointContainer)container;
        }
        
        /// <summary>
        /// Runs the teardown in FTP_Lib_ActiveX.cs, which unadvises every listed helper under the
        /// lock, and then asks the garbage collector not to finalize this instance.
        /// </summary>
        public void Dispose()
        {
            Finalize();
            GC.SuppressFinalize(this);
        }
    }
}
