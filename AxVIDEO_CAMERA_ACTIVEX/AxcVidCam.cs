namespace AxVIDEO_CAMERA_ACTIVEX
{
    using AxHost = AxHosting.AxHost;
    using System;
    using System.Runtime.InteropServices;
    using VIDEO_CAMERA_ACTIVEX;
    
    
    /// <summary>
    ///An early-binding (strongly typed) AxHost wrapper class containing the object activeXControl. The AxHost class encapsulates ActiveX control functionality and frees the user from the some of the complexities of the native OLE COM interfaces.
    ///</summary>
    [System.Windows.Forms.AxHost.ClsidAttribute("{82c33824-0907-4cc8-9385-be1e25106c5a}")]
    [System.ComponentModel.DefaultEventAttribute("Error")]
    [System.ComponentModel.DesignTimeVisibleAttribute(true)]
    public class AxcVidCam : AxHost
    {
        /// <summary>
        /// The typed COM interface of the hosted control, set only in AttachInterfaces.
        /// </summary>
        private VIDEO_CAMERA_ACTIVEX._cVidCam ocx;
        private AxcVidCamEventMulticaster eventMulticaster;
        /// <summary>
        /// Keeps the event connection alive until DetachSink disconnects it.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;
        /// <summary>
        /// Managed subscribers to Error. It stays null when no one is subscribed.
        /// </summary>
        private __cVidCam_ErrorEventHandler errorHandlers;
        
        /// <summary>
        /// The GUID must match the ClsidAttribute above, or the host creates a different control.
        /// </summary>
        public AxcVidCam() : 
                base("82c33824-0907-4cc8-9385-be1e25106c5a")
        {
        }
        
        /// <summary>
        ///(Property AutoSizing of activeXControl)
        ///</summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [DispId(1073938456)]
        public virtual bool AutoSizing
        {
            get
            {
                // Every member checks the interface the same way. It is null until the host has
                // created the control and attached interfaces, and also if that attach failed.
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("AutoSizing", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.AutoSizing;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("AutoSizing", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The value is forwarded as is; any validation is left to the control.
                this.ocx.AutoSizing = value;
            }
        }
        
        public event __cVidCam_ErrorEventHandler Error
        {
            // Add and remove lock on the instance, so subscriptions from several threads cannot
            // lose a combined delegate.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                // Delegate.Combine with null yields the other delegate, so the first subscriber
                // needs no special case.
                this.errorHandlers = ((__cVidCam_ErrorEventHandler)(System.Delegate.Combine(this.errorHandlers, value)));
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                // Removing a handler that was never added leaves the list unchanged, and removing
                // the last handler yields null.
                this.errorHandlers = ((__cVidCam_ErrorEventHandler)(System.Delegate.Remove(this.errorHandlers, value)));
            }
        }
        
        /// <summary>
        ///(Method Capture of activeXControl)
        ///</summary>
        public virtual bool Capture()
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("Capture", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Nine Missing.Value entries, one for each optional parameter of the nine-argument
            // Capture. Late binding through reflection lets the control apply its own defaults. If
            // the interop signature gains or loses a parameter, this count must change or Invoke
            // throws a parameter count mismatch.
            object[] paramsArray = new object[] {
                    System.Reflection.Missing.Value,
                    System.Reflection.Missing.Value,
                    System.Reflection.Missing.Value,
                    System.Reflection.Missing.Value,
                    System.Reflection.Missing.Value,
                    System.Reflection.Missing.Value,
                    System.Reflection.Missing.Value,
                    System.Reflection.Missing.Value,
                    System.Reflection.Missing.Value};
            System.Type T = typeof(VIDEO_CAMERA_ACTIVEX._cVidCam);
            // The lookup by name finds a single method only while the interface has one Capture
            // member; an ambiguous lookup would throw.
            System.Reflection.MethodInfo m = T.GetMethod("Capture");
            // Invoke wraps any exception thrown by the control in a TargetInvocationException,
            // unlike the direct calls in the other methods.
            return (bool)m.Invoke(this.ocx, paramsArray);
        }
        
        /// <summary>
        ///(Method Capture of activeXControl)
        ///</summary>
        public virtual bool Capture(ref int lFps, ref bool bLimitSec, ref int lLimitSec, ref bool bCaptureAudio, ref bool bUserHitOKToCapture, ref bool bAbortLeftMouse, ref bool bAbortRightMouse, ref bool bAVStreamMaster, ref int lIndexSize)
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("Capture", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.Capture(ref lFps, ref bLimitSec, ref lLimitSec, ref bCaptureAudio, ref bUserHitOKToCapture, ref bAbortLeftMouse, ref bAbortRightMouse, ref bAVStreamMaster, ref lIndexSize);
        }
        
        /// <summary>
        ///(Method Capture of activeXControl)
        ///</summary>
        public virtual bool Capture(int lFps)
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("Capture", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The frame rate and eight Missing.Value entries, so the control applies its own
            // defaults to the rest.
            object[] paramsArray = new object[] {
                    lFps,
                    System.Reflection.Missing.Value,
                    System.Reflection.Missing.Value,
                    System.Reflection.Missing.Value,
                    System.Reflection.Missing.Value,
                    System.Reflection.Missing.Value,
                    System.Reflection.Missing.Value,
                    System.Reflection.Missing.Value,
                    System.Reflection.Missing.Value};
            System.Type T = typeof(VIDEO_CAMERA_ACTIVEX._cVidCam);
            System.Reflection.MethodInfo m = T.GetMethod("Capture");
            return (bool)m.Invoke(this.ocx, paramsArray);
        }
        
        /// <summary>
        ///(Method SetCompression of activeXControl)
        ///</summary>
        public virtual bool SetCompression()
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("SetCompression", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Returns the control's result directly.
            return this.ocx.SetCompression();
        }
        
        /// <summary>
        ///(Method SetDisplay of activeXControl)
        ///</summary>
        public virtual bool SetDisplay()
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("SetDisplay", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.SetDisplay();
        }
        
        /// <summary>
        ///(Method SetSource of activeXControl)
        ///</summary>
        public virtual bool SetSource()
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("SetSource", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.SetSource();
        }
        
        /// <summary>
        ///(Method SetFormat of activeXControl)
        ///</summary>
        public virtual bool SetFormat()
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("SetFormat", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.SetFormat();
        }
        
        /// <summary>
        ///(Method SetAudioFormatDlg of activeXControl)
        ///</summary>
        public virtual bool SetAudioFormatDlg()
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("SetAudioFormatDlg", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.SetAudioFormatDlg();
        }
        
        /// <summary>
        ///(Method SaveSingleFrame of activeXControl)
        ///</summary>
        public virtual bool SaveSingleFrame(string sFileName)
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("SaveSingleFrame", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The file name is passed as given; null or empty handling is left to the control.
            return this.ocx.SaveSingleFrame(sFileName);
        }
        
        /// <summary>
        ///(Method PaletteSave of activeXControl)
        ///</summary>
        public virtual bool PaletteSave()
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("PaletteSave", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.PaletteSave();
        }
        
        /// <summary>
        ///(Method PaletteLoad of activeXControl)
        ///</summary>
        public virtual bool PaletteLoad()
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("PaletteLoad", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.PaletteLoad();
        }
        
        /// <summary>
        ///(Method SetVidFileAs of activeXControl)
        ///</summary>
        public virtual bool SetVidFileAs()
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("SetVidFileAs", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.SetVidFileAs();
        }
        
        /// <summary>
        ///(Method SetCapFile of activeXControl)
        ///</summary>
        public virtual bool SetCapFile(string sFileName)
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("SetCapFile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The same applies to this file name.
            return this.ocx.SetCapFile(sFileName);
        }
        
        /// <summary>
        ///(Method DeInit of activeXControl)
        ///</summary>
        public virtual int DeInit()
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("DeInit", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Returns the control's status code without interpreting it.
            return this.ocx.DeInit();
        }
        
        /// <summary>
        ///(Method Init of activeXControl)
        ///</summary>
        public virtual int Init()
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("Init", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // One Missing.Value stands for the omitted optional key, so the control applies its
            // default instead of receiving a null or empty string.
            object[] paramsArray = new object[] {
                    System.Reflection.Missing.Value};
            System.Type T = typeof(VIDEO_CAMERA_ACTIVEX._cVidCam);
            // The same lookup rule applies to Init.
            System.Reflection.MethodInfo m = T.GetMethod("Init");
            // The boxed result is unboxed directly; a non-int return from the control would throw
            // InvalidCastException.
            return ((int)(m.Invoke(this.ocx, paramsArray)));
        }
        
        /// <summary>
        ///(Method Init of activeXControl)
        ///</summary>
        public virtual int Init(string sKey)
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("Init", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Used when a key is supplied; the overload without arguments lets the control fall
            // back to its default.
            return this.ocx.Init(sKey);
        }
        
        /// <summary>
        ///(Method ConnectDriver of activeXControl)
        ///</summary>
        public virtual bool ConnectDriver(int lDriverIndex)
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("ConnectDriver", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The index is passed through unchanged; the control reports failure through its
            // return value or through Error.
            return this.ocx.ConnectDriver(lDriverIndex);
        }
        
        /// <summary>
        ///(Method GetDriversX of activeXControl)
        ///</summary>
        public virtual int GetDriversX()
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("GetDriversX", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetDriversX();
        }
        
        /// <summary>
        ///(Method GetDriverXVal of activeXControl)
        ///</summary>
        public virtual string GetDriverXVal(int lIndex)
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("GetDriverXVal", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The index is passed through unchanged; its valid range is decided by the control.
            return this.ocx.GetDriverXVal(lIndex);
        }
        
        /// <summary>
        ///(Method GetDrivers of activeXControl)
        ///</summary>
        public virtual VBA.Collection GetDrivers()
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("GetDrivers", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The collection comes straight from the control, with no copy made here.
            return this.ocx.GetDrivers();
        }
        
        /// <summary>
        ///Maps a Simple Connection Point.  Participates in IConnectionPoint event subscription if the ActiveX Control supports this.
        ///</summary>
        protected override void CreateSink()
        {
            try
            {
                this.eventMulticaster = new AxcVidCamEventMulticaster(this);
                // Connecting the sink needs the interface that AttachInterfaces sets. If that
                // interface was never obtained, this throws and is swallowed, and the Error event
                // then never fires; no other signal is given.
                this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(__cVidCam));
            }
            catch (System.Exception)
            {
            }
        }
        
        /// <summary>
        ///Disposes and Detaches connection point.
        ///</summary>
        protected override void DetachSink()
        {
            // Runs when the host tears down the control.
            try
            {
                // If CreateSink failed, the cookie is null, and the resulting exception is
                // swallowed here, so detaching never fails.
                this.cookie.Disconnect();
            }
            catch (System.Exception)
            {
            }
        }
        
        /// <summary>
        ///Attaches properties and methods from ocx object to the ActiveX control.
        ///</summary>
        protected override void AttachInterfaces()
        {
            try
            {
                // Any failure leaves the interface null. Every member then throws
                // InvalidActiveXStateException instead of a cast or COM error.
                this.ocx = ((VIDEO_CAMERA_ACTIVEX._cVidCam)(this.GetOcx()));
            }
            catch (System.Exception)
            {
            }
        }
        
        /// <summary>
        ///Raises the ErrorEvent event
        ///</summary>
        internal void RaiseOnError(object sender, __cVidCam_ErrorEvent e)
        {
            // The null check covers the case where no one has subscribed, which is the normal
            // state until a form attaches a handler.
            if ((this.errorHandlers != null))
            {
                // The handlers run on the thread that raised the event.
                this.errorHandlers(sender, e);
            }
        }
    }
    
    /// <summary>
    ///Interface for the ErrorEvent.  See the ErrorEvent class for information about the properties.
    ///</summary>
    public class __cVidCam_ErrorEvent
    {
        /// <summary>
        /// These fields are public and writable on purpose, so handlers can return values to the
        /// control.
        /// </summary>
        public int lErrNumber;
        public string sErrMessage;
        
        /// <summary>
        /// Keeps the order of arguments as the control fires them.
        /// </summary>
        public __cVidCam_ErrorEvent(int lErrNumber, string sErrMessage)
        {
            this.lErrNumber = lErrNumber;
            this.sErrMessage = sErrMessage;
        }
    }
    
    /// <summary>
    ///Handles the event multicasting.  This class takes the events fired by the ActiveX control and passes them onto the corresponding managed events.
    ///</summary>
    public class AxcVidCamEventMulticaster : VIDEO_CAMERA_ACTIVEX.__cVidCam
    {
        /// <summary>
        /// Holds the wrapper that owns the managed Error event; every event the control fires is
        /// routed back through this reference.
        /// </summary>
        private AxcVidCam parent;
        
        public AxcVidCamEventMulticaster(AxcVidCam parent)
        {
            this.parent = parent;
        }
        
        /// <summary>
        ///Raises the managed ErrorEvent event
        ///</summary>
        public virtual void Error(ref int lErrNumber, ref string sErrMessage)
        {
            // The event object carries the control's values so handlers can change them. The two
            // fields are copied back into the ref parameters after the handlers run, which makes a
            // handler's edits visible to the control.
            __cVidCam_ErrorEvent e = new __cVidCam_ErrorEvent(lErrNumber, sErrMessage);
            // The wrapper is passed as the sender rather than this multicaster, so handlers see
            // the control they subscribed to.
            parent.RaiseOnError(parent, e);
            // The same event object is shared by all handlers, so the last handler's writes win.
            lErrNumber = e.lErrNumber;
            sErrMessage = e.sErrMessage;
        }
    }
    
    /// <summary>
    ///Represents the method that will handle the ErrorEvent event of a AxcVidCam.
    ///</summary>
    public delegate void __cVidCam_ErrorEventHandler(object sender, __cVidCam_ErrorEvent e);
}
