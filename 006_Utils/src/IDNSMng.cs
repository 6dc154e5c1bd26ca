/*
 * Contract for DNS zones: adding, deleting, refreshing and listing zones, and for adding,
 * deleting, finding and resolving Client records.
 */
using System.Collections.Generic;

namespace Utils
{
	public interface IDNSMng
	{
		bool RecordDelete(Zone zone, Client record);
		bool RecordAdd(Zone zone, Client record);
		string[] GetAddressByName(Client record, Zone zone);
		bool ZoneRefresh (Zone zone);
		bool IsExistsInDNSRecords (Client record, string zoneName);
		bool ZoneDelete(Zone zone);
		bool ZoneAdd(Zone zone);
		List<Zone> GetZones();
	}
}
