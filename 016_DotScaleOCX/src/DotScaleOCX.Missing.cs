/*
 * Declares the COM interop surface of the DotScale OCX and its ProgramSettings control. The host
 * calls settings methods on ProgramSettingsClass through _ProgramSettings, and those calls bind by
 * DispId. The control raises requests through the __ProgramSettings source dispinterface, and host
 * handlers answer by writing the in/out value and found arguments. Each event interface is tied by
 * ComEventInterface to a provider class, which the runtime uses when handlers are added or
 * removed. The delegates at the end give those handlers their signatures.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

// The interop pieces of the DotScale OCX that no first-commit file holds, declared the way
// tlbimp declares them: the coclass interfaces, the event interfaces bound to their providers,
// the settings interfaces and the settings event delegates.
namespace DotScaleOCX
{
	/// <summary>
	/// With ComImport and CoClass, new DotScaleControl() creates DotScaleControlClass, and the one
	/// interface exposes both the dispatch methods of _DotScaleControl and the ProbeOccured event.
	/// </summary>
	[ComImport, Guid("D9A08A4C-1361-478E-BAB0-F875CCB4634B"), CoClass(typeof(DotScaleControlClass))]
	public interface DotScaleControl : _DotScaleControl, __DotScaleControl_Event { }

	/// <summary>
	/// ComEventInterface makes the runtime route add and remove of ProbeOccured to
	/// __DotScaleControl_EventProvider for the __DotScaleControl source interface.
	/// ComVisible(false) keeps this managed-only view out of COM.
	/// </summary>
	[ComEventInterface(typeof(__DotScaleControl), typeof(__DotScaleControl_EventProvider)), ComVisible(false), TypeLibType(16)]
	public interface __DotScaleControl_Event
	{
		/// <summary>
		/// Handlers must match __DotScaleControl_ProbeOccuredEventHandler, and the event name is
		/// spelled as it stands here.
		/// </summary>
		event __DotScaleControl_ProbeOccuredEventHandler ProbeOccured;
	}

	/// <summary>
	/// Dispatch interface of the ProgramSettings control. Its IID is not known from any file; this
	/// one is made up for the stand-in (calls bind by DispId on Windows).
	/// </summary>
	[ComImport, TypeLibType(4304), Guid("5B1A3C2E-8F47-4E0B-9D61-2C7E0A4B8F13")]
	public interface _ProgramSettings
	{
		/// <summary>
		/// The six DispIds run from 0x60030000 to 0x60030005 in declaration order and must equal
		/// those on ProgramSettingsClass, because calls are dispatched by these numbers and not by
		/// name.
		/// </summary>
		[DispId(1610809344), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string GetSetting([MarshalAs(UnmanagedType.BStr)] string keyPath, [MarshalAs(UnmanagedType.BStr)] string subKey, [MarshalAs(UnmanagedType.BStr)] string defaultValue);

		[DispId(1610809345), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string GetUserSetting([MarshalAs(UnmanagedType.BStr)] string keyPath, [MarshalAs(UnmanagedType.BStr)] string subKey, [MarshalAs(UnmanagedType.BStr)] string defaultValue);

		/// <summary>
		/// Beyond the key path and sub key, the indexed form takes a sub key suffix, a list name
		/// and an integer index to pick one entry of a list.
		/// </summary>
		[DispId(1610809346), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string GetIndexedSetting([MarshalAs(UnmanagedType.BStr)] string keyPath, [MarshalAs(UnmanagedType.BStr)] string subKey, [MarshalAs(UnmanagedType.BStr)] string subKeySuffix, [MarshalAs(UnmanagedType.BStr)] string listName, int index, [MarshalAs(UnmanagedType.BStr)] string defaultValue);

		/// <summary>
		/// The save methods return a plain int whose meaning is set by the control, not an HRESULT.
		/// </summary>
		[DispId(1610809347), MethodImpl(MethodImplOptions.InternalCall)]
		int SaveSetting([MarshalAs(UnmanagedType.BStr)] string keyPath, [MarshalAs(UnmanagedType.BStr)] string subKey, [MarshalAs(UnmanagedType.BStr)] string value);

		[DispId(1610809348), MethodImpl(MethodImplOptions.InternalCall)]
		int SaveUserSetting([MarshalAs(UnmanagedType.BStr)] string keyPath, [MarshalAs(UnmanagedType.BStr)] string subKey, [MarshalAs(UnmanagedType.BStr)] string value);

		[DispId(1610809349), MethodImpl(MethodImplOptions.InternalCall)]
		int SaveIndexedSetting([MarshalAs(UnmanagedType.BStr)] string keyPath, [MarshalAs(UnmanagedType.BStr)] string subKey, [MarshalAs(UnmanagedType.BStr)] string subKeySuffix, [MarshalAs(UnmanagedType.BStr)] string listName, int index, [MarshalAs(UnmanagedType.BStr)] string value);
	}

	/// <summary>Event source dispinterface of ProgramSettings: the host may answer each request.</summary>
	[ComImport, Guid("16F7DA99-EDF9-4CF4-B4DD-D603F8FCD1DD"), TypeLibType(4240), InterfaceType(2)]
	public interface __ProgramSettings
	{
		/// <summary>
		/// InterfaceType(2) makes this a pure dispinterface, so the control invokes these handlers
		/// through IDispatch with DispIds 1 to 6. Those numbers are separate from the 0x6003 ids of
		/// _ProgramSettings. A handler answers by writing bstrValue and setting pfFound, which are
		/// marshalled in both directions.
		/// </summary>
		[DispId(1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void GetSetting([MarshalAs(UnmanagedType.BStr)] string strAppName, [MarshalAs(UnmanagedType.BStr)] string strSection, [MarshalAs(UnmanagedType.BStr)] string strKey, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string bstrValue, [In][Out] ref bool pfFound);

		[DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void GetUserSetting([MarshalAs(UnmanagedType.BStr)] string strAppName, [MarshalAs(UnmanagedType.BStr)] string strSection, [MarshalAs(UnmanagedType.BStr)] string strKey, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string bstrValue, [In][Out] ref bool pfFound);

		/// <summary>
		/// lSubEntry is the integer position within strEntry and sits before strKey, so the
		/// argument order differs from GetIndexedSetting on _ProgramSettings.
		/// </summary>
		[DispId(3), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void GetIndexedSetting([MarshalAs(UnmanagedType.BStr)] string strAppName, [MarshalAs(UnmanagedType.BStr)] string strSection, [MarshalAs(UnmanagedType.BStr)] string strEntry, int lSubEntry, [MarshalAs(UnmanagedType.BStr)] string strKey, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string bstrValue, [In][Out] ref bool pfFound);

		/// <summary>
		/// The save events carry pfWritten_Replaces_bstrValue as an in/out int where the get events
		/// carry the string value, so a handler reports back through that int and pfFound.
		/// </summary>
		[DispId(4), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void SaveSetting([MarshalAs(UnmanagedType.BStr)] string strAppName, [MarshalAs(UnmanagedType.BStr)] string strSection, [MarshalAs(UnmanagedType.BStr)] string strKey, [In][Out] ref int pfWritten_Replaces_bstrValue, [In][Out] ref bool pfFound);

		[DispId(5), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void SaveUserSetting([MarshalAs(UnmanagedType.BStr)] string strAppName, [MarshalAs(UnmanagedType.BStr)] string strSection, [MarshalAs(UnmanagedType.BStr)] string strKey, [In][Out] ref int pfWritten_Replaces_bstrValue, [In][Out] ref bool pfFound);

		[DispId(6), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void SaveIndexedSetting([MarshalAs(UnmanagedType.BStr)] string strAppName, [MarshalAs(UnmanagedType.BStr)] string strSection, [MarshalAs(UnmanagedType.BStr)] string strEntry, int lSubEntry, [MarshalAs(UnmanagedType.BStr)] string strKey, [In][Out] ref int pfWritten_Replaces_bstrValue, [In][Out] ref bool pfFound);
	}

	/// <summary>
	/// This follows the same pattern as __DotScaleControl_Event: subscribing to any of these events
	/// goes through __ProgramSettings_EventProvider on the __ProgramSettings source interface.
	/// </summary>
	[ComEventInterface(typeof(__ProgramSettings), typeof(__ProgramSettings_EventProvider)), ComVisible(false), TypeLibType(16)]
	public interface __ProgramSettings_Event
	{
		/// <summary>
		/// Each event keeps the name of the __ProgramSettings method it stands for.
		/// </summary>
		event __ProgramSettings_GetSettingEventHandler GetSetting;
		event __ProgramSettings_GetUserSettingEventHandler GetUserSetting;
		event __ProgramSettings_GetIndexedSettingEventHandler GetIndexedSetting;
		event __ProgramSettings_SaveSettingEventHandler SaveSetting;
		event __ProgramSettings_SaveUserSettingEventHandler SaveUserSetting;
		event __ProgramSettings_SaveIndexedSettingEventHandler SaveIndexedSetting;
	}

	/// <summary>
	/// Each delegate's parameters mirror the matching __ProgramSettings method in order and type,
	/// with ref for every [In][Out] argument, so a change on one side must be made on the other.
	/// </summary>
	[ComVisible(false)]
	public delegate void __ProgramSettings_GetSettingEventHandler(string strAppName, string strSection, string strKey, ref string bstrValue, ref bool pfFound);
	[ComVisible(false)]
	public delegate void __ProgramSettings_GetUserSettingEventHandler(string strAppName, string strSection, string strKey, ref string bstrValue, ref bool pfFound);
	[ComVisible(false)]
	public delegate void __ProgramSettings_GetIndexedSettingEventHandler(string strAppName, string strSection, string strEntry, int lSubEntry, string strKey, ref string bstrValue, ref bool pfFound);
	[ComVisible(false)]
	public delegate void __ProgramSettings_SaveSettingEventHandler(string strAppName, string strSection, string strKey, ref int pfWritten_Replaces_bstrValue, ref bool pfFound);
	[ComVisible(false)]
	public delegate void __ProgramSettings_SaveUserSettingEventHandler(string strAppName, string strSection, string strKey, ref int pfWritten_Replaces_bstrValue, ref bool pfFound);
	[ComVisible(false)]
	public delegate void __ProgramSettings_SaveIndexedSettingEventHandler(string strAppName, string strSection, string strEntry, int lSubEntry, string strKey, ref int pfWritten_Replaces_bstrValue, ref bool pfFound);

	/// <summary>
	/// The ProgramSettings control's coclass (CLSID as 001's AxProgramSettings names it). Its
	/// events carry the names of its methods, which C# cannot declare on one class, so the host
	/// reaches them through the connection point of __ProgramSettings (as 001's multicaster does).
	/// </summary>
	[ComImport, Guid("8632DFE0-B2DD-4A92-82DF-7C0377737E01"), TypeLibType(TypeLibTypeFlags.FControl), ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("DotScaleOCX.__ProgramSettings\0\0")]
	public class ProgramSettingsClass : _ProgramSettings
	{
		/// <summary>
		/// The extern InternalCall bodies are supplied by the runtime's COM interop and dispatched
		/// by DispId. ClassInterfaceType.None means callers use _ProgramSettings.
		/// ComSourceInterfaces names the source interface as a null-separated list closed by a
		/// double null.
		/// </summary>
		[DispId(1610809344), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetSetting([MarshalAs(UnmanagedType.BStr)] string keyPath, [MarshalAs(UnmanagedType.BStr)] string subKey, [MarshalAs(UnmanagedType.BStr)] string defaultValue);

		[DispId(1610809345), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserSetting([MarshalAs(UnmanagedType.BStr)] string keyPath, [MarshalAs(UnmanagedType.BStr)] string subKey, [MarshalAs(UnmanagedType.BStr)] string defaultValue);

		/// <summary>
		/// Like the interface method, the index travels as a 32-bit int, and every string argument
		/// is passed as a BSTR.
		/// </summary>
		[DispId(1610809346), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetIndexedSetting([MarshalAs(UnmanagedType.BStr)] string keyPath, [MarshalAs(UnmanagedType.BStr)] string subKey, [MarshalAs(UnmanagedType.BStr)] string subKeySuffix, [MarshalAs(UnmanagedType.BStr)] string listName, int index, [MarshalAs(UnmanagedType.BStr)] string defaultValue);

		[DispId(1610809347), MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern int SaveSetting([MarshalAs(UnmanagedType.BStr)] string keyPath, [MarshalAs(UnmanagedType.BStr)] string subKey, [MarshalAs(UnmanagedType.BStr)] string value);

		[DispId(1610809348), MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern int SaveUserSetting([MarshalAs(UnmanagedType.BStr)] string keyPath, [MarshalAs(UnmanagedType.BStr)] string subKey, [MarshalAs(UnmanagedType.BStr)] string value);

		[DispId(1610809349), MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern int SaveIndexedSetting([MarshalAs(UnmanagedType.BStr)] string keyPath, [MarshalAs(UnmanagedType.BStr)] string subKey, [MarshalAs(UnmanagedType.BStr)] string subKeySuffix, [MarshalAs(UnmanagedType.BStr)] string listName, int index, [MarshalAs(UnmanagedType.BStr)] string value);
	}
}
