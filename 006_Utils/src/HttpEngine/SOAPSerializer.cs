/*
 * Builds SOAP request envelopes for a reflected web method and reads SOAP responses back into a
 * return value and parameter array. Both directions take their element names and namespaces from
 * the method's SoapDocumentMethodAttribute and ParameterInfo names, and hand value conversion to
 * XMLObj. CreateFunctionCall stores the request it builds in the shared _xml field.
 * AsFunctionResult reads whatever _xml holds, so the response must first be loaded through SetXml
 * or the Xml setter. Reading consumes the response: matched elements are removed from the loaded
 * document.
 */
using System;
using System.Xml;
using System.Xml.Serialization;

namespace Utils.HttpEngine
{
    public class SOAPSerializer
    {
        const string BODY_TAG = "Body";
        const string ALL_WILDCARD = "*";
        const string HEADER_TAG = "Header";
        const string SPECIFIED = "Specified";
        const string ENVELOPE_TAG = "Envelope";

        XmlDocument _xml;
        /// <summary>
        /// Starts as the SOAP 1.1 envelope namespace; only the constructor changes it.
        /// </summary>
        string _soapNamespace = "http://schemas.xmlsoap.org/soap/envelope/";
       
        /// <summary>
        /// Only Soap12 selects the 1.2 namespace; Soap11 and any other version value keep the 1.1
        /// namespace.
        /// </summary>
        public SOAPSerializer( System.Web.Services.Protocols.SoapProtocolVersion version )
        {
            if( version == System.Web.Services.Protocols.SoapProtocolVersion.Soap11 )
            {
			    _soapNamespace = "http://schemas.xmlsoap.org/soap/envelope/";
            }
            if( version == System.Web.Services.Protocols.SoapProtocolVersion.Soap12 )
            {
                _soapNamespace = "http://www.w3.org/2003/05/soap-envelope";
            }
        }

        public SOAPSerializer() : this( System.Web.Services.Protocols.SoapProtocolVersion.Soap11 )
        {}

        public XmlDocument Xml
        {
            get
            {
            return _xml;
            }
            set
            {
            _xml = value;
            }
        }

        public void SetXml ( string xmlString )
        {
            System.Xml.XmlDocument xmlDocument = new System.Xml.XmlDocument();
            // With no resolver, DTDs and external entities named in the input are not fetched
            // while loading.
            xmlDocument.XmlResolver = null;
            xmlDocument.LoadXml( xmlString ); //load a soap input
            _xml = xmlDocument;
        }

        /// <summary>
        /// Requires a SoapDocumentMethodAttribute on the method. Argument i is paired with the
        /// method's i-th ParameterInfo, so parameters must have no more entries than the method
        /// declares. The result replaces the loaded document.
        /// </summary>
        public System.Xml.XmlDocument CreateFunctionCall ( System.Reflection.MethodInfo methodInfo, object[] parameters )
        {
            string methodName = methodInfo.Name;
            System.Web.Services.Protocols.SoapDocumentMethodAttribute methodAttr =
                GetMethodAttr( methodInfo );

			System.Reflection.ParameterInfo[] parmInfos = methodInfo.GetParameters();
           
            System.Xml.XmlDocument newXml = new System.Xml.XmlDocument();
            System.Xml.XmlElement envelope = newXml.CreateElement( ENVELOPE_TAG, _soapNamespace );
            
            newXml.AppendChild( envelope );
            // The Header element is always added and always left empty.
            System.Xml.XmlElement header = newXml.CreateElement( HEADER_TAG, _soapNamespace );
            envelope.AppendChild( header );
            
            System.Xml.XmlElement body = newXml.CreateElement( BODY_TAG, _soapNamespace );
            envelope.AppendChild( body );

            System.Xml.XmlElement function = 
                newXml.CreateElement( methodName,
                methodAttr.RequestNamespace );
            body.AppendChild( function );

            for ( int i = 0; i < parameters.Length; i++ )
            {
                System.Xml.XmlElement param = newXml.CreateElement( parmInfos[i].Name, methodAttr.RequestNamespace );
                // Only the inner XML of the converted node's first child is copied, so the wrapper
                // element from ObjToXML is dropped. When ObjToXML returns null, the parameter
                // element stays empty.
                System.Xml.XmlNode value = XMLObj.ObjToXML( parameters[i], methodAttr.RequestNamespace );
                if ( value != null )
                    param.InnerXml = value.FirstChild.InnerXml;
                function.AppendChild( param );
            }

            _xml = newXml;

            return Xml;
        }

