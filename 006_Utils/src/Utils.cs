using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;

using System.Diagnostics;
using System.IO;

using System.Reflection;
using System.Text;


namespace Utils
{
    /// <summary>
    /// Helpers that load test assemblies from disk with Assembly.LoadFrom. A missing or unloadable
    /// file makes the load throw, and only BuildDependentAssemblyList catches anything, and then
    /// only FileLoadException.
    /// </summary>
    public class Reflection
    {
        /// <summary>
        /// Marker searched for in full type names, case-sensitively. Only the text after it names a
        /// test case.
        /// </summary>
        private const string TEST_CASES = "TestCases.";

        //IsTypeExported
        //Short description:
        //Checks if a specific type is exported in an assembly
        //
        //Details:
        //1.	If the requested type is found in the assembly return true, and the type.
        //2.	if not return false.
        public static bool IsTypeExported(string strAssemblyPath, string strNamespace, string strExportedType, out Type exportedOutType)
        {
            bool bRetVal = false;
            exportedOutType = null;

            //1
            Assembly assemblyOut = Assembly.LoadFrom(strAssemblyPath);
            Type[] typesArr = assemblyOut.GetExportedTypes();

            int nIndex, length;
            string strTempType;

            foreach (Type assType in typesArr)
            {
                // The namespace is matched case-insensitively anywhere in the full name, and the
                // first exported type whose remainder matches wins.
                nIndex = assType.FullName.ToLower().IndexOf(strNamespace.ToLower());
                if (-1 != nIndex)
                {
                    // Skips the namespace and the one separator after it, so the type must sit
                    // directly under the namespace. For "A.B.Reset" with namespace "A.B": nIndex
                    // 0, length 9 - 3 - 1 = 5, Substring(4, 5) gives "Reset". "A.B.X.Reset" leaves
                    // "X.Reset", which does not match "Reset".
                    length = assType.FullName.Length - (nIndex + strNamespace.Length) - 1;
                    strTempType = assType.FullName.Substring(nIndex + 1 + strNamespace.Length, length);

                    if (strTempType.ToLower() == strExportedType.ToLower())
                    {
                        exportedOutType = assType;
                        bRetVal = true;
                        break;
                    }
                 }
            }
            return bRetVal;
        }

        public static string GetProcessPath()
        {
            string currentProcessFilePath;
            currentProcessFilePath = Process.GetCurrentProcess().MainModule.FileName;
            // Under Mono the process is the mono binary; the program is its first argument.
            if (Type.GetType("Mono.Runtime") != null)
                currentProcessFilePath = Environment.GetCommandLineArgs()[0];

            // A name like "Tool.vshost.exe" is mapped back to the program's own file name. The
            // match is case-sensitive.
            int vsHostIndex = currentProcessFilePath.IndexOf("vshost");
            if (-1 != vsHostIndex)
            {
                string firstPart = currentProcessFilePath.Substring(0, vsHostIndex);
                // 7 is the length of "vshost" plus the dot after it. "Tool.vshost.exe" gives index
                // 5, first part "Tool.", second part "exe", result "Tool.exe".
                int length = currentProcessFilePath.Length - (vsHostIndex + 7);
                string secondPart = currentProcessFilePath.Substring(vsHostIndex + 7, length);

                currentProcessFilePath = firstPart + secondPart;
            }

            return currentProcessFilePath;
        }

        /// <summary>
        /// Writes to the console: first every module loaded into this process, then the recursive
        /// reference tree of the program's own assembly.
        /// </summary>
        public static void ListImportedAssemblies()
        {            
            string currentProcessFilePath = GetProcessPath();

            ProcessModuleCollection importedModulesCollection = Process.GetCurrentProcess().Modules;

            foreach (ProcessModule currentImportedModule in importedModulesCollection)
            {
                Console.WriteLine( "ModuleName: " + currentImportedModule.ModuleName);
                Console.WriteLine( "FileName: " + currentImportedModule.FileName);
                Console.WriteLine( "ModuleName: " + currentImportedModule.FileVersionInfo.FileName);
            }

            {
                StringCollection importedAssemblies = new StringCollection();

                BuildDependentAssemblyList(currentProcessFilePath, importedAssemblies);
                Console.WriteLine("Assembly {0} has a dependency tree of these assemblies:\r\n", currentProcessFilePath);

                foreach (string str in importedAssemblies)
                {
                    Console.WriteLine("\t{0}\r\n", str);
                }
            }
        }

