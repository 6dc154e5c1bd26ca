using System;
using System.IO;
using System.Linq;
using TPMConfig;
using TpmOrdinals.DataEnum;
using Utils;
using Xunit;

namespace Security.Tests
{
    public class TpmConfigTests
    {
        /// <summary>
        /// Loads a config file through Utils.Config in a new application domain, whose statics
        /// start empty as in a new process; gives the owner auth, the log format and the log.
        /// </summary>
        private static object[] LoadInFreshDomain(string file)
        {
            AppDomain domain = AppDomain.CreateDomain("fresh", null, AppDomain.CurrentDomain.SetupInformation);
            try
            {
                domain.SetData("file", file);
                domain.DoCallBack(LoadConfig);
                return (object[])domain.GetData("result");
            }
            finally
            {
                AppDomain.Unload(domain);
            }
        }

        private static void LoadConfig()
        {
            foreach (string old in Directory.GetFiles(".", "Log_*")) File.Delete(old);
            TpmConfig config = (TpmConfig)Config.GetInstance((string)AppDomain.CurrentDomain.GetData("file"), ".");
            AppDomain.CurrentDomain.SetData("result", new object[] { config.ConfAdmin.OwnerAuthData,
                config.ConfGeneral.LogFormat, File.ReadAllText(Directory.GetFiles(".", "Log_*").Single()) });
        }

        [Fact]
        public void SavedSettingsComeBackInAFreshProcess()
        {
            TpmConfig config = TpmConfig.GetInstance();
            byte[] ownerAuth = config.ConfAdmin.OwnerAuthData;
            try
            {
                config.ConfAdmin.OwnerAuthData = Enumerable.Repeat((byte)0xAB, 20).ToArray();
                config.ConfGeneral.LogFormat = Logger.LogFormatEnum.TEXT;
                config.SaveConfiguration(false);
            }
            finally
            {
                config.ConfAdmin.OwnerAuthData = ownerAuth;
                config.ConfGeneral.LogFormat = Logger.LogFormatEnum.HTML;
            }
            object[] loaded = LoadInFreshDomain("Config.xml");
            Assert.Equal(Enumerable.Repeat((byte)0xAB, 20), (byte[])loaded[0]);
            Assert.Equal(Logger.LogFormatEnum.TEXT, loaded[1]);
            Assert.Contains("Loaded configuration from Config.xml", (string)loaded[2]);
        }

        [Fact]
        public void MissingFileGivesTheDefaultsAndAWarning()
        {
            object[] loaded = LoadInFreshDomain("Missing.xml");
            Assert.Equal(TPM_CONSTANT.OWNER_AUTHDATA, (byte[])loaded[0]);
            Assert.Equal(Logger.LogFormatEnum.HTML, loaded[1]);
            Assert.Contains("Failed to load configuration from Missing.xml", (string)loaded[2]);
            Assert.Contains("<th>Warnings</th><td>1</td>", (string)loaded[2]);
        }
    }
}
