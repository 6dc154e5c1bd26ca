/*
 * Dual COM interface of query and control calls covering version strings, provisioning values,
 * network and IPv6 settings, redirection and KVM state, and sprite language and zoom. Results
 * arrive as Int16, bool or BSTR out parameters rather than return values, and a failing HRESULT
 * from the server is raised as an exception. Methods take vtable slots after IDispatch in
 * declaration order and carry DispIds 1 to 25 for late binding, so inserting or reordering members
 * breaks both kinds of call.
 */
namespace AMT_COM_InterfaceLib
{
	using System;
	using System.Runtime.InteropServices;
	using System.Runtime.CompilerServices;

	[ComImport()]
	[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
	[Guid("7F500119-6CE4-42F2-8AF9-FD602BEC79F7")]
	public interface IPTHI_Commands
	{
		[DispId(1)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void GetAMTVersion([MarshalAs(UnmanagedType.BStr)] out string AMTVersion);

		[DispId(2)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void GetLMSVersion([MarshalAs(UnmanagedType.BStr)] out string sVersion);

		[DispId(3)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void GetHeciVersion([MarshalAs(UnmanagedType.BStr)] out string sVersion);

		/// <summary>
		/// The three provisioning getters return raw Int16 codes rather than an enum type.
		/// </summary>
		[DispId(4)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void GetProvisioningMode(out System.Int16 pProvisioningMode);

		[DispId(5)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void GetProvisioningTlsMode(out System.Int16 pProvisioningTlsMode);

		[DispId(6)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void GetProvisioningState(out System.Int16 pProvisioningState);

		/// <summary>
		/// Returns two shorts in one call: a status and a connection type.
		/// </summary>
		[DispId(7)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void GetNetworkConnectionStatus(out System.Int16 pStatus, out short pConnectionType);

		[DispId(8)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void GetUserInitiatedEnabled(out System.Int16 pStatus);

		[DispId(9)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void getWebUIState(out System.Int16 pState);

		[DispId(10)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void GetPowerPolicy([MarshalAs(UnmanagedType.BStr)] out string bstrPolicy);

		[DispId(11)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void GetLastResetReason(out System.Int16 pReason);

		/// <summary>
		/// SOL and IDER states come back together as two separate shorts.
		/// </summary>
		[DispId(12)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void GetRedirectionStatus(out System.Int16 pSOL, out short pIDER);

		[DispId(13)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void GetSystemDefenseStatus(out System.Int16 pStatus);

		/// <summary>
		/// ConnectionType is the only input and chooses which connection is read; the other six
		/// parameters are outputs, with the IP and MAC addresses returned as BSTRs.
		/// </summary>
		[DispId(14)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void GetNetworkSettings([In]System.Int16 ConnectionType, out System.Int16 pDhcpEnabled, [MarshalAs(UnmanagedType.BStr)] out string bstrIpAddress, [MarshalAs(UnmanagedType.BStr)] out string bstrMacAddress, out short pLinkStatus, out short pWirelessControl, out short pWirelessConfEnabled);

		[DispId(15)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void GetSystemUUID([MarshalAs(UnmanagedType.BStr)] out string bstrUUID);

		/// <summary>
		/// Takes and returns nothing, so a failure shows only as an exception raised from the
		/// HRESULT.
		/// </summary>
		[DispId(16)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void OpenUserInitiatedConnection();

		[DispId(17)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void CloseUserInitiatedConnection();

		/// <summary>
		/// Takes the same ConnectionType input as GetNetworkSettings and returns three addresses as
		/// BSTRs, plus an extra result marshaled as a VARIANT in pResponse.
		/// </summary>
		[DispId(18)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void GetIPv6NetworkSettings([In]System.Int16 ConnectionType, [MarshalAs(UnmanagedType.BStr)] out string IPv6DefaultRouter, [MarshalAs(UnmanagedType.BStr)] out string PrimaryDNS, [MarshalAs(UnmanagedType.BStr)] out string SecondaryDNS, [MarshalAs(UnmanagedType.Struct)] out System.Object pResponse);

		[DispId(19)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void TerminateKVMSession();

		/// <summary>
		/// Both flags are marshaled as VARIANT_BOOL, the default for bool in COM interop.
		/// </summary>
		[DispId(20)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void GetKVMRedirectionState(out bool pEnabled, out bool pConnected);

		/// <summary>
		/// Language and zoom each have a getter and a setter, and GetSpriteParameters at DispId 25
		/// reads both in one call.
		/// </summary>
		[DispId(21)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void GetSpriteLanguage(out System.Int16 Language);

		[DispId(22)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void SetSpriteLanguage([In]System.Int16 Language);

		[DispId(23)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void GetSpriteZoom(out System.Int16 Zoom);

		[DispId(24)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void SetSpriteZoom([In]System.Int16 Zoom);

		[DispId(25)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void GetSpriteParameters(out System.Int16 Language, out System.Int16 Zoom);
	}
}
