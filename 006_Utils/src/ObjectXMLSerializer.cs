using System;
using System.IO;
using System.Xml.Serialization;

namespace Utils
{
    /// <summary>
    /// Saves an object to an XML file and reads it back, with XmlSerializer on the object's own
    /// type. Properties marked [XmlIgnore] stay out of the file.
    /// </summary>
    public class ObjectXMLSerializer
    {
        public void Save(object obj, string path)
        {
            XmlSerializer serializer = new XmlSerializer(obj.GetType());
            using (StreamWriter writer = new StreamWriter(path))
            {
                serializer.Serialize(writer, obj);
            }
        }

        /// <summary>
        /// Reads path as an object of obj's type. A missing or broken file gives null, with the
        /// reason in message.
        /// </summary>
        public object Load(object obj, string path, out string message)
        {
            message = string.Empty;
            try
            {
                XmlSerializer serializer = new XmlSerializer(obj.GetType());
                using (StreamReader reader = new StreamReader(path))
                {
                    return serializer.Deserialize(reader);
                }
            }
            catch (Exception e)
            {
                message = e.Message;
                return null;
            }
        }
    }
}
