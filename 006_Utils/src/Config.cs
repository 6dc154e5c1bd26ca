using System;
using System.Reflection;

using System.IO;
using ThreadManager;

namespace Utils
{
    /// <summary>
    /// Base class for all configuration implementation.
    /// Every Config instance is valid after calling LoadConfiguration.
    /// When trying to create a Config instance without calling LoadConfiguration, 
    /// belhaves may be underfined and possibly throw an exceptions. 
    /// LoadConfiguration will be called on its own when calling static GetInstance.
    /// </summary>
    [ThreadSafeAttribute()]
    public abstract class Config : IConfig
    {
        //Local Directory const
        public const string LOCAL_FOLDER = "./";

        public const string DEFAULT_CONFIGURATION_FILE = "Config.xml";

        // Singleton holder
        private static Config _instance;
        /// <summary>
        /// Relative to the process's current directory, which Assembly.LoadFrom uses for relative
        /// paths.
        /// </summary>
        private static string _configAssembliesPath = LOCAL_FOLDER;
        /// <summary>
        /// Assemblies are tried in this order, and the first one that yields a Config subclass
        /// wins.
        /// </summary>
        private static string[] configTypes = new string[] { "TPMConfig.dll", "AMTConfig.dll"};
        private static object _lockObj = new object();

        /// <summary>
        /// Saves configuration, overwrites existing configuration.
        /// </summary>
        /// <param name="reset"></param>
        public abstract void SaveConfiguration(bool reset);
             
        /// <summary>
        /// Loads the configuration.
        /// </summary>
        /// <param name="configurationFilePath"></param>
        /// <param name="workingFolder"></param>
        /// <returns></returns>
        public abstract IConfig LoadConfiguration(string configurationFilePath, 
            string workingFolder);

        /// <summary>
        /// Discovers control network by scanning the computer network adapters for 
        /// network adapter which is bonded with AMT interface
        /// </summary>
        /// <returns>true if control network found</returns>
        public abstract bool DiscoverControlNetwork();

        /// <summary>
        /// Static access to singleton. Creates instance and calls LoadConfiguration with default parameters.
        /// </summary>
        /// <returns></returns>
        public static Config GetInstance()
        {
            // The arguments matter only on the first call. After that, every GetInstance returns
            // the existing instance, whatever the arguments.
            return GetInstance("", "");
        }

        /// <summary>
        /// Static access to singleton. Creates instance and calls LoadConfiguration with method paramters.
        /// </summary>
        /// <param name="fileName"></param>
        /// <param name="workingFolder"></param>
        /// <returns></returns>
        public static Config GetInstance(string fileName, string workingFolder)
        {
            // Double-checked lock: the cheap test skips locking after creation, and the second
            // test stops two threads that both passed the first from each creating an instance.
            if (_instance == null)
            {
                // double check lock idiom
                lock (_lockObj)
                {
                    if (_instance == null)
                    {
                        // dynamically load the configuration class assembly
                        int i = 0;
                        while (_instance == null &&
                            i < configTypes.Length)
                        {
                            try
                            {
                                Assembly assembly = Assembly.LoadFrom(_configAssembliesPath +
                                    configTypes[i]);
                                Type[] types = assembly.GetExportedTypes();
                                foreach (Type type in types)
                                {
                                    if (type.IsSubclassOf(typeof(Config)))
                                    {
                                        // The subclass needs a public parameterless constructor.
                                        // Otherwise GetConstructor returns null, Invoke throws,
                                        // and the catch moves on to the next assembly.
                                        Type[] constructorParams = new Type[0];
                                        ConstructorInfo constructor = type.GetConstructor(constructorParams);
                                        object[] constructParams = new Object[0];
                                        object[] methodParams = new Object[2];
                                        methodParams[0] = fileName;
                                        methodParams[1] = workingFolder;
                                        Config config = constructor.Invoke(
                                            BindingFlags.CreateInstance,
                                            null,
                                            constructParams, null) as Config;
                                        // The singleton becomes what LoadConfiguration returns,
                                        // cast with "as". A return that is null or not a Config
                                        // leaves _instance null.
                                        _instance = type.InvokeMember("LoadConfiguration",
                                            BindingFlags.Instance | BindingFlags.InvokeMethod | BindingFlags.Public,
                                            null,
                                            config,
                                            methodParams) as Config;
                                        break;
                                    }
                                }
                                if (_instance == null)
                                {
                                    throw new PtException("No valid Configuration loaded from '" +
                                        configTypes[i] + "'.");
                                }
                            }
                            catch (Exception)
                            {
                                // A failure while loading an assembly moves to the next one. When
                                // the last one fails, the names are joined into the message, for
                                // example "TPMConfig.dll, AMTConfig.dll".
                                i++;
                                if (i == configTypes.Length)
                                {
                                    string requestedTypes = string.Empty;
                                    for (int j = 0; j < configTypes.Length; j++)
                                    {
                                        requestedTypes += configTypes[j];
                                        if ((j + 1) < configTypes.Length)
                                        {
                                            requestedTypes += ", ";
                                        }
                                    }
                                    throw new PtException("Could not find any valid Configuration assembly in folder '" +
                                        _configAssembliesPath + "'. Looked for {" + requestedTypes +
                                        "}. To resolve this issue, Try to reset Assemblies path.");
                                }
                            }
                        }
                    }
                }
            }
            return _instance;
        }

        /// <summary>
        /// Configuration Assemblies Path
        /// </summary>
        public static string ConfigAssembliesPath
        {
            set
            {
                // Null is ignored. A trailing "/" is added when missing, so "plugins" becomes
                // "plugins/". The setting only affects an instance that has not been created yet.
                string path = value;
                if (path != null)
                {
                    if (!path.EndsWith("/"))
                        path = path + "/";
                    Config._configAssembliesPath = path;
                }
            }
        }
    }
}
