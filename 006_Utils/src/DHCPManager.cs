using System;
using System.Collections.Generic;
using System.Runtime.Remoting;
using ThreadManager;

namespace Utils
{
    /// <summary>
    /// Singleton manager class that contains an overview
    /// of the available DHCP servers and their respective 
    /// scopes.
    /// </summary>
    [ThreadSafeAttribute(AllowedUsage.InstanceSafe)]
    public class DHCPManager
    {
        /// <summary>
        /// A collection of servers doing DHCP
        /// </summary>
        private Dictionary<string, DHCPServer> _servers;
        
        
        /// <summary>
        /// Private default constructor to make this class a singleton
        /// </summary>
        private DHCPManager()
        {
            // Servers are keyed by server name, so registering the same name twice throws
            // ArgumentException.
            _servers = new Dictionary<string, DHCPServer>();
        }

        private DHCPManager(string serverName, string path)
        {
            _servers = new Dictionary<string, DHCPServer>();
            DHCPServer localServer = new DHCPServer(serverName, path);
            _servers.Add(serverName, localServer);
        }

        private DHCPManager(List<string> serverNames, List<string> paths)
        {
            _servers = new Dictionary<string, DHCPServer>();
            // If the two lists are null or differ in length, the manager starts with no servers
            // and no error is raised.
            if (serverNames != null && paths != null && serverNames.Count == paths.Count)
            {
                for (int i = 0; i < serverNames.Count; i++)
                {
                    _servers.Add(serverNames[i], new DHCPServer(serverNames[i], paths[i]));
                }
            }
        }


        /// <summary>
        /// Creates an instance if not already created and returns it
        /// </summary>
        /// <returns>DHCPSManager</returns>
        public static DHCPManager GetInstance()
        {
            // The first successful GetInstance call fixes the contents. Arguments passed to later
            // overload calls are ignored.
            return Singleton<DHCPManager>.GetInstance(delegate() 
            { 
                return new DHCPManager(); 
            });
        }

        public static DHCPManager GetInstance(string serverName, string path)
        {
            return Singleton<DHCPManager>.GetInstance(delegate() 
            { 
                return new DHCPManager(serverName, path); 
            });
        }

        public static DHCPManager GetInstance(List<string> serverNames, List<string> paths)
        {
            return Singleton<DHCPManager>.GetInstance(delegate() 
            { 
                return new DHCPManager(serverNames, paths); 
            });
        }


        /// <summary>
        /// Adds a dhcp server machine to the existing list of servers available for
        /// queries, provided it is itegrated in the list of servers contained within
        /// DHCPManager
        /// </summary>
        /// <param name="serverName">The server machine to the list </param>
        public void AddDHCPServer(string serverName, string path)
        {
            // The path is stored on the server object but is not used to reach the remoting
            // service.
            DHCPServer newServer = new DHCPServer(serverName, path);

            _servers.Add(serverName, newServer);
        }


        /// <summary>
        /// Removes the dhcp server from the list of available servers that will
        /// respond to queries
        /// </summary>
        /// <param name="serverName">Dhcp server machine to remove</param>
        public void RemoveDHCPServer(string serverName)
        {
            _servers.Remove(serverName);
        }

        
        public void Clear()
        {
            _servers.Clear();
        }

        
        /// <summary>
        /// Gets a list of scopes on the specified dhcp server.
        /// </summary>
        /// <param name="serverName">DHCP server machine</param>
        /// <returns>A list of scopes on the specified DHCP server, null if the
        /// machine is not defined or the machine cannot be contacted.</returns>
        public List<Scope> GetScopes(string serverName)
        {
            // An unknown name or a name mapped to null reaches the null return.
            // The same holds for every method below.
            if (_servers.ContainsKey(serverName) && _servers[serverName] != null)
            {
                return _servers[serverName].GetScopes();
            }

            return null;
        }


        /// <summary>
        /// Gets a list of clients on the specified machine and scope
        /// </summary>
        /// <param name="serverName">DHCP server machine</param>
        /// <param name="scope">The scope from which to get the client</param>
        /// <returns>A list containing the clients in the specified scope, or null
        /// on error or if no scopes exist</returns>
        public List<Client> GetClients(string serverName, Scope scope)
        {
            if (_servers.ContainsKey(serverName) && _servers[serverName] != null)
            {
                return _servers[serverName].GetClients(scope);
            }

            return null;
        }


