// interface VIDEO_CAMERA_ACTIVEX.__cVidCam

using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace VIDEO_CAMERA_ACTIVEX
{

	/// <summary>
	/// Dispatch-only event source interface: the COM object raises Error by calling DispId 1
	/// through IDispatch on each advised sink.
	/// </summary>
	[ComImport]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	[Guid("B303C732-6997-41DB-B250-0AC2F1D53B4B")]
	[TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
	public interface __cVidCam
	{
		
		/// <summary>
		/// Both arguments are in/out, so a handler may rewrite them for the raiser.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		[DispId(1)]
		void Error(
			[In, Out] ref int lErrNumber, 
			[In, Out, MarshalAs(UnmanagedType.BStr)] ref string sErrMessage);
	}
}
