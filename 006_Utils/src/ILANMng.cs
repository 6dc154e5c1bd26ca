/*
 * Contract for local adapter control, mostly keyed by MAC address. It reads host, domain and IP
 * configuration, switches between static and DHCP addressing, and renews or releases leases.
 */
namespace Utils
{
	public interface ILANMng
	{
		string GetDNSHostName();
		string GetDNSDomain(string MACAddress);
		bool GetDriverMode(string MACAddress);
		uint GetIPMode(string IPAddress);
		Client GetIPConfigByMAC(string MACAddress);
		bool SetStaticAddress(string MACAddress, string IPAddress, string SubnetMask);
		bool SetDHCP(string MACAddress);
		bool DhcpRenew( );
		bool DhcpRelease( );

	}
}
