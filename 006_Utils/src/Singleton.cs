using System;
using System.Threading;

namespace Utils
{
    /// <summary>
    /// Generic singleton pattern that creates a single instance of
    /// a type using the supplied constructor delegate.
    /// </summary>
    public static class Singleton<T> where T : class
    {
        /// <summary>
        /// Delegate default constructor
        /// </summary>
        /// <returns>Returns an instance of type T</returns>
        public delegate T Constructor();

        /// <summary>
        /// The underlying singleton instance
        /// </summary>
        private static T _singleton;

        /// <summary>
        /// Lock to prevent multiple threads from creating singleton instance
        /// </summary>
        private static object _lock = new object();

        /// <summary>
        /// Retrieves an instance of type T
        /// </summary>
        /// <param name="ctor">Constructor delegate to use to create object</param>
        /// <returns>Returns an instance of type T. Use this instance for all 
        /// your needs, never call new </returns>
        public static T GetInstance(Constructor ctor)
        {
            // Double-checked locking. The second test inside the lock stops a thread that waited
            // on the lock from building a second instance.
            if (_singleton == null)
            {
                lock (_lock)
                {
                    if (_singleton == null)
                    {
                        // ctor runs at most once per T. The delegates passed on later calls are
                        // ignored.
                        _singleton = ctor();
                    }
                }
            }

            return _singleton;
        }
    }
}
