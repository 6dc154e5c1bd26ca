using System;

namespace ThreadManager
{
    /// <summary>
    /// How a class marked ThreadSafe may be shared between threads: each instance used by one
    /// thread at a time, or every method callable from several threads at once.
    /// </summary>
    public enum AllowedUsage
    {
        InstanceSafe,
        MethodSafe
    }

    /// <summary>
    /// Marker that a class states its thread safety with. Nothing checks it at run time.
    /// </summary>
    [AttributeUsage(AttributeTargets.Class)]
    public class ThreadSafeAttribute : Attribute
    {
        private AllowedUsage _usage;

        public ThreadSafeAttribute()
        {
        }

        public ThreadSafeAttribute(AllowedUsage usage)
        {
            _usage = usage;
        }

        public AllowedUsage Usage
        {
            get { return _usage; }
        }
    }
}