        /// <summary>
        /// Recursive depth-first walk. The Contains check stops revisits, so shared or circular
        /// references are listed once. The root is stored under the path given, every other entry
        /// under its assembly full name.
        /// </summary>
        public static void BuildDependentAssemblyList(string path, StringCollection assemblies)
        {
            
            if (assemblies == null)
            {
                assemblies = new StringCollection();
            }

            if (assemblies.Contains(path))
            {
                return;
            }

            // Only FileLoadException is caught and logged. Any other load error, such as a missing
            // file, reaches the caller and ends the walk.
            try
            {
                // A backslash or slash means a file path for LoadFrom. Anything else is taken as
                // an assembly display name for Assembly.Load.
                Assembly assemblyToLoad = null;

                // first determine the type of the string. PATH or FullName
                // in case it is path
                if (path.IndexOf("\\", 0, path.Length) != -1 ||
                    path.IndexOf("/", 0, path.Length) != -1)
                {
                    // load from path
                    assemblyToLoad = Assembly.LoadFrom(path);
                }
                else
                {
                    assemblyToLoad = Assembly.Load(path);
                }

                if (assemblyToLoad != null)
                {
                    // Added before recursing, so a reference back to a name already in the list
                    // stops at the Contains check.
                    assemblies.Add(path);
                }

                AssemblyName[] referencedAssemblies = assemblyToLoad.GetReferencedAssemblies();

                foreach (AssemblyName assemblyName in referencedAssemblies)
                {
                    BuildDependentAssemblyList(assemblyName.FullName, assemblies);
                }
            }
            catch (FileLoadException ex)
            {
                Console.WriteLine(ex);
            }
        }

        public static void GetConfig()
        {
        }

        /// <summary>
        /// Looks only in the folder of the running executable, cut at the last directory separator.
        /// </summary>
        public static void ListAllExportedTestCases()
        {
            string agentDll; 
            string circuitBreakerDll;
            
            string currentAssemblyFilePath = GetProcessPath();
            currentAssemblyFilePath = currentAssemblyFilePath.Substring( 0, currentAssemblyFilePath.LastIndexOf( Path.DirectorySeparatorChar ) );


            agentDll = currentAssemblyFilePath + "\\AgentPresence.dll";
            circuitBreakerDll = currentAssemblyFilePath + "\\CircuitBreaker.dll";

            ListExportedTestCases( agentDll );
            ListExportedTestCases( circuitBreakerDll );
        }

        /// <summary>
        /// Prints the short name of every exported type whose full name contains "TestCases.".
        /// Types with an abstract Execute are listed too, unlike in IsTestCaseExported.
        /// </summary>
        public static void ListExportedTestCases( string path )
        {
            Assembly assembly = Assembly.LoadFrom( path );
            Console.WriteLine( "Assembly: {0} supports the following test cases:", path );


            Type[] typesArray = assembly.GetExportedTypes();
            // Sorted by Type.Name, not by full name, so test cases from different namespaces
            // interleave.
            Array.Sort( typesArray, new TypeComparer() );

            int index;
            string classTrimmedName;
            foreach( Type exportedType in typesArray )
            {
                index = exportedType.FullName.IndexOf( TEST_CASES );

                if( -1 != index )
                {
                    int length = exportedType.FullName.Length - ( index + TEST_CASES.Length );
                    classTrimmedName = exportedType.FullName.Substring( index + TEST_CASES.Length, length );

                    // Only the segment after the last dot is printed. "X.TestCases.Power.Reset"
                    // becomes "Power.Reset" and then "Reset".
                    index = classTrimmedName.LastIndexOf( "." );

                    if( -1 != index )
                    {
                        length = classTrimmedName.Length - index - 1;

                        classTrimmedName = classTrimmedName.Substring( index + 1, length );
                    }

                    Console.WriteLine( "\t{0}", classTrimmedName );
                }
            }
        }

