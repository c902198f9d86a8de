/*
 * Declares the dual method interface of the camera component, so managed code can call it by
 * vtable or by DispId; cVidCam extends it and cVidCamClass implements it. Members cover listing
 * and connecting drivers, Init and DeInit, capture file and palette calls, format settings,
 * single-frame saving and Capture.
 */
namespace VIDEO_CAMERA_ACTIVEX
{
	using System;
	using System.Runtime.InteropServices;
	using VBA;
	
	/// <summary>
	/// Dual method interface of the component; members and DispIds must stay in the same order and
	/// values as cVidCamClass.
	/// </summary>
	[ComImport()]
	[TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
	[Guid("E44D8A26-B42D-45AF-BC98-D1A83B90112A")]
	public interface _cVidCam
	{
		
		/// <summary>
		/// The list comes back as a VBA.Collection object, not a managed collection.
		/// </summary>
		[DispId(1610809364)]
		[return: MarshalAs(UnmanagedType.Interface)]
		VBA.Collection GetDrivers();
		
		[DispId(1610809365)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string GetDriverXVal([In()] int lIndex);
		
		[DispId(1610809366)]
		int GetDriversX();
		
		[DispId(1610809367)]
		bool ConnectDriver([In()] int lDriverIndex);
		
		/// <summary>
		/// sKey is optional and marshaled as a BSTR; Init returns an int, unlike the bool of most
		/// other members.
		/// </summary>
		[DispId(1610809368)]
		int Init([In(), Optional(), MarshalAs(UnmanagedType.BStr)] string sKey);
		
		[DispId(1610809369)]
		int DeInit();
		
		[DispId(1610809370)]
		bool SetCapFile([In(), MarshalAs(UnmanagedType.BStr)] string sFileName);
		
		[DispId(1610809371)]
		bool SetVidFileAs();
		
		[DispId(1610809372)]
		bool PaletteLoad();
		
		[DispId(1610809373)]
		bool PaletteSave();
		
		[DispId(1610809374)]
		bool SaveSingleFrame([In(), MarshalAs(UnmanagedType.BStr)] string sFileName);
		
		[DispId(1610809375)]
		bool SetAudioFormatDlg();
		
		[DispId(1610809376)]
		bool SetFormat();
		
		[DispId(1610809377)]
		bool SetSource();
		
		[DispId(1610809378)]
		bool SetDisplay();
		
		[DispId(1610809379)]
		bool SetCompression();
		
		/// <summary>
		/// Every argument is optional and passed by reference; omitted ones take the listed
		/// defaults, such as lFps 15, lLimitSec 30 with bLimitSec false, and lIndexSize -1, and the
		/// callee may write back to any of them.
		/// </summary>
		[DispId(1610809380)]
		bool Capture([In(), Out(), Optional(), DefaultParameterValue(15)] ref int lFps, [In(), Out(), Optional(), DefaultParameterValue(false)] ref bool bLimitSec, [In(), Out(), Optional(), DefaultParameterValue(30)] ref int lLimitSec, [In(), Out(), Optional(), DefaultParameterValue(true)] ref bool bCaptureAudio, [In(), Out(), Optional(), DefaultParameterValue(true)] ref bool bUserHitOKToCapture, [In(), Out(), Optional(), DefaultParameterValue(true)] ref bool bAbortLeftMouse, [In(), Out(), Optional(), DefaultParameterValue(true)] ref bool bAbortRightMouse, [In(), Out(), Optional(), DefaultParameterValue(true)] ref bool bAVStreamMaster, [In(), Out(), Optional(), DefaultParameterValue(-1)] ref int lIndexSize);
		
		/// <summary>
		/// Property whose DispId lies outside the consecutive range used by the methods.
		/// </summary>
		[DispId(1073938456)]
		bool AutoSizing { get; set; }
	}
}
