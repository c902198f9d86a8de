/*
 * Declares the creatable COM control class behind cVidCam: each method and the property is extern,
 * so every call goes through the runtime wrapper to the COM object. It implements _cVidCam with
 * the same DispIds and exposes __cVidCam as its event source, whose Error callbacks reach managed
 * handlers through sink helpers.
 */
namespace VIDEO_CAMERA_ACTIVEX
{
	using System;
	using System.Runtime.InteropServices;
	using VBA;
	
	
	/// <summary>
	/// ClassInterfaceType.None stops the runtime from generating a class interface, so only the
	/// listed interfaces are exposed.
	/// </summary>
	[ComImport()]
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FControl)]
	[Guid("82C33824-0907-4CC8-9385-BE1E25106C5A")]
	[ComSourceInterfaces(typeof(VIDEO_CAMERA_ACTIVEX.__cVidCam))]
	public class cVidCamClass : _cVidCam,
		cVidCam,
		__cVidCam_Event
	{
		
		/// <summary>
		/// DispIds repeat those of _cVidCam one for one; a mismatch would send late-bound calls to
		/// the wrong member.
		/// </summary>
		[DispId(1610809364)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern VBA.Collection GetDrivers();
		
		[DispId(1610809365)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetDriverXVal([In()] int lIndex);
		
		[DispId(1610809366)]
		public virtual extern int GetDriversX();
		
		[DispId(1610809367)]
		public virtual extern bool ConnectDriver([In()] int lDriverIndex);
		
		[DispId(1610809368)]
		public virtual extern int Init([In(), Optional(), MarshalAs(UnmanagedType.BStr)] string sKey);
		
		[DispId(1610809369)]
		public virtual extern int DeInit();
		
		[DispId(1610809370)]
		public virtual extern bool SetCapFile([In(), MarshalAs(UnmanagedType.BStr)] string sFileName);
		
		[DispId(1610809371)]
		public virtual extern bool SetVidFileAs();
		
		[DispId(1610809372)]
		public virtual extern bool PaletteLoad();
		
		[DispId(1610809373)]
		public virtual extern bool PaletteSave();
		
		[DispId(1610809374)]
		public virtual extern bool SaveSingleFrame([In(), MarshalAs(UnmanagedType.BStr)] string sFileName);
		
		[DispId(1610809375)]
		public virtual extern bool SetAudioFormatDlg();
		
		[DispId(1610809376)]
		public virtual extern bool SetFormat();
		
		[DispId(1610809377)]
		public virtual extern bool SetSource();
		
		[DispId(1610809378)]
		public virtual extern bool SetDisplay();
		
		[DispId(1610809379)]
		public virtual extern bool SetCompression();
		
		/// <summary>
		/// Same defaults as _cVidCam.Capture; all nine arguments are in/out by reference and may be
		/// changed on return.
		/// </summary>
		[DispId(1610809380)]
		public virtual extern bool Capture([In(), Out(), Optional(), DefaultParameterValue(15)] ref int lFps, [In(), Out(), Optional(), DefaultParameterValue(false)] ref bool bLimitSec, [In(), Out(), Optional(), DefaultParameterValue(30)] ref int lLimitSec, [In(), Out(), Optional(), DefaultParameterValue(true)] ref bool bCaptureAudio, [In(), Out(), Optional(), DefaultParameterValue(true)] ref bool bUserHitOKToCapture, [In(), Out(), Optional(), DefaultParameterValue(true)] ref bool bAbortLeftMouse, [In(), Out(), Optional(), DefaultParameterValue(true)] ref bool bAbortRightMouse, [In(), Out(), Optional(), DefaultParameterValue(true)] ref bool bAVStreamMaster, [In(), Out(), Optional(), DefaultParameterValue(-1)] ref int lIndexSize);
		
		[DispId(1073938456)]
		public virtual extern bool AutoSizing { get; set; }
		
		/// <summary>
		/// Error is declared by __cVidCam_Event, which __cVidCam_EventProvider implements by
		/// advising one __cVidCam_SinkHelper per handler and releasing the connection point once
		/// its last handler is removed.
		/// </summary>
		public virtual extern event __cVidCam_ErrorEventHandler Error;
	}
}