        ///////////////////
        //IsTestCaseExported
        //Short description:
        //Checks if a test case is exported in a dll
        //
        //Details:
        //1.	Check if  an assembly is reciginzed by .NET, if not we do not have url or path of the DLL return false.
        //2.	Look for the dlls types
        //3.	If we found some types- go over them and look for a tst case type
        //4.	if we found a test case the test case was found so return true
        //5.	if we did not find the test case type, return false.
        public static bool IsTestCaseExported( string path, string exportedTestCase, out Type type )
        {
            // The loop has no break, so when several exported types share the short name, the last
            // one decides both the result and the out value. The out type stays set even when the
            // method returns false because Execute is abstract.
            type = null;
            bool bRetVal = false;

            //1
            Assembly assemblyOut = Assembly.LoadFrom( path );
            Type[] typesArr = assemblyOut.GetExportedTypes();

            //3
            int index;
            string classTrimmedName;
            foreach( Type assType in typesArr )
            {
                index = assType.FullName.IndexOf( TEST_CASES );

                if( -1 != index )
                {
                    int length = assType.FullName.Length - ( index + TEST_CASES.Length );
                    classTrimmedName = assType.FullName.Substring( index + TEST_CASES.Length, length );

                    index = classTrimmedName.LastIndexOf( "." );

                    //only the last part of the class name is the test name

                    if( -1 != index )
                    {
                        length = classTrimmedName.Length - index - 1;

                        classTrimmedName = classTrimmedName.Substring( index + 1, length );
                    }

                    // Case-insensitive comparison of the short test name.
                    if( exportedTestCase.ToLower().Equals( classTrimmedName.ToLower() ) )
                    {
                        type = assType;

                        // Looks up the public parameterless Execute only. A type whose Execute is
                        // still abstract is rejected.
                        Type[] paramsTypesArray = new Type[ 0 ];

                        if( !type.GetMethod( "Execute", paramsTypesArray ).IsAbstract )   //select only valid type
                        {
                            bRetVal = true;
                        }
                        else
                        {
                            bRetVal = false;
                        }
                    }
                }
            }

            // A message is written to the console only on failure. Callers get no exception.
            if( false == bRetVal )
            {
            Console.WriteLine( "Test case '{0}' is not supported in {1}.", exportedTestCase, path );
            }

            return bRetVal;
        }
    }

    /// <summary>
    /// Orders by short type name using culture-sensitive string comparison. Every element must be a
    /// Type or the cast throws InvalidCastException.
    /// </summary>
    class TypeComparer : System.Collections.IComparer
    {
        public Int32 Compare( object x, object y )
        {
            return ((Type)x).Name.CompareTo( ((Type)y).Name );
        }
    }

    /// <summary>
    /// Base for test cases. Logger and Config are fetched with GetInstance rather than created
    /// here. Subclasses implement Execute, the method IsTestCaseExported checks for.
    /// </summary>
    public abstract class TestTemplate : IDisposable
    {
        private const string NO_TITLE = "No Title";
        private const string NO_DESCRIPTION = "No Description";

        protected const Message.Severity MESSAGE = Message.Severity.Message;
        protected const Message.Severity FAILURE = Message.Severity.Failure;
        protected const Message.Severity WARNING = Message.Severity.Warning;
        protected const string START_TEST_MESSAGE = "Starting Test: ";

        private const int DELAY_FOR_LOGGER_CREATION = 1000;

        private string _testName;
        private string _testDescription;

        private Logger _log;
        private Config _conf;

        public abstract void Execute();

        /////////////
        //Constructor
        public TestTemplate( string testName, string testDescription, string configurationFileName)  
        {
            // Both must be set before SetProperties, which writes the title and description into
            // the logger.
            _conf = Config.GetInstance();
            _log = Logger.GetInstance();

            SetProperties( testName, testDescription );
        }

        /// <summary>
        /// Dispose() does not call GC.SuppressFinalize, so after an explicit Dispose the finalizer
        /// still runs Dispose(false). Overrides must allow being called twice and must not touch
        /// managed objects when disposing is false.
        /// </summary>
        ~TestTemplate()  
        {
            Dispose( false );
        }  

        public void Dispose()  
        {
            Dispose( true );
        }  

        public virtual void Dispose( bool disposing )  
        {
        }    

        /// <summary>
        /// Forwards straight to the logger with the given status code.
        /// </summary>
        public void AddMessage( string msg, Message.Severity severity, StatusCodes._PT_STATUS errorCode)
        {
            _log.LogMessage( msg, severity, errorCode );
        }

        public void AddMessage( string msg, Message.Severity severity )
        {
            _log.LogMessage( msg, severity );
        }

        public void AddColoredMessage( string msg, Logger.MessageColor color, Message.Severity severity )
        {
            _log.LogColoredMessage(msg, color, severity);
        }
                
        /// <summary>
        /// A null name or description is replaced here with a placeholder and the logger's value is
        /// left unchanged. A non-null one is also pushed to the logger. Ends with a fixed pause of
        /// DELAY_FOR_LOGGER_CREATION (1000 ms), so every test construction takes at least one
        /// second.
        /// </summary>
        private void SetProperties( string testName, string testDescription )
        {
          
            if( null == testName)
            {
                _testName = NO_TITLE ;
            }
            else
            {
                _testName = testName;
                _log.testTitle = testName;
            }

            if( null == testDescription )
            {
                _testDescription = NO_DESCRIPTION;
            }
            else
            {
                _testDescription = testDescription;
                _log.testDescription = testDescription;
            }


            //to let Logger be created and do it's thing
            System.Threading.Thread.Sleep(DELAY_FOR_LOGGER_CREATION);
        }

        /////////////
        //Properties
        public string TestName
        {
            get
            {
            return _testName;
            }
        }

        public string TestDescription 
        {
            get
            {
            return _testDescription;
            }
        }

