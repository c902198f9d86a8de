/*
 * Wraps a COM capture control for .NET code. _cCam declares the control's methods, and cCamClass
 * is the creatable class whose extern members the runtime forwards to the COM object. cCam joins
 * those methods with the Error event, so `new cCam()` yields one object with both. The control
 * reports errors by calling the __cCam dispatch interface. A handler added to Error goes to
 * __cCam_EventProvider, which finds the control's connection point and advises one
 * __cCam_SinkHelper per handler, keeping each sink's cookie in a locked list and dropping the
 * connection point when the last handler is removed.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Collections;
using System.Threading;
using ComTypes = System.Runtime.InteropServices.ComTypes;
namespace Camera_Capture_ActiveX
{
    /// <summary>
    /// Dispatch-only source interface that the control calls on each advised sink; its type GUID is
    /// the id that __cCam_EventProvider.Init looks up.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [ComImport, Guid("9335747C-210E-4B95-9DB7-AA6D6E80E5F2"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface __cCam
    {
        /// <summary>
        /// Both arguments are in/out, so any value a handler writes into lErrNumber or sErrMessage
        /// is marshaled back to the control after the call.
        /// </summary>
        [DispId(1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), PreserveSig]
        void Error([In, Out] ref int lErrNumber, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sErrMessage);
    }

    /// <summary>
    /// One sink per subscribed handler; the control calls Error on it through the connection point,
    /// and the sink passes the call on to its delegate.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
    public sealed class __cCam_SinkHelper : __cCam
    {
        /// <summary>
        /// Cookie returned by Advise for this sink; remove_Error hands it to Unadvise to detach
        /// exactly this sink.
        /// </summary>
        public int m_dwCookie;
        /// <summary>
        /// The handler this sink forwards to; remove_Error finds the sink to drop by comparing this
        /// field with the handler being removed.
        /// </summary>
        public __cCam_ErrorEventHandler m_ErrorDelegate;
        public void Error([In, Out] ref int lErrNumber, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sErrMessage)
        {
            // add_Error sets the delegate only after Advise returns, so an event arriving in that
            // gap finds null here and is ignored rather than throwing.
            if (m_ErrorDelegate != null)
            {
                // Passed by ref, so the handler's changes reach the control's own variables.
                m_ErrorDelegate(ref lErrNumber, ref sErrMessage);
            }
        }

        internal __cCam_SinkHelper()
        {
            m_dwCookie = 0;
            m_ErrorDelegate = null;
        }
    }


    /// <summary>
    /// Dual interface listing the control's methods; cCamClass repeats each member with the same
    /// DispId, one for one.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable), Guid("71F731CE-DA5D-45FA-AA19-6F2F0B29B43D")]
    public interface _cCam
    {
        [DispId(0x60030001), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        VBA.Collection GetDrivers();
        [DispId(0x60030002), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetDriverXVal([In] int lIndex);
        [DispId(0x60030003), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int GetDriversX();
        [DispId(0x60030004), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool ConnectDriver([In] int lDriverIndex);
        [DispId(0x60030005), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int Init([In, Optional, MarshalAs(UnmanagedType.BStr)] string sKey);
        [DispId(0x60030006), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int DeInit();
        [DispId(0x60030007), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool SetCapFile([In, MarshalAs(UnmanagedType.BStr)] string sFileName);
        [DispId(0x60030008), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool SetVidFileAs();
        [DispId(0x60030009), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool PaletteLoad();
        [DispId(0x6003000a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool PaletteSave();
        [DispId(0x6003000b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool SaveSingleFrame([In, MarshalAs(UnmanagedType.BStr)] string sFileName);
        [DispId(0x6003000c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool SetAudioFormatDlg();
        [DispId(0x6003000d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool SetFormat();
        [DispId(0x6003000e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool SetSource();
        [DispId(0x6003000f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool SetDisplay();
        [DispId(0x60030010), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool SetCompression();
        /// <summary>
        /// Every parameter is optional and in/out; a caller that omits one gets the listed default
        /// (15, false, 30, true for the next five flags, -1), and the control may write new values
        /// back.
        /// </summary>
        [DispId(0x60030011), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool Capture([In, Out, Optional, DefaultParameterValue(15)] ref int lFps, [In, Out, Optional, DefaultParameterValue(false)] ref bool bLimitSec, [In, Out, Optional, DefaultParameterValue(30)] ref int lLimitSec, [In, Out, Optional, DefaultParameterValue(true)] ref bool bCaptureAudio, [In, Out, Optional, DefaultParameterValue(true)] ref bool bUserHitOKToCapture, [In, Out, Optional, DefaultParameterValue(true)] ref bool bAbortLeftMouse, [In, Out, Optional, DefaultParameterValue(true)] ref bool bAbortRightMouse, [In, Out, Optional, DefaultParameterValue(true)] ref bool bAVStreamMaster, [In, Out, Optional, DefaultParameterValue(-1)] ref int lIndexSize);
    }

    /// <summary>
    /// Lets `new cCam()` create the coclass and expose both the methods and the Error event.
    /// </summary>
    [ComImport, CoClass(typeof(cCamClass)), Guid("71F731CE-DA5D-45FA-AA19-6F2F0B29B43D")]
    public interface cCam : _cCam, __cCam_Event
    {
    }

    /// <summary>
    /// Event side of cCam; the runtime hands a subscription to Error to the provider named here.
    /// </summary>
    [ComEventInterface(typeof(__cCam), typeof(__cCam_EventProvider)), TypeLibType(TypeLibTypeFlags.FHidden), ComVisible(false)]
    public interface __cCam_Event
    {
        event __cCam_ErrorEventHandler Error;
    }

    /// <summary>
    /// The extern members have no body here: the runtime routes each call to the underlying COM
    /// object, and ComSourceInterfaces names __cCam as the interface the control raises events on.
    /// </summary>
    [ComImport, ComSourceInterfaces("Camera_Capture_ActiveX.__cCam\x0000\x0000"), ClassInterface(ClassInterfaceType.None), Guid("A8A338EC-7C4E-424E-9683-B69092AAB86C"), TypeLibType(TypeLibTypeFlags.FControl)]
    public class cCamClass : _cCam, cCam, __cCam_Event
    {
        [DispId(0x60030001), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern VBA.Collection GetDrivers();
        [DispId(0x60030002), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetDriverXVal([In] int lIndex);
        [DispId(0x60030003), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int GetDriversX();
        [DispId(0x60030004), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool ConnectDriver([In] int lDriverIndex);
        [DispId(0x60030005), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int Init([In, Optional, MarshalAs(UnmanagedType.BStr)] string sKey);
        [DispId(0x60030006), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int DeInit();
        [DispId(0x60030007), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool SetCapFile([In, MarshalAs(UnmanagedType.BStr)] string sFileName);
        [DispId(0x60030008), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool SetVidFileAs();
        [DispId(0x60030009), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool PaletteLoad();
        [DispId(0x6003000a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool PaletteSave();
        [DispId(0x6003000b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool SaveSingleFrame([In, MarshalAs(UnmanagedType.BStr)] string sFileName);
        [DispId(0x6003000c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool SetAudioFormatDlg();
        [DispId(0x6003000d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool SetFormat();
        [DispId(0x6003000e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool SetSource();
        [DispId(0x6003000f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool SetDisplay();
        [DispId(0x60030010), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool SetCompression();
        [DispId(0x60030011), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool Capture([In, Out, Optional, DefaultParameterValue(15)] ref int lFps, [In, Out, Optional, DefaultParameterValue(false)] ref bool bLimitSec, [In, Out, Optional, DefaultParameterValue(30)] ref int lLimitSec, [In, Out, Optional, DefaultParameterValue(true)] ref bool bCaptureAudio, [In, Out, Optional, DefaultParameterValue(true)] ref bool bUserHitOKToCapture, [In, Out, Optional, DefaultParameterValue(true)] ref bool bAbortLeftMouse, [In, Out, Optional, DefaultParameterValue(true)] ref bool bAbortRightMouse, [In, Out, Optional, DefaultParameterValue(true)] ref bool bAVStreamMaster, [In, Out, Optional, DefaultParameterValue(-1)] ref int lIndexSize);
        /// <summary>
        /// Adding or removing a handler here is passed by the runtime to __cCam_EventProvider, as
        /// named on __cCam_Event.
        /// </summary>
        public virtual extern event __cCam_ErrorEventHandler Error;
    }
    # region   Event Provider class

    internal sealed partial class __cCam_EventProvider : __cCam_Event, IDisposable
    {
        /// <summary>
        /// Null until the first add_Error and again after the last handler is removed; add_Error
        /// tests it to decide whether Init must run.
        /// </summary>
        private ComTypes.IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// The control's runtime wrapper, seen as a connection point container; set once in the
        /// constructor and used only by Init.
        /// </summary>
        private ComTypes.IConnectionPointContainer m_ConnectionPointContainer;

        /// <summary>
        /// Every advised sink together with its cookie. It is recreated by Init and set to null
        /// when the last sink goes.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;

        /// <summary>
        /// Runs lazily from add_Error, so a control that never gets an Error handler is never asked
        /// for a connection point.
        /// </summary>
        private void Init()
        {
            // FindConnectionPoint takes the interface id by ref, which is why it sits in a local
            // variable.
            Guid t_guid = typeof(__cCam).GUID;
            // A failing HRESULT from the control surfaces as an exception, which propagates out of
            // add_Error after the lock is released.
            m_ConnectionPointContainer.FindConnectionPoint(ref t_guid, out m_ConnectionPoint);
            // Starts a fresh list each time, which also replaces the null left by remove_Error
            // after the last handler.
            m_aEventSinkHelpers = new ArrayList();
        }
        public void add_Error(__cCam_ErrorEventHandler value)
        {
            // The lock on this provider serializes add and remove, so the list, cookies and
            // connection point change together.
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                // Each call makes its own sink, even for a handler already added, so the same
                // handler added twice is called twice per event.
                __cCam_SinkHelper sinkHelper = new __cCam_SinkHelper();
                int dwCookie = 0;
                // If Advise throws, the sink is never added to the list, so the list holds only
                // sinks the control has accepted.
                m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                sinkHelper.m_ErrorDelegate = value;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        public void remove_Error(__cCam_ErrorEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                // Null means no handler was ever added or the last one was already removed; then
                // removal does nothing.
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    int i = 0;
                    // Returning from inside try still runs finally, so the lock is released on
                    // this path too.
                    if (0 >= count)
                    {
                        return;
                    }
                    do
                    {
                        __cCam_SinkHelper sinkHelper = (__cCam_SinkHelper)m_aEventSinkHelpers[i];
                        // Delegate equality compares target and method, so a new delegate built
                        // from the same method and object matches the one that was added.
                        if (sinkHelper.m_ErrorDelegate != null && sinkHelper.m_ErrorDelegate.Equals(value))
                        {
                            // Removed from the list before Unadvise, so if Unadvise throws, the
                            // sink is already gone from the list.
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // count was read before RemoveAt. For example, count 1 means the list
                            // is now empty, so the connection point is released and nulled, and
                            // the next add_Error runs Init again.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            // Only the first matching sink is removed; a handler added twice needs
                            // two removals, and a handler with no match leaves everything
                            // unchanged.
                            break;
                        }
                        i++;
                    }
                    while (i < count);
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// The cast queries the COM object for IConnectionPointContainer and throws
        /// InvalidCastException if the control does not support it; finding the connection point
        /// waits until the first handler is added.
        /// </summary>
        public __cCam_EventProvider(object RCWObj)
        {
            m_ConnectionPointContainer = (ComTypes.IConnectionPointContainer)RCWObj;
        }

        /// <summary>
        /// Runs the finalizer's cleanup at once, then SuppressFinalize keeps the garbage collector
        /// from running it a second time.
        /// </summary>
        public void Dispose()
        {
            Finalize();
            GC.SuppressFinalize(this);
        }
    }

    #endregion
    /// <summary>
    /// Matches __cCam.Error parameter for parameter, so a sink can forward its arguments by ref
    /// unchanged.
    /// </summary>
    [ComVisible(false)]
    public delegate void __cCam_ErrorEventHandler([In, Out] ref int lErrNumber, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sErrMessage);
}
