/*
 * Makes a SOAP call by hand through a generated web service proxy. It finds the named method by
 * reflection and takes the SOAPAction from its SoapDocumentMethodAttribute. It then serializes the
 * call, sends it with HttpManager to the proxy's URL using the proxy's certificates and
 * credentials, and deserializes the reply. A missing method or attribute raises ArgumentException
 * before any request is sent.
 */
using System;
using System.Xml;
using System.Web.Services.Protocols;
using System.Security.Cryptography.X509Certificates;
using System.Reflection;
using System.Collections;

namespace Utils.HttpEngine
{
    /// <summary>
    /// HttpEngine is used when the Utils DLL is compiled as a framework 2.0 DLL
    /// When compiling for .net 1.1 HttpEngine inherits from HttpSoapEngine
    /// </summary>
    public class HttpEngine
    {
        public Object[] InvokeEngine(
            string methodName,
            Object[] parameters,
            SoapHttpClientProtocol service
            )
        {
            try
            {
                SOAPSerializer serializer = new SOAPSerializer(service.SoapVersion);

                MethodInfo method = service.GetType().GetMethod(methodName);

                if (method == null)
                {
                    throw new System.ArgumentException(
                        string.Format(
                            "Method {0} does not exist in service {1}",
                            methodName,
                            service.GetType().Name
                        )
                    );
                }

                Uri requestUri = new Uri(service.Url);

                HttpManager httpManager = new HttpManager(requestUri, service.ClientCertificates, service.Credentials);

                object[] customAttributes = method.GetCustomAttributes(
                   typeof(System.Web.Services.Protocols.SoapDocumentMethodAttribute),
                   true);

                // Only the first attribute is checked, and its type must match exactly, so an
                // attribute of a derived type leads to the exception below.
                if (
                    null != customAttributes &&
                    customAttributes.Length > 0 &&
                    customAttributes[0].GetType() == typeof(System.Web.Services.Protocols.SoapDocumentMethodAttribute))
                {
                    httpManager.SOAPAction = ((System.Web.Services.Protocols.SoapDocumentMethodAttribute)customAttributes[0]).Action;
                }
                else
                {
                    throw new System.ArgumentException("Method does not contain SOAPAction information: " + methodName, methodName);
                }

                serializer.CreateFunctionCall(service.GetType().GetMethod(methodName), parameters);

                string response = httpManager.Send(serializer.Xml.OuterXml);

                serializer.SetXml(response);

                object retVal;

                // parameters is reassigned to the array the serializer yields, and the results are
                // built from that array rather than the one passed in.
                serializer.AsFunctionResult(method, out retVal, out parameters);
                // The return value goes first, then the parameters. For example, a return value
                // with two parameters gives a three-element array with the return value at index
                // 0.
                ArrayList results = new ArrayList();
                results.Add(retVal);
                results.AddRange(parameters);
                return results.ToArray();
            }
            catch (System.Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Used for SOAP 1.1 calls
        /// </summary>
        public bool ProcessParent()
        {
            // Always returns false.
            return false;
        }
    }
}