        public Logger Log 
        {
            get 
            {
            return _log;
            }
        }

        public Config Conf
        {
            get
            {
            return _conf;
            }
        }
    }

    /// <summary>
    /// Codes are grouped by range: core codes from 0x00, DLL codes from 0x0600, network codes from
    /// 2048 (0x0800), SDK codes from 0x1000, WOVE codes from 0x2001 and notification events from
    /// 0x1101.
    /// </summary>
    public class StatusCodes
    {
        public StatusCodes()
        {
        }
 
        public enum _PT_STATUS
        {
            /* PTAPI Status codes: 0x0000 */
            PT_STATUS_SUCCESS                               = 0x00000000,      // success

            /// <summary>
            /// Not contiguous: after 0x29 (41) the next value is 0x30 (48), so a code cannot be
            /// derived by counting members.
            /// </summary>
            PT_STATUS_INTERNAL_ERROR                        = 0x00000001, // Reserved for internal use. Should never be returned to the user
            PT_STATUS_NOT_READY                             = 0x00000002, // System is not ready to service request. (e.g.: RNG is currently generating a value.) (see conditions, above.)
            PT_STATUS_INVALID_PT_MODE                       = 0x00000003, // Command invalid in the system's current PT mode
            PT_STATUS_INVALID_MESSAGE_LENGTH                = 0x00000004, // Message length is provably incorrect/unreasonable for the pkt type given. A remote peer has tried to send an invalid message.
            PT_STATUS_TABLE_FINGERPRINT_NOT_AVAILABLE       = 0x00000005, // Table does not have a printint yet
            PT_STATUS_INTEGRITY_CHECK_FAILED                = 0x00000006, // Table integrity check has failed
            PT_STATUS_UNSUPPORTED_ISVS_VERSION              = 0x00000007, // Unsupported AMT version
            PT_STATUS_APPLICATION_NOT_REGISTERED            = 0x00000008, // Application was not registered before calling the API function
            PT_STATUS_INVALID_REGISTRATION_DATA             = 0x00000009, // Invalid data in the registration packet
            PT_STATUS_APPLICATION_DOES_NOT_EXIST            = 0x0000000A, // Application does not exist in the database
            PT_STATUS_NOT_ENOUGH_STORAGE                    = 0x0000000B, // Not enough space in flash
            PT_STATUS_INVALID_NAME                          = 0x0000000C, // Invalid application specified (length).
            PT_STATUS_BLOCK_DOES_NOT_EXIST                  = 0x0000000D, // Block does not exist in database
            PT_STATUS_INVALID_BYTE_OFFSET                   = 0x0000000E, // Invalid byte offset
            PT_STATUS_INVALID_BYTE_COUNT                    = 0x0000000F, // Invalid byte count
            PT_STATUS_NOT_PERMITTED                         = 0x00000010, // User not have permission to access the resource
            PT_STATUS_NOT_OWNER                             = 0x00000011, // Client app does not own the resource
            PT_STATUS_BLOCK_LOCKED_BY_OTHER                 = 0x00000012, // Block has been locked by other application
            PT_STATUS_BLOCK_NOT_LOCKED                      = 0x00000013, // Block is not locked
            PT_STATUS_INVALID_GROUP_PERMISSIONS             = 0x00000014, // Group permission in the method parameters is not valid (10b)
            PT_STATUS_GROUP_DOES_NOT_EXIST                  = 0x00000015, // Group does not exist in the database
            PT_STATUS_INVALID_MEMBER_COUNT                  = 0x00000016, // Atleast one member must remain in a group
            PT_STATUS_MAX_LIMIT_REACHED                     = 0x00000017, // Maximun allowed number of groups or applications or blocks have been setup
            PT_STATUS_INVALID_AUTH_TYPE                     = 0x00000018, // Invalid authentication type. For authentication table input
            PT_STATUS_AUTHENTICATION_FAILED                 = 0x00000019, // Authentication has failed
            PT_STATUS_INVALID_DHCP_MODE                     = 0x0000001A, // Invalid DHCP mode
            PT_STATUS_INVALID_IP_ADDRESS                    = 0x0000001B, // Static IP address is specified while DHCP mode is set to active.
            PT_STATUS_INVALID_DOMAIN_NAME                   = 0x0000001C, // If domain name string length is 0
            PT_STATUS_UNSUPPORTED_VERSION                   = 0x0000001D, // Packet version is not supported
            PT_STATUS_REQUEST_UNEXPECTED                    = 0x0000001E, // Response didn't match the request (or not expected)
            PT_STATUS_INVALID_TABLE_TYPE                    = 0x0000001F, // Incorrect ME state table to interrogate (for get fingerprint command).
            PT_STATUS_INVALID_PROVISIONING_MODE             = 0x00000020, // Not valid mode for setting up ME for provisioning
            PT_STATUS_UNSUPPORTED_OBJECT                    = 0x00000021, // Not supported object or page
            PT_STATUS_INVALID_TIME                          = 0x00000022, // Unexpected (not applicable) time information
            PT_STATUS_INVALID_INDEX                         = 0x00000023, // Out of range index
            PT_STATUS_INVALID_PARAMETER                     = 0x00000024, // Parameter value is not valid (not alowed).
            PT_STATUS_INVALID_NETMASK                       = 0x00000025, // Nemask structure is not of valid format
            PT_STATUS_FLASH_WRITE_LIMIT_EXCEEDED            = 0x00000026, // Flash write limit (100,000) reached for the specified image block
            PT_STATUS_INVALID_IMAGE_LENGTH                  = 0x00000027, // The new image length differs from original image length while only updating new FW version string
            PT_STATUS_INVALID_IMAGE_SIGNATURE               = 0x00000028, // The new image signature does not match the original image signature
            PT_STATUS_PROPOSE_ANOTHER_VERSION               = 0x00000029, // The version attemped to upgrade to is older then the on supported in the 
            PT_STATUS_INVALID_PID_FORMAT                    = 0x00000030, // Pid sub string for AMT partialy match format sub string
            PT_STATUS_INVALID_PPS_FORMAT                    = 0x00000031, // Pid string provisioning not configured correctly
            PT_STATUS_BIST_COMMAND_BLOCKED                  = 0x00000032, // Privilage BIST commands setting is not authorized by customer
            PT_STATUS_CONNECTION_FAILED                     = 0x00000033, // TLS SW tunnel creation attempt has failed
            PT_STATUS_CONNECTION_TOO_MANY                   = 0x00000034, // Max number of concurrent TLS SW tunnels has been reached
            PT_STATUS_RNG_GENERATION_IN_PROGRESS            = 0x00000035, // Command cannot be completeed due to ongoing Random Number Generation.
            PT_STATUS_RNG_NOT_READY                         = 0x00000036, // Command cannot be completeed due to none completion of Random Number Generation.
            PT_STATUS_CERTIFICATE_NOT_READY                 = 0x00000037, // Command cannot be completeed due to none completion of Certificate retrieval.

