/*
 * Sends a text body over HTTP or HTTPS and returns the response body as a string. An instance
 * holds the request settings (URL, certificates, credentials, encoding, method, headers) and the
 * last outgoing and returned messages. The instance Send overloads store the message, then call
 * the static Send, which builds the request in CreateRequest, writes the body in SendRequest and
 * reads the whole reply. SOAPAction is kept as an entry in Headers, so it is sent like any other
 * header.
 */
using System;
using System.Net;
using System.Collections.Generic;
using System.Security.Cryptography.X509Certificates;

namespace Utils.HttpEngine
{
    public class HttpManager
    {
        public string SOAPAction
        {
            get
            {
                // Returns null when no SOAPAction header has been set, rather than throwing as the
                // dictionary indexer would.
                if ( Headers.ContainsKey("SOAPAction") )
                    return Headers["SOAPAction"];
                return null;
            }
            set
            {
                Headers["SOAPAction"] = value;
            }
        }

        #region "Members"

        /// <summary>
        /// Every entry here is added to each request built by CreateRequest, after the charset
        /// header.
        /// </summary>
        public Dictionary<string,string> Headers = new Dictionary<string,string>();
        public ICredentials Credentials;
        public Uri Url;
        public X509CertificateCollection Certificates;
        public System.Text.Encoding Encoding;
        public string Method;
        public string OutMessage;
        /// <summary>
        /// Set only by the parameterless Send, so it holds the body of the last reply received
        /// through an instance call.
        /// </summary>
        public string ReturnMessage;

        #endregion

        #region "Constructors"

        /// <summary>
        /// Every other constructor chains here first, so any field it does not set keeps these
        /// defaults: an empty credential cache, no URL, no certificates, UTF-8 and POST.
        /// </summary>
        public HttpManager()
        {
            Credentials = new CredentialCache();
            Url = null;
            Certificates = null;
            Encoding = new System.Text.UTF8Encoding();
            Method = "POST";
        }

        /// <summary>
        /// Each argument replaces the default exactly as given, null included, so passing null for
        /// encoding or method does not fall back to UTF-8 or POST.
        /// </summary>
        public HttpManager(string message, Uri url, X509CertificateCollection certificates, ICredentials credentials, System.Text.Encoding encoding, string method)
            : this()
        {
            OutMessage = message;
            Url = url;
            Certificates = certificates;
            Credentials = credentials;
            Encoding = encoding;
            Method = method;
        }

        public HttpManager(X509CertificateCollection certificates, ICredentials credentials, System.Text.Encoding encoding, string method)
            : this()
        {
            Certificates = certificates;
            Credentials = credentials;
            Encoding = encoding;
            Method = method;
        }

        public HttpManager(X509CertificateCollection certificates, ICredentials credentials)
            : this()
        {
            Certificates = certificates;
            Credentials = credentials;
        }

        public HttpManager(Uri url, X509CertificateCollection certificates, ICredentials credentials)
            : this()
        {
            Url = url;
            Certificates = certificates;
            Credentials = credentials;
        }

        public HttpManager(Uri url, string certificatePath, ICredentials credentials)
            : this()
        {
            Url = url;
            Certificates = new X509CertificateCollection();
            // Loads a single certificate from the file at certificatePath and makes it the only
            // client certificate.
            Certificates.Add(X509Certificate.CreateFromCertFile(certificatePath));
            Credentials = credentials;
        }

        // a URL must start with the domain
        //example: https://aaa.bbb.example/xxx
        public HttpManager(string url, X509CertificateCollection certificates, ICredentials credentials)
            : this()
        {
            // The Uri constructor rejects a relative string, which is why the string must begin
            // with the scheme and host.
            Url = new Uri(url);
            Certificates = certificates;
            Credentials = credentials;
        }

        // a URL must start with the domain
        //example: https://aaa.bbb.example/xxx
        public HttpManager(string url, ICredentials credentials)
            : this()
        {
            Url = new Uri(url);
            Credentials = credentials;
        }

        // a URL must start with the domain
        //example: https://aaa.bbb.example/xxx
        public HttpManager(string url)
            : this()
        {
            Url = new Uri(url);
        }

        #endregion

        #region "Send"

        public string Send()
        {
            // Uses whatever the fields hold at this moment, then keeps the reply in ReturnMessage.
            ReturnMessage = Send(OutMessage, Url, Certificates, Credentials, Encoding, Method, Headers);
            return ReturnMessage;
        }

