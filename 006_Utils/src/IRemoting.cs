/*
 * Contract that reports only whether a remote connection is currently up.
 */
namespace Utils
{
	public interface IRemoting
	{
		bool isConnected();
	}
}