            /* DLL Status Codes: 0x0600 */
            PT_STATUS_DLL_HECIWRITE_ERROR           = 0x0600, // Error occured when writing to the HECI driver
            PT_STATUS_DLL_HECIREAD_ERROR            = 0x0601, // Error occured when reading from the HECI driver
            PT_STATUS_DLL_SHORT_WRITE               = 0x0602, // Not all the data was written to the driver
            PT_STATUS_DLL_SHORT_READ                = 0x0603, // Not all the data was read from the driver
            PT_STATUS_DLL_COMMAND_MISMATCH          = 0x0604, // The input command doesn't match the output command
            PT_STATUS_DLL_ALLOC_ERROR               = 0x0605, // Error occured when allocating memory on the local machine

            /* Network Status Codes: 0x0800 */
            PT_STATUS_TIMEOUT                       = 0x7ff, // Response from ME not received before the timeout expired (result of Connect() method).

            /// <summary>
            /// 0x7ff above is 2047, one below this base. The network block continues in decimal.
            /// 2071, 2073 and 2074 have no member, so casting them to this enum yields an unnamed
            /// value that prints as a number.
            /// </summary>
            PT_STATUS_NETWORK_IF_ERROR_BASE                 = 2048, // Base number for network interface layer status codes
            PT_STATUS_UNSUPPORTED_OEM_NUMBER                = 2049, // Invalid or unsupported OEM Number
            PT_STATUS_UNSUPPORTED_BOOT_OPTION               = 2050, // Unsupported Boot Option
            PT_STATUS_INVALID_COMMAND                       = 2051,
            PT_STATUS_INVALID_SPECIAL_COMMAND               = 2052, // Invalid special command for set/get autmatic execution
            PT_STATUS_INVALID_HANDLE                        = 2053,
            PT_STATUS_INVALID_PASSWORD                      = 2054, // Password invalid for realm
            PT_STATUS_INVALID_REALM                         = 2055, // realm invalid / not found
            PT_STATUS_STORAGE_ACL_ENTRY_IN_USE              = 2056, // ACL entry for this user/realm cannot be deleted as long as the user is still associated with that realm
            PT_STATUS_DATA_MISSING                          = 2057, // Missing mandatory data field
            PT_STATUS_DUPLICATE                             = 2058, // Duplicate data. Cannot add new user with same name, escape string, or cert fingerprint.
            PT_STATUS_EVENTLOG_FROZEN                       = 2059, // Event log is currently frozen.
            PT_STATUS_PKI_MISSING_KEYS                      = 2060, // Preshared RSA key pair is missing, new key pair is being generated. requesters to retry the call later.
            PT_STATUS_PKI_GENERATING_KEYS                   = 2061, // Preshared RSA key pair is missing, CSR command is issued before ME finished key pair generation. Host should wait before retrying call.
            PT_STATUS_INVALID_KEY                           = 2062, // input private key does not exist on target system
            PT_STATUS_INVALID_CERT                          = 2063, // input certificate does not exist on target system
            PT_STATUS_CERT_KEY_NOT_MATCH                    = 2064, // cert and key do not form a valid pair.
            PT_STATUS_MAX_KERB_DOMAIN_REACHED               = 2065, // This should never happen, but maybe an internal error
            PT_STATUS_UNSUPPORTED                           = 2066, //Unsupported hardware capability (AMT 3 or earlier)
            PT_STATUS_INVALID_PRIORITY                      = 2067,
            PT_STATUS_NOT_FOUND                             = 2068, // Resource not found
            PT_STATUS_INVALID_CREDENTIALS                   = 2069, // Credentials don't meet AMT complexity requirements (e.g. too short, too simple, etc.)
            PT_STATUS_INVALID_PASSPHRASE                    = 2070, // TLS Pass phrase error
            PT_STATUS_NO_ASSOCIATION                        = 2072, // Looked up name not found in potentially many namespaces
            PT_STATUS_AUDIT_FAIL                            = 2075, //CSME FW is in failed state
        
