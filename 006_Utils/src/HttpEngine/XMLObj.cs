using System.Xml;
using System.Xml.Serialization;
using System.Collections.Concurrent;
using System.IO;

namespace Utils.HttpEngine
{
    public class XMLObj
    {
        /// <summary>
        /// Holds xml serializers in a dictionary by full type name
        /// </summary>
        public static ConcurrentDictionary<string,XmlSerializer> _Sers = new ConcurrentDictionary<string,XmlSerializer>();

        /// <summary>
        /// StringWriter reports UTF-16, so XmlSerializer writes this exact declaration.
        /// ObjToXmlString removes it by matching this text.
        /// </summary>
        public const string XML_DECELERATION = "<?xml version=\"1.0\" encoding=\"utf-16\"?>";

        /// <summary>
        /// Creates a xml serializer with a specific namespace and root element
        /// </summary>
        /// <param name="type">Type to be serialized</param>
        /// <param name="namespaceUri">namespace</param>
        /// <param name="rootElement">root element name</param>
        /// <param name="additionalTypes">additional Types to serialize</param>
        /// <returns></returns>
        public static XmlSerializer GetXmlSerializer(System.Type type, string namespaceUri, string rootElement, System.Type[] additionalTypes)
        {
            // Cache key is FullName + "+" + namespace + "/" + root, for example
            // "Utils.Zone+urn:x/Zone". A null namespace or root adds nothing. additionalTypes is
            // not part of the key, so the first call's extra types stay with that key.
            string cacheKey = type.FullName + "+" + namespaceUri + "/" + rootElement;
            if (_Sers.ContainsKey(cacheKey))
                return _Sers[cacheKey];

            // The dictionary is a concurrent one, so the check above may run beside a write.
            // The check is repeated under the lock so two threads cannot both build a serializer
            // for one key. Caching matters because serializers built with overrides generate a new
            // assembly on each construction.
            lock (_Sers)
            {
                if (_Sers.ContainsKey(cacheKey))
                    return _Sers[cacheKey];

                // A namespace with no root uses the plain constructor. Every other combination
                // builds an explicit non-nullable root with the given name and namespace.
                if ((namespaceUri != null && namespaceUri != "") && (rootElement == "" || rootElement == null))
                    _Sers[cacheKey] = new XmlSerializer(type, namespaceUri);
                else
                {
                    XmlRootAttribute xRoot = new XmlRootAttribute();
                    xRoot.ElementName = rootElement;
                    xRoot.Namespace = namespaceUri;
                    xRoot.IsNullable = false;
                    _Sers[cacheKey] = new XmlSerializer(type, new XmlAttributeOverrides(), additionalTypes != null ? additionalTypes : new System.Type[0], xRoot, namespaceUri);
                }
                return _Sers[cacheKey];
            }
        }


        /// <summary>
        /// Converts an object to an xml node
        /// </summary>
        /// <param name="obj">object</param>
        /// <returns></returns>
        public static XmlNode ObjToXML(object obj)
        {
            return ObjToXML(obj, false);
        }

        /// <summary>
        /// Converts an object to an xml node
        /// </summary>
        /// <param name="obj">object</param>
        /// <param name="defaultNamespace">the default namespace to be used</param>
        /// <returns></returns>
        public static XmlNode ObjToXML(object obj, string defaultNamespace)
        {
            return ObjToXML(obj, false, defaultNamespace);
        }
        public static XmlNode ObjToXML(object obj, bool removeNamespaces)
        {
            return ObjToXML(obj, removeNamespaces, "");
        }
        public static XmlNode ObjToXML(object obj, bool removeNamespaces, string defaultNamespace)
        {
            if (obj == null)
                return null;
            XmlDocument xDoc = new XmlDocument();
            try
            {
                // Parses the serialized string and drops the first XmlDeclaration child. The whole
                // XmlDocument is returned, not its root element.
                xDoc.LoadXml(ObjToXmlString(obj, removeNamespaces, defaultNamespace));

                foreach (XmlNode node in xDoc.ChildNodes)
                {
                    if (node.GetType() == typeof(XmlDeclaration))
                    {
                        xDoc.RemoveChild(node);
                        break;
                    }
                }
            }
            catch (System.Exception e)
            {
                throw e;
            }
            return xDoc;
        }


        /// <summary>
        /// Converts an object to an xml string
        /// </summary>
        /// <param name="obj">object</param>
        /// <returns></returns>
        public static string ObjToXmlString(object obj)
        {
            return ObjToXmlString(obj, false, "");
        }