        /// <summary>
        /// Adds a new dhcp scope to the current machine
        /// </summary>
        /// <param name="serverName">DHCP server machine</param>
        /// <param name="newScope">The new scope to add</param>
        public bool AddScope(string serverName, Scope newScope)
        {
            if (_servers.ContainsKey(serverName) && _servers[serverName] != null)
            {
                return _servers[serverName].AddScope(newScope);
            }

            return false;
        }


        /// <summary>
        /// Deletes a dhcp scope from the current machine
        /// </summary>
        /// <param name="serverName">Server machine on which the specified scope should be found</param>
        /// <param name="delScope">The new scope to del, found either in the cached version, 
        /// or via GetScopes()</param>
        /// <returns>True if del successful, false if error or scope not found</returns>
        public bool DelScope(string serverName, Scope delScope)
        {
            if (_servers.ContainsKey(serverName) && _servers[serverName] != null)
            {
                return _servers[serverName].DelScope(delScope);
            }

            return false;
        }


        /// <summary>
        /// Adds a range to the list of ranges to be excluded from the specified scope
        /// </summary>
        /// <param name="serverName">Server machine on which the specified scope should be found</param>
        /// <param name="scope">Scope in which to add the new range to the list of 
        /// excluded ranges</param>
        /// <param name="newRange">New range to exclude from serving DHCP clients</param>
        /// <returns>True if addition successful, false otherwhise</returns>
        public bool ExcludeRangeAdd(string serverName, Scope scope, Scope.Range newRange)
        {
            if (_servers.ContainsKey(serverName) && _servers[serverName] != null)
            {
                return _servers[serverName].ExcludeRangeAdd(scope, newRange);
            }

            return false;
        }


        /// <summary>
        /// Removes the range from the list of excluded ranges in the specified scope
        /// </summary>
        /// <param name="serverName">Server machine on which the specified scope should be found</param>
        /// <param name="scope">Scope in which to delete the range from the list of 
        /// excluded ranges</param>
        /// <param name="delRange">Range to del</param>
        /// <returns>True if del successful, false otherwhise</returns>
        public bool ExcludeRangeDel(string serverName, Scope scope, Scope.Range delRange)
        {
            if (_servers.ContainsKey(serverName) && _servers[serverName] != null)
            {
                return _servers[serverName].ExcludeRangeDel(scope, delRange);
            }

            return false;
        }


        /// <summary>
        /// Gets the a list of excluded ip ranges (excluded from serving DHCP addresses
        /// to clients within the specifed scope
        /// </summary>
        /// <param name="serverName">Server machine on which the specified scope should be found</param>
        /// <param name="scope">Scope id of the scope for which to get the
        /// list of excluded ip ranges</param>
        /// <returns>The list of excluded ip ranges</returns>
        public List<Scope.Range> GetExcludeRange(string serverName, Scope scope)
        {
            if (_servers.ContainsKey(serverName) && _servers[serverName] != null)
            {
                return _servers[serverName].GetExcludeRange(scope);
            }

            return null;
        }


        /// <summary>
        /// Gets the range of ip addresses in the specified scope
        /// </summary>
        /// <param name="serverName">Server machine on which the specified scope should be found</param>
        /// <param name="scope">Scope id of the scope for which to get the
        /// range ip addresses</param>
        /// <returns>The range ip addresses in the specified scope</returns>
        public Scope.Range GetIPRange(string serverName, Scope scope)
        {
            if (_servers.ContainsKey(serverName) && _servers[serverName] != null)
            {
                return _servers[serverName].GetIPRange(scope);
            }

            return null;
        }


        /// <summary>
        /// Gets the state of the scope. If state is 'ENABLED' then the DHCP server
        /// can serve clients on that machine. If state is 'DISABLED', no clients
        /// will be served by the DHCP server within that scope
        /// </summary>
        /// <param name="serverName">Server machine on which the specified scope should be found</param>
        /// <param name="scope">The scope for which to get the state</param>
        /// <returns>Scope state, 'EMPTY' if no such state found</returns>
        public Scope.States GetState(string serverName, Scope scope)
        {
            if (_servers.ContainsKey(serverName) && _servers[serverName] != null)
            {
                return _servers[serverName].GetState(scope);
            }

            // EMPTY stands for "no state available" when the server entry is null.
            return Scope.States.EMPTY;
        }