            /* PTSDK Status Codes: 0x1000 */
            PTSDK_STATUS_INTERNAL_ERROR                             = 0x1000,
            PTSDK_STATUS_NOT_INITIALIZED                            = 0x1001, // user must register with PMAP before making API calls
            PTSDK_STATUS_LIB_VERSION_UNSUPPORTED                    = 0x1002, // Version of the library mismatch the version of the SDK
            PTSDK_STATUS_INVALID_PARAM                              = 0x1003, // Invalid parameter record in API call.
            PTSDK_STATUS_RESOURCES                                  = 0x1004, // Execution resources (e.g. Memory) are not available to complete API call.
            PTSDK_STATUS_HARDWARE_ACCESS_ERROR                      = 0x1005, // Errors other than timeout during communication (with ME). (EC error codes)
            PTSDK_STATUS_REQUESTOR_NOT_REGISTERED                   = 0x1006, // SW attempted to call API without PMAP registration.
            PTSDK_STATUS_NETWORK_ERROR                              = 0x1007,
            PTSDK_STATUS_PARAM_BUFFER_TOO_SHORT                     = 0x1008, // input buffer is too short for internal data representation.
            PTSDK_STATUS_COM_NOT_INITIALIZED_IN_THREAD              = 0x1009, // COM API has not been initialized in this thread


