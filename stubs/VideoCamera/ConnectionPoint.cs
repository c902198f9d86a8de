// Part of the stand-in for the camera-capture ActiveX control: one connection point of its event
// interfaces, under both the current and the obsolete COM interop names.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using ComTypes = System.Runtime.InteropServices.ComTypes;

namespace CameraStandIn
{
	internal sealed class ConnectionPoint : ComTypes.IConnectionPoint, UCOMIConnectionPoint
	{
		private readonly Guid iid;
		private readonly VideoCamera owner;
		private readonly SortedDictionary<int, object> sinks = new SortedDictionary<int, object>();
		private int lastCookie;

		public ConnectionPoint(Guid iid, VideoCamera owner)
		{
			this.iid = iid;
			this.owner = owner;
		}

		public Guid Iid
		{
			get { return iid; }
		}

		/// <summary>
		/// The advised sinks in the order they were advised.
		/// </summary>
		public object[] Sinks
		{
			get { return sinks.Values.ToArray(); }
		}

		public void Advise(object pUnkSink, out int pdwCookie)
		{
			pdwCookie = ++lastCookie;
			sinks.Add(pdwCookie, pUnkSink);
		}

		public void Unadvise(int dwCookie)
		{
			if (!sinks.Remove(dwCookie))
				throw new COMException("No connection for this cookie", unchecked((int)0x80040200));
		}

		public void GetConnectionInterface(out Guid pIID)
		{
			pIID = iid;
		}

		void ComTypes.IConnectionPoint.GetConnectionPointContainer(out ComTypes.IConnectionPointContainer ppCPC)
		{
			ppCPC = owner;
		}

		void UCOMIConnectionPoint.GetConnectionPointContainer(out UCOMIConnectionPointContainer ppCPC)
		{
			ppCPC = owner;
		}

		void ComTypes.IConnectionPoint.EnumConnections(out ComTypes.IEnumConnections ppEnum)
		{
			throw new NotSupportedException();
		}

		void UCOMIConnectionPoint.EnumConnections(out UCOMIEnumConnections ppEnum)
		{
			throw new NotSupportedException();
		}
	}
}