        /// <summary>
        /// The document's first Body child is either a Fault or the response wrapper. The return
        /// element is removed first, then each remaining child is treated as an output parameter.
        /// Parameters with no matching element stay null.
        /// </summary>
        public void AsFunctionResult ( 
			System.Reflection.MethodInfo methodInfo, 
            out object result, 
            out object[] parameters )
        {
            System.Collections.Generic.Dictionary<string, int> parameterIndex = 
                new System.Collections.Generic.Dictionary<string, int>();

			// Body is matched in any namespace, so both SOAP 1.1 and 1.2 responses are found.
			System.Xml.XmlElement body = 
                ( System.Xml.XmlElement )Xml.DocumentElement.GetElementsByTagName( BODY_TAG, ALL_WILDCARD )[ 0 ].FirstChild;

			if ( body == null )
            {
				throw new System.Exception( "SOAP returened contains no body: " + Xml.DocumentElement.OuterXml );
            }

            System.Web.Services.Protocols.SoapDocumentMethodAttribute methodAttr = GetMethodAttr( methodInfo );

            if ( methodAttr == null )
            {
                throw new System.Exception( "Cannot deserialize SOAP. Method does not contain SOAP Data: " + methodInfo.Name );
            }

            // The Fault name is compared case-insensitively. Callers receive the fault as the
            // InnerException of a TargetInvocationException.
            if ( body.LocalName.ToLower() == "fault" )
            {
                System.Exception exc = null;
                
                try
				{
					string faultstring = body.GetElementsByTagName( "faultstring", ALL_WILDCARD )[ 0 ].InnerText;
				    System.Xml.XmlNode faultcode = body.GetElementsByTagName( "faultcode", ALL_WILDCARD )[ 0 ];
					// A faultcode of "soap:Client" gives prefix "soap", name "Client", and the
					// namespace bound to "soap" on the envelope. A code with no colon makes
					// IndexOf return -1, Substring throws, and that is reported as "Unable to
					// parse fault".
					string prefix = faultcode.InnerText.Substring( 0, faultcode.InnerText.IndexOf( ":" ) );
					string faultNamespace = Xml.DocumentElement.GetNamespaceOfPrefix( prefix );
					string name = faultcode.InnerText.Substring( faultcode.InnerText.IndexOf( ":" ) + 1 );

					exc = new System.Reflection.TargetInvocationException(
						new System.Web.Services.Protocols.SoapException( faultstring,
						new System.Xml.XmlQualifiedName( name, faultNamespace ) ) );
				}
				catch ( System.Exception ex )
                {
					throw new System.Exception( 
						"Unable to parse fault. SOAP returned is: " 
						+ body.OuterXml, ex );
                }
                throw exc;
            }

			// reconstruct function return value
			result = ExtractResultValue( methodInfo, body, methodAttr );

			// reconstruct function parameters
			System.Reflection.ParameterInfo[] parmInfos = methodInfo.GetParameters();
			for ( int i = 0; i < parmInfos.Length; i++ )
            {
				parameterIndex.Add( parmInfos[ i ].Name, i );
            }

            parameters = new object[ parmInfos.Length ];

			// Each pass removes the first child, so the loop ends once every child has been
			// handled.
			while ( body.ChildNodes.Count > 0 )
            {
                try
                {
                    string paramName = body.FirstChild.LocalName;
                    // An element whose name matches no parameter throws KeyNotFoundException.
                    int index = parameterIndex[ paramName ];
                    System.Type paramType = parmInfos[ index ].ParameterType;

                    // Normalize Byref-parameters to it's inner ValueType
                    if ( paramType.IsByRef )
                    {
                        // For example, a ref or out Int32 parameter has type Int32&, which becomes
                        // Int32 before conversion.
                        paramType = paramType.GetElementType();
                    }

                    parameters[ index ] = XMLObj.XmlToObj( 
                        body.FirstChild, 
                        paramType );

                    if ( paramType.IsValueType )
                    {
                        // For a value-type parameter "count" with a sibling parameter
                        // "countSpecified", that slot is set to true when the converted value is
                        // non-null.
                        if ( parameterIndex.ContainsKey( paramName + SPECIFIED ) )
                        {
                            parameters[ parameterIndex[ body.FirstChild.LocalName + SPECIFIED ] ] = !( parameters[ index ] == null );
                        }
                    }
                    body.RemoveChild( body.FirstChild );
                }
                catch ( System.Exception ex )
                {
					throw ex;
                }
            }
        }
         
		/// <summary>
		/// Returns the first SoapDocumentMethodAttribute, inherited ones included, or null when
		/// there is none.
		/// </summary>
		private System.Web.Services.Protocols.SoapDocumentMethodAttribute GetMethodAttr ( System.Reflection.MethodInfo methodInfo )
        {
 		    object[] attrs = methodInfo.GetCustomAttributes( 
                        typeof( System.Web.Services.Protocols.SoapDocumentMethodAttribute ), true );
			System.Web.Services.Protocols.SoapDocumentMethodAttribute soapDocMethodAttr = null;
            if ( attrs != null && attrs.Length > 0 )
            {
				soapDocMethodAttr = 
                    ( System.Web.Services.Protocols.SoapDocumentMethodAttribute )attrs[ 0 ];
            }
			return soapDocMethodAttr;
        }

        /// <summary>
        /// Requires an XmlElementAttribute on the return value, whose ElementName is looked up in
        /// the ResponseNamespace. A deserialization error is printed and thrown on. Otherwise the
        /// element is removed, so the parameter loop does not see it.
        /// </summary>
        private static object ExtractResultValue
            ( System.Reflection.MethodInfo methodInfo,
			  System.Xml.XmlElement body,
			  System.Web.Services.Protocols.SoapDocumentMethodAttribute methodAttr )
        {
            System.Reflection.ParameterInfo returnParameter = methodInfo.ReturnParameter;
            object[] attrs = returnParameter.GetCustomAttributes(
                typeof( System.Xml.Serialization.XmlElementAttribute ), true );
            System.Xml.Serialization.XmlElementAttribute xmlElementAttr = null;
            if ( attrs != null && attrs.Length > 0 )
            {
                xmlElementAttr = ( System.Xml.Serialization.XmlElementAttribute )attrs[ 0 ];
            }
            // GetElementsByTagName searches all descendants in document order. The element it
            // picks must still be a direct child of body, because RemoveChild rejects deeper
            // nodes.
            System.Xml.XmlElement returnValueXml = 
                ( System.Xml.XmlElement )body.GetElementsByTagName( 
                    xmlElementAttr.ElementName, methodAttr.ResponseNamespace )[ 0 ];

            object returnValue = null;
            try
			{
                returnValue = Utils.HttpEngine.XMLObj.XmlToObj( returnValueXml, returnParameter.ParameterType );
            }
            catch( System.Exception e)
            {
                System.Console.WriteLine(e.Message);
                throw;
            }

            body.RemoveChild( returnValueXml );

			return returnValue;
        }
	}
}