            // WOVE specific status codes (Match wovestatuscodes.h)
            WOVE_STATUS_NOT_CONNECTED                                   = 0x2001,
            WOVE_STATUS_INVALID_PARAMETER                               = 0x2002,
            WOVE_STATUS_NOT_SUPPORTED                                   = 0x2003,
            WOVE_STATUS_BUFFER_SIZE_TOO_SMALL                           = 0x2004,
            WOVE_STATUS_FAILURE                                         = 0x2005,
            WOVE_STATUS_LOW_RESOURCES                                   = 0x2006,
            WOVE_STATUS_HARDWARE_ACCESS_ERROR                           = 0x2007,
            WOVE_STATUS_INVALID_INTERFACE_HANDLE                        = 0x2008,
            WOVE_STATUS_INVALID_AGENT_HANDLE                            = 0x2009,
            WOVE_STATUS_INVALID_GEN_ID                                  = 0x200a,
            WOVE_STATUS_INVALID_FILTER_ID                               = 0x200b,
            WOVE_STATUS_INVALID_DOC_ID                                  = 0x200c,
            WOVE_STATUS_PORT_IN_USE                                     = 0x200d,
            WOVE_STATUS_DOC_IN_USE                                      = 0x200e,
            WOVE_STATUS_INVALID_AGENT_TYPE                              = 0x200f,
            WOVE_STATUS_INVALID_TRANSPORT_TYPE                          = 0x2010,
            WOVE_STATUS_INVALID_ADDRESS                                 = 0x2011,
            WOVE_STATUS_INVALID_DOC                                     = 0x2012,
            WOVE_STATUS_INVALID_RESP_OPTION                             = 0x2013,
            WOVE_STATUS_INVALID_ACTION                                  = 0x2014,
            WOVE_STATUS_INVALID_START_MODE                              = 0x2015,
            WOVE_STATUS_INVALID_STOP_MODE                               = 0x2016,
            WOVE_STATUS_MAX_NUM_OF_AGENT_REACHED                        = 0x2017,
            WOVE_STATUS_MAX_NUM_OF_GEN_REACHED                          = 0x2018,
            WOVE_STATUS_MAX_NUM_OF_FILTER_REACHED                       = 0x2019,
            WOVE_STATUS_MAX_NUM_OF_DOC_REACHED                          = 0x201a,
            WOVE_STATUS_TOO_MANY_REMOTE_ADDR_QUALIFIER                  = 0x201b,
            WOVE_STATUS_RETRANSMISSION_INTERVAL_TOO_SHORT               = 0x201c,
            WOVE_STATUS_DOC_TOO_LONG                                    = 0x201d,
            WOVE_STATUS_STRING_TOO_LONG                                 = 0x201e,
            WOVE_STATUS_AGENT_RUNNING                                   = 0x201f,
            WOVE_STATUS_RX_BUFFER_EMPTY                                 = 0x2020,
            WOVE_STATUS_UPNP_INVALID_DEVICE_ID                          = 0x2021,
            WOVE_STATUS_SIP_REGISTER_MSG_TOO_LONG                       = 0x2022,
            WOVE_STATUS_NO_PACKET_SENT                                  = 0x2023,
            WOVE_STATUS_MAX_NUM_OF_APPS_REACHED                         = 0x2024,
            WOVE_STATUS_MAX_NUM_OF_CREDENTIALS_REACHED                  = 0x2025,
            WOVE_STATUS_INVALID_STATEFUL_FILTER_STATE                   = 0x2026,
            WOVE_STATUS_METHOD_FILTER_ALREADY_EXISTS                    = 0x2027,
            WOVE_STATUS_INVALID_CRED_ID                                 = 0x2028,
            WOVE_STATUS_AGENT_NOT_STARTED                               = 0x2029,
            WOVE_AGENT_NET_BINDING_FAILURE                              = 0x202a,

             WOVE_GEN_UNKNOWN_ERROR                                      = 0x202b,
             WOVE_GEN_DNS_ERROR                                          = 0x202c,
             WOVE_GEN_TRANSPORT_ERROR                                    = 0x202d,
             WOVE_GEN_SIP_REGISTER_TIMEOUT                               = 0x202e,
             WOVE_GEN_SIP_REGISTER_REJECT                                = 0x202f,
             WOVE_GEN_SIP_REGISTER_UNKNOWN_CHALLENGE                     = 0x2030,
             WOVE_GEN_SIP_REGISTER_MSG_TOO_LONG                          = 0x2031,
             WOVE_GEN_SIP_REGISTER_RETRANSMISSION_INTERVAL_TOO_SHORT     = 0x2032,
             WOVE_GEN_SIP_REGISTER_STUNKA_FLOW_LOST                      = 0x2033,
             WOVE_GEN_STUN_FAILURE                                       = 0x2034,
             WOVE_GEN_SIP_UNHANDLED_RESPONSE                             = 0x2035,
             WOVE_GEN_SIP_CHALLENGE_COUNT_EXCEEDED                       = 0x2036,
             WOVE_GEN_SIP_CHALLENGE_CREATE_FAILED                        = 0x2037,
 
             WOVE_FILTER_UNKNOWN_ERROR                                   = 0x2038,
             WOVE_FILTER_PACKET_DROPPED                                  = 0x2039,
             WOVE_FILTER_TRANSPORT_ERROR                                 = 0x203a,
             WOVE_FILTER_TIMEOUT                                         = 0x203b,
                                                                        
            /* Notification: 0x11xx */

                /* events */
                SUCCESS                     = 0x1101,
                /// <summary>
                /// These share names with the Message.Severity members and the TestTemplate
                /// constants but are a different type. Qualify them when both are in scope.
                /// </summary>
                WARNING                     = 0x1102,
                FAILURE                     = 0x1103,   
                EXCEPTION                   = 0x1104,
        }
    }

    /// <summary>
    /// Random helpers. Bytes come from RNGCryptoServiceProvider, and the seeded System.Random only
    /// picks offsets. Setting Seed therefore does not make getRndNum repeatable.
    /// </summary>
    public class Rng
    {
        const int LEN = 128;
        const int SHA1_LEN = 20;
        const int NUM_OF_CAPITALS = 26;
        const int MIN_ASCII_VALUE_OF_CAPITAL = 65;

        private int _seed;
        private Random _rng;

        public Rng()
        {
            // Casting Ticks to int keeps the low 32 bits, which may be negative. Random accepts
            // any int seed.
            _seed = (int)DateTime.Now.Ticks;
            _rng = new Random(_seed);
        }

