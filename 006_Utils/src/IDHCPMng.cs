/*
 * Contract for DHCP server management keyed by Scope. It lists scopes and their Client leases,
 * edits scopes and exclusion ranges, reads the address range, state and options, and deletes
 * leases.
 */
using System;
using System.Collections.Generic;

namespace Utils
{

	public interface IDHCPMng
	{
		List<Scope> GetScopes();
		List<Client> GetClients(Scope newScope);
		/// <summary>
		/// Mutating calls report success as a bool rather than throwing.
		/// </summary>
		bool AddScope(Scope newScope);
		bool DelScope(Scope delScope);
		bool ExcludeRangeAdd(Scope scope, Scope.Range newRange);
		bool ExcludeRangeDel(Scope scope, Scope.Range delRange);
		List<Scope.Range> GetExcludeRange(Scope scope);
		Scope.Range GetIPRange(Scope scope);
		Scope.States GetState(Scope scope);
		bool SetState(Scope scope, Scope.States state);
		bool DelLease(Scope scope, string leaseToDel);
		bool SetScopeOption(Scope scope, Scope.Option option);
		List<Scope.Option> GetScopeOptions(Scope scope);
	}
}
