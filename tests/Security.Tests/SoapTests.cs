/*
 * Calls a Python SOAP service through HttpEngine and HttpManager. The SoapService fixture starts
 * the service once per test class, and its first printed line is taken as the endpoint URL.
 * CalcApi builds the CalcProxy for that URL the way the program's own API wrappers do. Each
 * CalcProxy method passes its name and arguments to HttpEngine.InvokeEngine. InvokeEngine takes
 * the SOAP action from the method's attribute and returns an object array holding the result
 * first, then the argument values.
 */
using System;
using System.IO;
using System.Net;
using System.Reflection;
using System.Web.Services;
using System.Web.Services.Protocols;
using System.Xml.Serialization;
using Utils;
using Utils.HttpEngine;
using Xunit;

namespace Security.Tests
{
    public class SoapService : StubProcess
    {
        /// <summary>
        /// Runs stubs/soap/service.py with python3. StubProcess kills it when the fixture is
        /// disposed.
        /// </summary>
        public SoapService() : base("python3", Path.Combine(Stubs, "soap", "service.py")) { }
    }

    /// <summary>A web service proxy whose methods go through HttpEngine.</summary>
    [WebServiceBinding(Name = "CalcSoap", Namespace = "urn:calc")]
    public class CalcProxy : SoapHttpClientProtocol
    {
        [SoapDocumentMethod("urn:calc/Add", RequestNamespace = "urn:calc", ResponseNamespace = "urn:calc")]
        [return: XmlElement("AddResult")]
        public int Add(int a, ref int b)
        {
            // For Add(2, 3), InvokeEngine returns {5, 2, 3}: index 0 is the result and index 2 the
            // value of the ref argument b.
            object[] results = new HttpEngine().InvokeEngine("Add", new object[] { a, b }, this);
            b = (int)results[2];
            return (int)results[0];
        }

        [SoapDocumentMethod("urn:calc/Fault", RequestNamespace = "urn:calc", ResponseNamespace = "urn:calc")]
        public void Fault(string reason)
        {
            new HttpEngine().InvokeEngine("Fault", new object[] { reason }, this);
        }

        [SoapDocumentMethod("urn:calc/Join", RequestNamespace = "urn:calc", ResponseNamespace = "urn:calc")]
        [return: XmlElement("JoinResult")]
        public int Join(string a)
        {
            return (int)new HttpEngine().InvokeEngine("Join", new object[] { a }, this)[0];
        }

        /// <summary>
        /// Has no SoapDocumentMethod attribute, which makes InvokeEngine refuse it.
        /// </summary>
        public int Mean(int a)
        {
            return (int)new HttpEngine().InvokeEngine("Mean", new object[] { a }, this)[0];
        }
    }

    /// <summary>A service wrapper as the program's own APIs derive them.</summary>
    public class CalcApi : APITemplate
    {
        private readonly string _url;
        public CalcProxy Proxy;

        /// <summary>
        /// _url is set before CreateWebProxy runs, because the override reads it.
        /// </summary>
        public CalcApi(string url) { _url = url; CreateWebProxy(); }

        protected override void CreateWebProxy()
        {
            Proxy = new CalcProxy { Url = _url };
        }
    }

    public class SoapTests : IClassFixture<SoapService>
    {
        private readonly CalcProxy _proxy;

        public SoapTests(SoapService service)
        {
            // The fixture's first output line is the service URL.
            _proxy = new CalcApi(service.FirstLine).Proxy;
        }

        [Fact]
        public void CallsSendTheirArgumentsAndReadResultAndRefValueBack()
        {
            // Each call gives its connection back: more calls than the two connections per host.
            for (int a = 0; a < 4; a++)
            {
                int b = 3;
                Assert.Equal(a + 3, _proxy.Add(a, ref b));
                Assert.Equal(3, b);
            }
            Assert.Equal(new object[] { 5, 2, 3 }, new HttpEngine().InvokeEngine("Add", new object[] { 2, 3 }, _proxy));
        }

        [Fact]
        public void HttpManagerWithoutCertificatesSendsEnvelope()
        {
            // HttpManager sends a hand-written envelope with the given SOAPAction and returns the
            // raw reply text.
            string reply = new HttpManager(_proxy.Url).Send(
                "<s:Envelope xmlns:s='http://schemas.xmlsoap.org/soap/envelope/'><s:Body>" +
                "<Add xmlns='urn:calc'><a>1</a><b>2</b></Add></s:Body></s:Envelope>", "urn:calc/Add");
            Assert.Contains("AddResult>3</", reply);

            // A manager built with another encoding writes the body in that encoding.
            reply = new HttpManager("<?xml version='1.0' encoding='iso-8859-1'?>" +
                "<s:Envelope xmlns:s='http://schemas.xmlsoap.org/soap/envelope/'><s:Body>" +
                "<Join xmlns='urn:calc'><a>caf\u00e9</a></Join></s:Body></s:Envelope>", new Uri(_proxy.Url), null,
                new CredentialCache(), System.Text.Encoding.GetEncoding("iso-8859-1"), "POST").Send();
            // The é is one byte in ISO-8859-1. It comes back intact only if the body was sent in
            // the encoding its XML declaration names.
            Assert.Contains("JoinResult>caf\u00e9</", reply);
        }

        [Fact]
        public void FaultBecomesSoapExceptionWithItsCodeName()
        {
            // The SOAP fault reaches the caller wrapped in TargetInvocationException. The
            // SoapException inside keeps the fault string and the client fault code.
            var e = Assert.Throws<TargetInvocationException>(() => _proxy.Fault("bad input"));
            var fault = Assert.IsType<SoapException>(e.InnerException);
            Assert.Equal("bad input", fault.Message);
            Assert.Equal(SoapException.ClientFaultCode, fault.Code);

            // A result that does not read as the return type is an error, not a null result.
            Assert.Throws<InvalidOperationException>(() => _proxy.Join("x"));
        }

        [Fact]
        public void UnknownMethodOrOneWithoutSoapActionIsRefused()
        {
            // Subtract has no method on the proxy, and Mean has one but no SOAPAction. Each is
            // refused with ArgumentException.
            Assert.Contains("does not exist", Assert.Throws<ArgumentException>(
                () => new HttpEngine().InvokeEngine("Subtract", new object[0], _proxy)).Message);
            Assert.Contains("does not contain SOAPAction", Assert.Throws<ArgumentException>(
                () => _proxy.Mean(1)).Message);
        }
    }
}