        /// <summary>
        /// Sets the state of the scope. If state is 'ENABLED' then the DHCP server
        /// can serve clients on that machine. If state is 'DISABLED', no clients
        /// will be served by the DHCP server within that scope
        /// </summary>
        /// <param name="serverName">Server machine on which the specified scope should be found</param>
        /// <param name="scope">The scope for which to set the state</param>
        /// <param name="state">The new state</param>
        /// <returns>True if setting was successful, false otherwhise</returns>
        public bool SetState(string serverName, Scope scope, Scope.States state)
        {
            if (_servers.ContainsKey(serverName) && _servers[serverName] != null)
            {
                return _servers[serverName].SetState(scope, state);
            }

            return false;
        }


        /// <summary>
        /// Removes a lease from the specified scope
        /// </summary>
        /// <param name="serverName">Server machine on which the specified scope should be found</param>
        /// <param name="scope">Scope for which to del a lease</param>
        /// <param name="leaseToDel">The IPAddress of the lease to del (usually of a DHCP client)</param>
        public bool DelLease(string serverName, Scope scope, string leaseToDel)
        {
            if (_servers.ContainsKey(serverName) && _servers[serverName] != null)
            {
                return _servers[serverName].DelLease(scope, leaseToDel);
            }

            return false;
        }


        /// <summary>
        /// Sets the scope option identified by the option code, in the specified scope
        /// to the specified value
        /// </summary>
        /// <param name="serverName">Server machine on which the specified scope should be found</param>
        /// <param name="scope">Scope in which to set the option</param>
        /// <param name="option">The option including the option value</param>
        /// <returns>True if the operation was successful, false otherwhise</returns>
        public bool SetScopeOption(string serverName, Scope scope, Scope.Option option)
        {
            if (_servers.ContainsKey(serverName) && _servers[serverName] != null)
            {
                return _servers[serverName].SetScopeOption(scope, option);
            }

            return false;
        }


        /// <summary>
        /// Retrieves all the scope options of the scope
        /// </summary>
        /// <param name="serverName">Server machine on which the specified scope should be found</param>
        /// <param name="scope">Scope id of the scope for which to get all the scope
        /// options</param>
        /// <returns>All the options for the specified scope, null if no options found
        /// or an error has occurred</returns>
        public List<Scope.Option> GetScopeOptions(string serverName, Scope scope)
        {
            if (_servers.ContainsKey(serverName) && _servers[serverName] != null)
            {
                return _servers[serverName].GetScopeOptions(scope);
            }

            return null;
        }


        /// <summary>
        /// Updates the list of excluded ranges in the specified scope.
        /// First removes all existing ranges, then sets the new
        /// list, loaded in the specified scope object
        /// </summary>
        /// <param name="serverName">Server machine on which the specified scope should be found</param>
        /// <param name="scope">Scope in which to set the list of excluded ranges</param>
        /// <returns>True if update of excluded range list was successful, false otherwise</returns>
        public bool UpdateExcludeRange(string serverName, Scope scope)
        {
            if (_servers.ContainsKey(serverName) && _servers[serverName] != null)
            {
                // Runs delete, add and bad-lease cleanup on the server, and returns false if any
                // step failed.
                return _servers[serverName].UpdateExcludeRange(scope);
            }

            return false;
        }

        
        /// <summary>
        /// Retrieves the clients scope
        /// </summary>
        /// <param name="serverName">Server machine on which the specified scope should be found</param>
        /// <param name="clientName">Name of the client for which to return the scope</param>
        public Scope GetClientDHCPScope(string serverName, string clientName)
        {
            if (_servers.ContainsKey(serverName) && _servers[serverName] != null)
            {
                return _servers[serverName].GetClientDHCPScope(clientName);
            }

            return null;
        }


        /// <summary>
        /// Gets the client with the specified name. Iterates through the defined scopes 
        /// and retrieves the client with the name (if found)
        /// </summary>
        /// <param name="serverName">Server machine on which the client should be found</param>
        /// <param name="clientName">Name of the client to search for</param>
        /// <returns>The Client object if found, null otherwise</returns>
        public Client GetDHCPClientByName(string serverName, string clientName)
        {
            if (_servers.ContainsKey(serverName) && _servers[serverName] != null)
            {
                return _servers[serverName].GetDHCPClientByName(clientName);
            }

            return null;
        }
    }
}
