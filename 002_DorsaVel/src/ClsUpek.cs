/*
 * Wraps a native fingerprint-reader library through P/Invoke. ClsUpek forwards each call to
 * TalsaliaUpekNative and casts the int result to RCPC. Text results come back through a
 * 256-character StringBuilder that the native side fills. Callbacks are handed over as function
 * pointers made from the two delegate types.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;


namespace DorsaVel
{
	public class ClsUpek
	{
		#region Delegates

		public delegate void OnFingerPrintAvailableEventHandler();

		/// <summary>
		/// Signature for a callback that receives the image as a native pointer plus length and
		/// width, so the handler must copy the data itself.
		/// </summary>
		public delegate void OnFingerPrintAvailableMemoryEventHandler(IntPtr pByte, int length, int width);

		#endregion

		/// <summary>
		/// Caches the last name read successfully; if a read fails, the getter returns this earlier
		/// value, which is null before any success.
		/// </summary>
		private string fileName;

		public string FileName
		{
			get
			{
				StringBuilder szBuffer = new StringBuilder(256);

				RCPC rTalsalia = (RCPC)TalsaliaUpekNative.UPK_GetFileName(szBuffer);
				if (rTalsalia == RCPC.RCPC_OK)
					fileName = szBuffer.ToString();

				return fileName;
			}

			set
			{
				// An empty name is not sent to the native side, but null still passes this check.
				if ((value != string.Empty)) TalsaliaUpekNative.UPK_SetFileName(value);
			}
		}

		public static RCPC GetVersion(ref string version)
		{
			StringBuilder szBuffer = new StringBuilder(256);

			RCPC rTalsalia = (RCPC)TalsaliaUpekNative.UPK_GetVersion(szBuffer);
			// Unlike GetSensorVersion, the buffer is copied even when the call fails, so version
			// may be set to an empty string.
			version = szBuffer.ToString();

			return rTalsalia;
		}

		public static RCPC GetSensorVersion(ref string sensorVersion)
		{
			StringBuilder szBuffer = new StringBuilder(256);

			RCPC rTalsalia = (RCPC)TalsaliaUpekNative.UPK_GetSensorVersion(szBuffer);
			if (rTalsalia == RCPC.RCPC_OK)
				sensorVersion = szBuffer.ToString();

			return rTalsalia;
		}

		public RCPC OpenReader()
		{
			return (RCPC)TalsaliaUpekNative.UPK_OpenReader();
		}

		public RCPC CloseReader()
		{
			return (RCPC)TalsaliaUpekNative.UPK_CloseReader();
		}

		public RCPC StartReading(bool bSaveInFile)
		{
			// The second native argument, bGUI, is always false from this wrapper.
			return (RCPC)TalsaliaUpekNative.UPK_StartReading(bSaveInFile, false);
		}

		public RCPC StopReading()
		{
			return (RCPC)TalsaliaUpekNative.UPK_StopReading();
		}

		public RCPC GrabSingleFinger(bool bSaveInFile)
		{
			return (RCPC)TalsaliaUpekNative.UPK_GrabSingleFinger(bSaveInFile, false);
		}

		/// <summary>
		/// The caller must keep PtrFct referenced while it is registered, because the function
		/// pointer does not keep the delegate alive for the garbage collector.
		/// </summary>
		public RCPC RegisterFingerPrintAvailableEvent(ClsUpek.OnFingerPrintAvailableEventHandler PtrFct)
		{
			// IntPtr.Zero is passed as pClient, so no client context is given to the callback.
			return (RCPC)TalsaliaUpekNative.UPK_RegisterFingerPrintAvailableEvent
				(Marshal.GetFunctionPointerForDelegate(PtrFct), IntPtr.Zero);
		}

		public RCPC UnRegisterFingerPrintAvailableEvent()
		{
			return (RCPC)TalsaliaUpekNative.UPK_UnRegisterFingerPrintAvailableEvent();
		}

		public RCPC RegisterFingerPrintAvailableMemoryEvent(ClsUpek.OnFingerPrintAvailableMemoryEventHandler PtrFct)
		{
			return (RCPC)TalsaliaUpekNative.UPK_RegisterFingerPrintAvailableMemoryEvent
				(Marshal.GetFunctionPointerForDelegate(PtrFct), IntPtr.Zero);
		}

		public RCPC UnRegisterFingerPrintAvailableMemoryEvent()
		{
			return (RCPC)TalsaliaUpekNative.UPK_UnRegisterFingerPrintAvailableMemoryEvent();
		}
	}

	/// <summary>
	/// Each entry point returns an int that ClsUpek casts to RCPC.
	/// </summary>
	class TalsaliaUpekNative
	{
		#region DLL functions

		[DllImport("TalsaliaUpek.dll")]
		public extern static int UPK_CloseReader();

		[DllImport("TalsaliaUpek.dll")]
		public extern static int UPK_OpenReader();

		/// <summary>
		/// With the default ANSI marshaling, the StringBuilder capacity of 256 is the buffer the
		/// native code may fill.
		/// </summary>
		[DllImport("TalsaliaUpek.dll")]
		public extern static int UPK_GetFileName([Out] StringBuilder FileName);

		[DllImport("TalsaliaUpek.dll")]
		public extern static int UPK_SetFileName([In] string FileName);

		[DllImport("TalsaliaUpek.dll")]
		public extern static int UPK_GetVersion([Out] StringBuilder Version);

		[DllImport("TalsaliaUpek.dll")]
		public extern static int UPK_GetSensorVersion([Out] StringBuilder SensorVersion);

		[DllImport("TalsaliaUpek.dll")]
		public extern static int UPK_GrabSingleFinger([In] bool bSaveInFile, [In] bool bGUI);

		[DllImport("TalsaliaUpek.dll")]
		public extern static int UPK_StartReading([In] bool bSaveInFile, [In] bool bGUI);

		[DllImport("TalsaliaUpek.dll")]
		public extern static int UPK_StopReading();

		[DllImport("TalsaliaUpek.dll")]
		public extern static int UPK_RegisterFingerPrintAvailableEvent([In] IntPtr PtrFct, [In] IntPtr pClient);

		[DllImport("TalsaliaUpek.dll")]
		public extern static int UPK_RegisterFingerPrintAvailableMemoryEvent([In] IntPtr PtrFct, [In] IntPtr pClient);

		[DllImport("TalsaliaUpek.dll")]
		public extern static int UPK_UnRegisterFingerPrintAvailableEvent();

		[DllImport("TalsaliaUpek.dll")]
		public extern static int UPK_UnRegisterFingerPrintAvailableMemoryEvent();

		#endregion
	}

	public enum TalsaliaOcrManufacturer
	{
		MMM,
		AccessIs
	};

	public enum SndPlayMode
	{
		Synchronous,
		Asynchronous,
		Loop
	};
}