        /// <summary>
        /// A size of 0 returns an empty array.
        /// </summary>
        public byte[] getRandomByteBuffer( uint size )
        {
            byte[] randomBuffer = new byte[size];

            System.Security.Cryptography.RNGCryptoServiceProvider rng
              = new System.Security.Cryptography.RNGCryptoServiceProvider();
            rng.GetBytes(randomBuffer);

            return randomBuffer;
        }

        private byte[] sha1Digest(byte[] buffer )
        {
            System.Security.Cryptography.SHA1 sha1 = new System.Security.Cryptography.SHA1CryptoServiceProvider();

            return sha1.ComputeHash( buffer );
        }

        /// <summary>
        /// Hashes 128 random bytes with SHA-1 (20 bytes) and reads 8-byte words from the hash.
        /// </summary>
        public ulong getRndNum()
        {
            byte[] rndBuff = null;
            byte[] hash = null;

            rndBuff = getRandomByteBuffer(LEN);
            hash = sha1Digest(rndBuff);

            ulong randomValue = 0;
            ulong word = 0;
            // 20 - 8 = 12, so the start offset is 0..11 and one 8-byte read always stays within
            // the 20-byte hash.
            ulong randomLength = Convert.ToUInt64(SHA1_LEN - System.Runtime.InteropServices.Marshal.SizeOf(word));

            int rndLocationInATable = (int)(randomLength * _rng.NextDouble());

            // The bound is 20 - (20 - 12) = 12. A start of 0..3 reads two words (for example at 2
            // and then 10, ending at byte 17). A start of 4..11 reads one. The sum wraps silently
            // on overflow.
            while (rndLocationInATable < (int)(SHA1_LEN - (SHA1_LEN - randomLength)))
            {
                randomValue += BitConverter.ToUInt64(hash, rndLocationInATable);
                rndLocationInATable += System.Runtime.InteropServices.Marshal.SizeOf(word);
            }

            return randomValue; //8 random bytes taken from the random 128 bytes
        }

        /// <summary>
        /// Inclusive at both ends, and min must not exceed max. Min 1 and max 6 give rangeSize 6
        /// and results 1..6.
        /// </summary>
        public ulong getRndNum(ulong min, ulong max)
        {
            if (min == max)
                return min;

            ulong rangeSize = max - min + 1;
            ulong rnd = getRndNum();

            rnd %= rangeSize;

            return min + rnd;
        }

        /// <summary>
        /// Letters only, from 65 + floor(26 * [0,1)) = 65..90, 'A' to 'Z', lowered on request. Uses
        /// its own time-seeded Random, not the Seed property. A size of 0 returns an empty string.
        /// </summary>
        public string GetRndString( ulong size, bool lowerCase )
        {
            StringBuilder s = new StringBuilder();
            Random rng = new Random();

            for( ulong i = 0; i < size; ++i )
            {
                char ch;
                ch = Convert.ToChar( Convert.ToInt32( Math.Floor( NUM_OF_CAPITALS * rng.NextDouble() + MIN_ASCII_VALUE_OF_CAPITAL ) ) );
                s.Append( ch );
            }

            if( true == lowerCase )
            {
                return s.ToString().ToLower();
            }
            return s.ToString();
        }

        public int Seed
        {
            get { return _seed; }
            // Replacing the generator restarts its sequence, so the same Seed reproduces the
            // offsets chosen in getRndNum.
            set
            {
                _seed = value;
                _rng = new Random(_seed);
            }
        }

        /// <summary>
        /// Independent of any instance. Seeded from the time of day in milliseconds, so calls close
        /// enough to read the same clock value return the same number. The result is
        /// 0..int.MaxValue - 1.
        /// </summary>
        public static int GetRndNum()
        {
            int seed = DateTime.Now.TimeOfDay.TotalMilliseconds.GetHashCode();

            Random random = new Random(seed);

            return random.Next();
        }
    }

    /// <summary>
    /// Base for service wrappers, whose subclasses create their web proxy in CreateWebProxy. The
    /// same disposal rule as TestTemplate applies: Dispose() leaves the finalizer in place, so
    /// Dispose(bool) may run twice.
    /// </summary>
    public abstract class APITemplate : IDisposable
    {
        private Config _conf;
        private Logger _log;

        protected abstract void CreateWebProxy();

        public APITemplate()
        {
            _conf = Config.GetInstance();
            _log = Logger.GetInstance();
        }

        ~APITemplate() 
        {
            Dispose( false );
        }  

        public void Dispose()
        {
            Dispose( true );
        }  

        public virtual void Dispose( bool disposing )
        {

        }    

        public Config Conf
        {
            get
            {
                return _conf;
            }
        }

         public Logger Log
        {
            get
            {
            return _log;
            }
        }
    }
}
