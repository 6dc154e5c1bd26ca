using System;
using System.IO;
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
            object[] results = new HttpEngine().InvokeEngine("Add", new object[] { a, b }, this);
            b = (int)results[2];
            return (int)results[0];
        }

        [SoapDocumentMethod("urn:calc/Fault", RequestNamespace = "urn:calc", ResponseNamespace = "urn:calc")]
        public void Fault(string reason)
        {
            new HttpEngine().InvokeEngine("Fault", new object[] { reason }, this);
        }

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
            string reply = new HttpManager(_proxy.Url).Send(
                "<s:Envelope xmlns:s='http://schemas.xmlsoap.org/soap/envelope/'><s:Body>" +
                "<Add xmlns='urn:calc'><a>1</a><b>2</b></Add></s:Body></s:Envelope>", "urn:calc/Add");
            Assert.Contains("AddResult>3</", reply);
        }

        [Fact]
        public void FaultBecomesSoapExceptionWithItsCodeName()
        {
            var e = Assert.Throws<TargetInvocationException>(() => _proxy.Fault("bad input"));
            var fault = Assert.IsType<SoapException>(e.InnerException);
            Assert.Equal("bad input", fault.Message);
            Assert.Equal(SoapException.ClientFaultCode, fault.Code);
        }

        [Fact]
        public void UnknownMethodOrOneWithoutSoapActionIsRefused()
        {
            Assert.Contains("does not exist", Assert.Throws<ArgumentException>(
                () => new HttpEngine().InvokeEngine("Subtract", new object[0], _proxy)).Message);
            Assert.Contains("does not contain SOAPAction", Assert.Throws<ArgumentException>(
                () => _proxy.Mean(1)).Message);
        }
    }
}
