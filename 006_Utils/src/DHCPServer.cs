using System;
using System.Collections.Generic;
using ThreadManager;

namespace Utils
{
    /// <summary>
    /// Represents a DHCP server machine whose scopes are managed
    /// through a remoting service running on that machine
    /// </summary>
    [ThreadSafeAttribute(AllowedUsage.InstanceSafe)]
    [Serializable]
    public class DHCPServer
    {
        /// <summary>
        /// _scopes is only a cache used by ToString. The query methods always go to the remote
        /// service.
        /// </summary>
        private string _name;
        private string _path;
        private DHCPRemotingConf _localService;
        private List<Scope> _scopes;

        public DHCPServer(string dhcpServerName, string path)
        {
            _name = dhcpServerName;
            _path = path;
            _scopes = new List<Scope>();
            // The remoting port is fixed at 8081 and the path is not part of the URI. Creating the
            // proxy does not contact the server.
            _localService = (DHCPRemotingConf)Activator.GetObject(typeof(DHCPRemotingConf),
                "tcp://" + dhcpServerName + ":8081/DHCPRemotingConf");
        }


        /// <summary>
        /// Gets and sets the path associated with the server
        /// </summary>
        public string Path
        {
            get { return _path; }
            set { _path = value; }
        }


        /// <summary>
        /// Gets and sets the name of the server
        /// </summary>
        public string Name
        {
            get { return _name; }
            set { _name = value; }
        }


        /// <summary>
        /// Gets and sets the cached list of scopes
        /// </summary>
        public List<Scope> Scopes
        {
            get { return _scopes; }
            set { _scopes = value; }
        }


        public override string ToString()
        {
            string description = " Name: " + Name + "\n";
            foreach (Scope scope in _scopes)
            {
                // Each scope appends its own description to the string passed by reference.
                scope.ToString(ref description);
            }
            return description;
        }


        public List<Scope> GetScopes()
        {
            return _localService.GetScopes();
        }


        public List<Client> GetClients(Scope scope)
        {
            return _localService.GetClients(scope);
        }


        public bool AddScope(Scope newScope)
        {
            return _localService.AddScope(newScope);
        }


        public bool DelScope(Scope delScope)
        {
            return _localService.DelScope(delScope);
        }


        public bool ExcludeRangeAdd(Scope scope, Scope.Range newRange)
        {
            return _localService.ExcludeRangeAdd(scope, newRange);
        }


        public bool ExcludeRangeDel(Scope scope, Scope.Range delRange)
        {
            return _localService.ExcludeRangeDel(scope, delRange);
        }


        public List<Scope.Range> GetExcludeRange(Scope scope)
        {
            return _localService.GetExcludeRange(scope);
        }


        public Scope.Range GetIPRange(Scope scope)
        {
            return _localService.GetIPRange(scope);
        }


        public Scope.States GetState(Scope scope)
        {
            return _localService.GetState(scope);
        }


        public bool SetState(Scope scope, Scope.States state)
        {
            return _localService.SetState(scope, state);
        }


        public bool DelLease(Scope scope, string leaseToDel)
        {
            return _localService.DelLease(scope, leaseToDel);
        }


        public bool SetScopeOption(Scope scope, Scope.Option option)
        {
            return _localService.SetScopeOption(scope, option);
        }


        public List<Scope.Option> GetScopeOptions(Scope scope)
        {
            return _localService.GetScopeOptions(scope);
        }


        /// <summary>
        /// Removes all existing excluded ranges of the scope, adds the ranges
        /// held by the scope object and deletes all bad address leases
        /// </summary>
        /// <param name="scope">Scope in which to set the list of excluded ranges</param>
        /// <returns>True if every step was successful, false otherwise</returns>
        public bool UpdateExcludeRange(Scope scope)
        {
            bool success = true;

            // Existing ranges are removed before new ones are added, so ranges that appear in both
            // lists are re-added rather than kept.
            List<Scope.Range> existingRanges = GetExcludeRange(scope);
            if (existingRanges != null)
            {
                foreach (Scope.Range range in existingRanges)
                {
                    // A failure is recorded but the loop continues, so later steps still run and
                    // the result only reports that something failed.
                    if (!ExcludeRangeDel(scope, range))
                    {
                        success = false;
                    }
                }
            }

            List<Scope.Range> newRanges = scope.ExcludeRanges;
            if (newRanges != null)
            {
                foreach (Scope.Range range in newRanges)
                {
                    if (!ExcludeRangeAdd(scope, range))
                    {
                        success = false;
                    }
                }
            }

            // The "allbadaddresses" token is passed to DelLease in place of a single lease
            // address.
            if (!DelLease(scope, "allbadaddresses"))
            {
                success = false;
            }

            return success;
        }


        /// <summary>
        /// Retrieves the scope containing the client with the specified name
        /// </summary>
        /// <param name="clientName">Name of the client for which to return the scope</param>
        /// <returns>The scope of the client, null if not found</returns>
        public Scope GetClientDHCPScope(string clientName)
        {
            // Always queries the server instead of the cache. A null list from the service would
            // throw here.
            List<Scope> scopes = GetScopes();
            Scope clientScope = null;

            foreach (Scope scope in scopes)
            {
                foreach (Client client in scope.Clients)
                {
                    if (client.Name == clientName)
                    {
                        clientScope = scope;
                        // This break leaves only the inner loop, so if more than one scope holds a
                        // client with this name, the last one searched wins.
                        break;
                    }
                }
            }

            return clientScope;
        }


        /// <summary>
        /// Gets the client with the specified name by searching all scopes
        /// </summary>
        /// <param name="clientName">Name of the client to search for</param>
        /// <returns>The Client object if found, null otherwise</returns>
        public Client GetDHCPClientByName(string clientName)
        {
            Client foundClient = null;
            List<Scope> scopes = GetScopes();

            foreach (Scope scope in scopes)
            {
                foreach (Client client in scope.Clients)
                {
                    if (client.Name == clientName)
                    {
                        foundClient = client;
                        // As in GetClientDHCPScope, the last matching client across all scopes is
                        // returned.
                        break;
                    }
                }
            }

            return foundClient;
        }
    }
}