        /// <summary>
        /// Converts an object to an xml string
        /// </summary>
        /// <param name="obj">object</param>
        /// <param name="defaultNamespace">the default namespace to be used</param>
        /// <returns></returns>
        public static string ObjToXmlString(object obj, string defaultNamespace)
        {
            return ObjToXmlString(obj, false, defaultNamespace);
        }
        public static string ObjToXmlString(object obj, bool removeNamespaces)
        {
            return ObjToXmlString(obj, removeNamespaces, null);
        }
        public static string ObjToXmlString(object obj, bool removeNamespaces, string defaultNamespace)
        {

            if (obj == null)
                return null;
            // No root override is given, so the type's own root name is used.
            XmlSerializer xs = XMLObj.GetXmlSerializer(obj.GetType(), defaultNamespace, null, null);

            StringWriter sw = new StringWriter();

            // Serializing through a StringWriter produces the utf-16 declaration removed further
            // down.
            xs.Serialize(sw, obj);

            string s = sw.ToString();
            try
            {
                if (removeNamespaces)
                {
                    // Removes default-namespace attributes, from "xmlns=" up to the next space or
                    // ">". For example, <a xmlns="urn:x"> becomes <a >.
                    int index = s.IndexOf("xmlns=");
                    while (index != -1)
                    {
                        int indexSpace = s.IndexOf(" ", s.IndexOf("xmlns="));
                        int indexClosed = s.IndexOf(">", s.IndexOf("xmlns="));
                        if (indexSpace == -1)
                            indexSpace = System.Int32.MaxValue;
                        if (indexClosed == -1)
                            indexClosed = System.Int32.MaxValue;
                        int indexToRemove = System.Math.Min(indexSpace, indexClosed);
                        indexToRemove -= index;
                        s = s.Remove(index, indexToRemove > 0 ? indexToRemove : 0);
                        index = s.IndexOf("xmlns=");
                    }

                    // Second pass: removes any remaining text that starts with "xmlns", such as
                    // prefixed xmlns:xsi declarations, with the same space-or-">" rule.
                    index = s.IndexOf("xmlns");
                    while (index != -1)
                    {
                        int indexSpace = s.IndexOf(" ", s.IndexOf("xmlns"));
                        int indexClosed = s.IndexOf(">", s.IndexOf("xmlns"));
                        if (indexSpace == -1)
                            indexSpace = System.Int32.MaxValue;
                        if (indexClosed == -1)
                            indexClosed = System.Int32.MaxValue;
                        int indexToRemove = System.Math.Min(indexSpace, indexClosed);
                        indexToRemove -= index;
                        s = s.Remove(index, indexToRemove > 0 ? indexToRemove : 0);
                        index = s.IndexOf("xmlns");
                    }
                }
                // The declaration is removed only if it matches XML_DECELERATION exactly.
                int indexOfDeclaration = s.IndexOf(XMLObj.XML_DECELERATION);
                if (indexOfDeclaration > -1)
                {
                    s = s.Remove(indexOfDeclaration, XMLObj.XML_DECELERATION.Length);
                }
            }
            catch (System.Exception e)
            {
                throw e;
            }
            return s;
        }

        /// <summary>
        /// Converts an xml string to an object
        /// </summary>
        /// <param name="xml">xml string</param>
        /// <param name="type">expected object type</param>
        /// <returns></returns>
        public static object XmlToObj(string xml, System.Type type)
        {
            return XmlToObj(xml, type, null, null);
        }

        /// <summary>
        /// Converts an xml string to an object
        /// </summary>
        /// <param name="xml">xml string</param>
        /// <param name="type">expected object type</param>
        /// <param name="namespaceUri">the XML namespace to use</param>
        /// <returns></returns>
        public static object XmlToObj(string xml, System.Type type, string namespaceUri)
        {
            return XmlToObj(xml, type, namespaceUri, null);
        }
        public static object XmlToObj(string xml, System.Type type, string namespaceUri, string rootElement)
        {
            // A null xml string returns null instead of throwing. A string that is not valid XML
            // throws InvalidOperationException from Deserialize.
            if (xml == null)
                return null;
            XmlSerializer xs = XMLObj.GetXmlSerializer(type, namespaceUri, rootElement, null);
            return xs.Deserialize(new StringReader(xml));
        }


        /// <summary>
        /// Converts an xml node to an object
        /// </summary>
        /// <param name="xml">xml node</param>
        /// <param name="type">expected object type</param>
        /// <returns></returns>
        public static object XmlToObj(XmlNode xml, System.Type type)
        {
            // Uses the node's own namespace and local name as the root, so the serializer expects
            // exactly this element.
            return XmlToObj(xml, type, xml.NamespaceURI, xml.LocalName);
        }


        /// <summary>
        /// Converts an xml node to an object
        /// </summary>
        /// <param name="xml">xml node</param>
        /// <param name="type">expected object type</param>
        /// <param name="namespaceUri">the xml namespace to use when serializing</param>
        /// <returns></returns>
        public static object XmlToObj(XmlNode xml, System.Type type, string namespaceUri)
        {
            return XmlToObj(xml, type, namespaceUri, xml.LocalName);
        }


        /// <summary>
        /// Converts an xml node to an object
        /// </summary>
        /// <param name="xml">xml node</param>
        /// <param name="type">expected object type</param>
        /// <param name="namespaceUri">the xml namespace to use when serializing</param>
        /// <param name="rootElement">the xml root element name to use when serializing</param>
        /// <param name="addtionalTypes">additional object types to use when serializing</param>		
        /// <returns></returns>
        public static object XmlToObj(XmlNode xml, System.Type type, string namespaceUri, string rootElement, System.Type[] addtionalTypes)
        {
            // A null node returns null. The overloads that read xml.LocalName or xml.NamespaceURI
            // throw on null before they get here.
            if (xml == null)
                return null;
            XmlSerializer xs = XMLObj.GetXmlSerializer(type, namespaceUri, rootElement, addtionalTypes);
            return xs.Deserialize(new XmlNodeReader(xml));
        }

        /// <summary>
        /// Converts an xml node to an object
        /// </summary>
        /// <param name="xml">xml node</param>
        /// <param name="type">expected object type</param>
        /// <param name="namespaceUri">the xml namespace to use when serializing</param>
        /// <param name="rootElement">the xml root element name to use when serializing</param>
        /// <returns></returns>
        public static object XmlToObj(XmlNode xml, System.Type type, string namespaceUri, string rootElement)
        {
            return XmlToObj(xml, type, namespaceUri, rootElement, null);
        }
    }
}
