using System;
using System.Reflection;

namespace Utils
{
    /// <summary>
    /// Accessor for properties
    /// </summary>
    /// <typeparam name="T">The type of object to access</typeparam>
    public class Accessor<T>
    {
        private T _obj;
        private Type _type;

        /// <summary>
        /// Instance management function
        /// </summary>
        /// <param name="obj">Object to manage properties for</param>
        /// <returns>Accessor</returns>
        public static Accessor<T> Access(T obj)
        {
            return new Accessor<T>(obj);
        }

        /// <summary>
        /// Underlying object
        /// </summary>
        public T Instance
        {
            get { return _obj; }
        }

        /// <summary>
        /// Invokes the named method on the underlying object, for example
        /// Access(obj).Invoke("GetAllByName", "Name='Router'")
        /// </summary>
        /// <param name="methodName">Name of method to invoke</param>
        /// <param name="arguments">method arguments</param>
        /// <returns>Method return value</returns>
        public object Invoke(string methodName, params object[] arguments)
        {
            // _type is only set when the object was non-null, so invoking through a null object
            // returns null instead of throwing.
            if (_type == null)
            {
                return null;
            }

            // Only public instance methods are found by name. A missing or ambiguous method throws
            // from InvokeMember.
            return _type.InvokeMember(methodName, BindingFlags.InvokeMethod, null, _obj, arguments);
        }

        /// <summary>
        /// Provides property and/or field access
        /// </summary>
        /// <param name="key">Field or property name</param>
        /// <returns>Field or property value</returns>
        public object this[string key]
        {
            get
            {
                if (_obj == null)
                {
                    // Returns default(T) boxed, so for a value type T the result is not null.
                    return default(T);
                }

                // Properties are looked up before public fields of the same name.
                PropertyInfo pi = _obj.GetType().GetProperty(key);
                if (pi != null)
                {
                    return pi.GetValue(_obj, null);
                }

                FieldInfo fi = _obj.GetType().GetField(key);
                if (fi != null)
                {
                    return fi.GetValue(_obj);
                }

                throw new System.ArgumentException(key + " is not a known field or property");

            }

            set
            {
                if (_obj == null)
                {
                    // Setting a value on a null object is silently ignored.
                    return;
                }

                PropertyInfo pi = _obj.GetType().GetProperty(key);
                if (pi != null)
                {
                    pi.SetValue(_obj, value, null);
                    return;
                }

                FieldInfo fi = _obj.GetType().GetField(key);
                if (fi != null)
                {
                    fi.SetValue(_obj, value);
                    return;
                }

                throw new System.ArgumentException(key + " is not a known field or property");
            }
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="obj">Object to access</param>
        public Accessor(T obj)
        {
            _obj = obj;
            if (_obj != null)
            {
                _type = _obj.GetType();
            }

        }
    }

}
