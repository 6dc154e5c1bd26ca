# Stand-in for the SOAP web service that Utils.HttpEngine calls: a loopback HTTP server.
# Usage: python3 stubs/soap/service.py [port]   (port 0 or none: a free one; the first line
# printed is the service URL, http://127.0.0.1:PORT/).
# Every POSTed envelope is a call <Method xmlns=NS> with one element per argument. The answer is
# <MethodResponse xmlns=NS> holding <MethodResult>, the sum of the arguments when all are numbers
# and else their texts joined, followed by every argument element as it came (the ref/out values).
# A call of a method named Fault is answered with HTTP 500 and a SOAP fault: faultcode
# <prefix>:Client, faultstring the text of its arguments.
import sys
import xml.etree.ElementTree as ET
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer


def split(tag):
    ns, _, name = tag[1:].partition("}")
    return ns, name


class Handler(BaseHTTPRequestHandler):
    protocol_version = "HTTP/1.1"

    def do_POST(self):
        envelope = ET.fromstring(self.rfile.read(int(self.headers["Content-Length"])))
        env_ns = split(envelope.tag)[0]
        call = next(iter(envelope.find("{%s}Body" % env_ns)))
        ns, method = split(call.tag)
        args = list(call)
        texts = ["".join(a.itertext()) for a in args]
        ET.register_namespace("soap", env_ns)
        reply = ET.Element("{%s}Envelope" % env_ns)
        body = ET.SubElement(reply, "{%s}Body" % env_ns)
        status = 200
        if method == "Fault":
            status = 500
            fault = ET.SubElement(body, "{%s}Fault" % env_ns)
            ET.SubElement(fault, "faultcode").text = "soap:Client"
            ET.SubElement(fault, "faultstring").text = " ".join(texts)
        else:
            response = ET.SubElement(body, "{%s}%sResponse" % (ns, method))
            try:
                result = str(sum(float(t) if "." in t else int(t) for t in texts))
            except ValueError:
                result = "".join(texts)
            ET.SubElement(response, "{%s}%sResult" % (ns, method)).text = result
            response.extend(args)
        data = ET.tostring(reply, encoding="utf-8")
        self.send_response(status)
        self.send_header("Content-Type", "text/xml; charset=utf-8")
        self.send_header("Content-Length", str(len(data)))
        self.send_header("Connection", "close")
        self.end_headers()
        self.wfile.write(data)

    def log_message(self, *args):
        pass


server = ThreadingHTTPServer(("127.0.0.1", int(sys.argv[1]) if len(sys.argv) > 1 else 0), Handler)
print("http://127.0.0.1:%d/" % server.server_port, flush=True)
server.serve_forever()
