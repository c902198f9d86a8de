// Stand-in for System.Windows.Forms.AxHost, Windows' ActiveX hosting: Mono's AxHost cannot host
// anything on Linux and there is no COM. Only what the wrapper AxcVidCam and the samples use. The
// control for the CLSID is the managed class carrying that Guid, from the program's own folder.
using System;
using System.ComponentModel;
using System.IO;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using ComTypes = System.Runtime.InteropServices.ComTypes;

namespace AxHosting
{
	public class AxHost : Control, ISupportInitialize
	{
		private readonly Guid clsid;
		private object instance;

		protected AxHost(string clsid)
		{
			this.clsid = new Guid(clsid);
		}

		public System.Windows.Forms.AxHost.State OcxState { get; set; }

		public object GetOcx()
		{
			return instance;
		}

		protected virtual void AttachInterfaces()
		{
		}

		protected virtual void CreateSink()
		{
		}

		protected virtual void DetachSink()
		{
		}

		public void BeginInit()
		{
		}

		public void EndInit()
		{
		}

		/// <summary>
		/// Creates the control once its window exists, then lets the wrapper attach to it and
		/// connect its events, as Windows' AxHost does.
		/// </summary>
		protected override void OnHandleCreated(EventArgs e)
		{
			base.OnHandleCreated(e);
			if (instance == null)
			{
				instance = Activator.CreateInstance(FindControl(clsid));
				AttachInterfaces();
				CreateSink();
			}
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && instance != null)
			{
				DetachSink();
				instance = null;
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Stands for the COM registry: the class with this Guid that is no COM import, among the
		/// loaded assemblies and then those in the program's folder.
		/// </summary>
		private static Type FindControl(Guid clsid)
		{
			foreach (Assembly assembly in AppDomain.CurrentDomain.GetAssemblies())
			{
				Type type = FindControl(assembly, clsid);
				if (type != null)
					return type;
			}
			foreach (string file in Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.dll"))
			{
				Type type;
				try
				{
					type = FindControl(Assembly.LoadFrom(file), clsid);
				}
				catch (BadImageFormatException)
				{
					continue;
				}
				if (type != null)
					return type;
			}
			throw new COMException("Class not registered: {" + clsid + "}", unchecked((int)0x80040154));
		}

		private static Type FindControl(Assembly assembly, Guid clsid)
		{
			try
			{
				foreach (Type type in assembly.GetExportedTypes())
					if (type.IsClass && !type.IsImport && type.GUID == clsid)
						return type;
			}
			catch (Exception)
			{
			}
			return null;
		}

		public enum ActiveXInvokeKind
		{
			MethodInvoke,
			PropertyGet,
			PropertySet
		}

		/// <summary>
		/// Thrown by the wrapper when it is used before its control has been created.
		/// </summary>
		public class InvalidActiveXStateException : Exception
		{
			public InvalidActiveXStateException(string name, ActiveXInvokeKind kind)
				: base(kind + " of " + name + " failed: the ActiveX control has not been created.")
			{
			}
		}

		/// <summary>
		/// Advises a sink on the source's connection point for the event interface; Disconnect
		/// unadvises it.
		/// </summary>
		public class ConnectionPointCookie
		{
			private readonly ComTypes.IConnectionPoint connectionPoint;
			private readonly int cookie;

			public ConnectionPointCookie(object source, object sink, Type eventInterface)
			{
				Guid iid = eventInterface.GUID;
				((ComTypes.IConnectionPointContainer)source).FindConnectionPoint(ref iid, out connectionPoint);
				connectionPoint.Advise(sink, out cookie);
			}

			public void Disconnect()
			{
				connectionPoint.Unadvise(cookie);
			}
		}
	}
}
