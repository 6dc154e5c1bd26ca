/*
 * Contract for saving and loading configuration (loading yields an IConfig) and for
 * control-network discovery.
 */
namespace Utils
{
	public interface IConfig
	{
		void SaveConfiguration(bool reset);
		IConfig LoadConfiguration(string configurationFilePath, string workingFolder);
		bool DiscoverControlNetwork();
	}
}