        public string Send(string message)
        {
            OutMessage = message;
            return Send();
        }

        public string Send(string message, string SOAPAction)
        {
            OutMessage = message;
            // The parameter has the same name as the property, so "this." is needed to reach the
            // property and store the header.
            this.SOAPAction = SOAPAction;
            return Send();
        }

        /// <summary>
        /// The using blocks dispose both reader and response even when reading fails. The reply is
        /// decoded by StreamReader's default detection, not by the encoding argument.
        /// </summary>
        public static string Send(string message, Uri url, X509CertificateCollection certificates, ICredentials credentials, System.Text.Encoding encoding, string method, IDictionary<string,string> headers)
        {
            System.Net.HttpWebRequest request = CreateRequest(url, certificates, credentials, encoding, method, headers);
            using (System.Net.WebResponse response = SendRequest(request, message, encoding))
            using (System.IO.StreamReader reader = new System.IO.StreamReader(response.GetResponseStream()))
            {
                return reader.ReadToEnd();
            }
        }

        #endregion

        #region Private Methods

        private static System.Net.HttpWebRequest CreateRequest(Uri url, X509CertificateCollection certificates, ICredentials credentials, System.Text.Encoding encoding, string method, IDictionary<string, string> headers)
        {
            //This is done just in case the port we were connect to is down, so the right port will be choosen anyway
            // Mono has no CustomTargetNameDictionary (NotImplementedException): the request goes without it.
            try
            {
            // Adds at most one target name per URL string; the ContainsKey check keeps a repeated
            // call from adding a duplicate key. For a URL with host h and port 443 the value is
            // "HTTP/h:443".
            if(!AuthenticationManager.CustomTargetNameDictionary.ContainsKey(url.ToString()))
                AuthenticationManager.CustomTargetNameDictionary.Add(url.ToString(), "HTTP/" + url.Host + ":" + url.Port);
            }
            catch (NotImplementedException) { }

            System.Net.HttpWebRequest request = (HttpWebRequest)HttpWebRequest.Create(url);
            request.PreAuthenticate = true;
            if (certificates != null)
                request.ClientCertificates = certificates;
            request.Credentials = credentials;
            request.Method = method;
            // Both this header and ContentType take the encoding's WebName, for example "utf-8"
            // for the default UTF8Encoding, so the labels match the bytes written later.
            request.Headers.Add("charset: " + encoding.WebName);
            // Each request uses its own connection, which is closed after the reply.
            request.KeepAlive = false;
            request.ContentType = "text/xml;charset=" + encoding.WebName;
            foreach (string key in headers.Keys)
            {
                request.Headers.Add(key, headers[key]);
            }

            return request;
        }

        private static System.Net.WebResponse SendRequest(System.Net.HttpWebRequest request, string StringRequest, System.Text.Encoding encoding)
        {
            System.Net.WebResponse response = null;
            try
            {
                // A body is always written, even when it is empty, so Method must be one that
                // allows a request body.
                System.IO.Stream RequestStream = request.GetRequestStream();
                // The body bytes are written in the same encoding that the charset labels name.
                byte[] bodyBytes = encoding.GetBytes(StringRequest);
                RequestStream.Write(bodyBytes, 0, bodyBytes.Length);
                RequestStream.Close();

                response = request.GetResponse();
            }
            catch (System.Net.WebException e)
            {
                try
                {
                    // With no response at all, for example on a connection failure, the exception
                    // goes straight back to the caller.
                    if (e.Response == null)
                    {
                        throw (e);
                    }


                    // 401 and 404 are rethrown, so callers see failed authentication and a missing
                    // resource as exceptions rather than as returned text.
                    if (e.Response.GetType() == typeof(System.Net.HttpWebResponse))
                    {
                        if (((System.Net.HttpWebResponse)e.Response).StatusCode == System.Net.HttpStatusCode.Unauthorized)
                        {
                            throw e;
                        }

                        if (((System.Net.HttpWebResponse)e.Response).StatusCode == System.Net.HttpStatusCode.NotFound)
                        {
                            throw e;
                        }
                    }

                    // Any other protocol error, for example a 500, becomes the returned response,
                    // so its body is read and returned like a success.
                    if (e.Status == System.Net.WebExceptionStatus.ProtocolError)
                    {
                        response = e.Response;
                    }
                }
                catch (System.Net.WebException e2)
                {
                    throw e2;
                }
            }
            catch (System.Exception e)
            {
                throw e;
            }
            return response;
        }

        #endregion
    }
}
