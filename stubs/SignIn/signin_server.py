#!/usr/bin/env python3
"""Stand-in for the sign-in and registration services that 002_ALTAVEL calls (the SharePoint
web services Authentication.asmx, Lists.asmx, UserGroup.asmx and the WCF register service
behind srRegister.IRegister). It serves SOAP over HTTP on 127.0.0.1 only and always refuses:

  Login                              -> LoginResult with ErrorCode PasswordNotMatch
  UserLoginBehavior, RegisterUser    -> "0"
  every other operation (UserGroup, Lists, ...) -> a SOAP fault

The operation is the first element of the SOAP body; the answer is written in the namespace of
the request (WCF's basicHttpBinding and ASMX, SOAP 1.1; SOAP 1.2 envelopes get a 1.2 answer).

Usage: python3 signin_server.py [port]   (default port 8181)
"""
import sys
import xml.etree.ElementTree as ET
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from xml.sax.saxutils import escape

SOAP11 = "http://schemas.xmlsoap.org/soap/envelope/"
SOAP12 = "http://www.w3.org/2003/05/soap-envelope"
# Operations of the register service whose string answer the program reads as a count.
REFUSED_WITH_ZERO = {"UserLoginBehavior", "RegisterUser"}
# ASMX register service (srRegister.Register) names its result element "return".
ASMX_REGISTER_NS = "http://Microsoft.SDN/registerWS"


def split_tag(tag):
    if tag.startswith("{"):
        ns, _, name = tag[1:].partition("}")
        return ns, name
    return "", tag


def envelope(soap_ns, body):
    return ('<?xml version="1.0" encoding="utf-8"?>'
            f'<s:Envelope xmlns:s="{soap_ns}"><s:Body>{body}</s:Body></s:Envelope>')


def fault(soap_ns, text):
    if soap_ns == SOAP12:
        return ('<s:Fault><s:Code><s:Value>s:Receiver</s:Value></s:Code>'
                f'<s:Reason><s:Text xml:lang="en">{escape(text)}</s:Text></s:Reason></s:Fault>')
    return f'<s:Fault><faultcode>s:Server</faultcode><faultstring>{escape(text)}</faultstring></s:Fault>'


def answer(request_xml):
    """Returns (HTTP status, SOAP namespace, body xml) for one request."""
    try:
        root = ET.fromstring(request_xml)
    except ET.ParseError:
        return 400, SOAP11, fault(SOAP11, "The request is not a SOAP message.")
    soap_ns, _ = split_tag(root.tag)
    if soap_ns not in (SOAP11, SOAP12):
        soap_ns = SOAP11
    body = root.find(f"{{{soap_ns}}}Body")
    operation = next(iter(body), None) if body is not None else None
    if operation is None:
        return 400, soap_ns, fault(soap_ns, "The SOAP body is empty.")
    ns, name = split_tag(operation.tag)
    if name == "Login":
        result = ('<LoginResult><ErrorCode>PasswordNotMatch</ErrorCode>'
                  '<TimeoutSeconds>0</TimeoutSeconds></LoginResult>')
        return 200, soap_ns, f'<LoginResponse xmlns="{ns}">{result}</LoginResponse>'
    if name in REFUSED_WITH_ZERO:
        element = "return" if ns == ASMX_REGISTER_NS else f"{name}Result"
        return 200, soap_ns, f'<{name}Response xmlns="{ns}"><{element}>0</{element}></{name}Response>'
    return 500, soap_ns, fault(soap_ns, f"{name}: access denied (the sign-in service refuses every request).")


class Handler(BaseHTTPRequestHandler):
    def do_POST(self):
        length = int(self.headers.get("Content-Length") or 0)
        status, soap_ns, body = answer(self.rfile.read(length))
        data = envelope(soap_ns, body).encode("utf-8")
        self.send_response(status)
        content_type = "application/soap+xml" if soap_ns == SOAP12 else "text/xml"
        self.send_header("Content-Type", f"{content_type}; charset=utf-8")
        self.send_header("Content-Length", str(len(data)))
        self.end_headers()
        self.wfile.write(data)

    def do_GET(self):
        data = b"Sign-in stand-in: POST SOAP requests here; every sign-in is refused.\n"
        self.send_response(200)
        self.send_header("Content-Type", "text/plain")
        self.send_header("Content-Length", str(len(data)))
        self.end_headers()
        self.wfile.write(data)

    def log_message(self, fmt, *args):
        sys.stderr.write("signin: " + (fmt % args) + "\n")


def main():
    port = int(sys.argv[1]) if len(sys.argv) > 1 else 8181
    server = ThreadingHTTPServer(("127.0.0.1", port), Handler)
    try:
        server.serve_forever()
    except KeyboardInterrupt:
        pass


if __name__ == "__main__":
    main()
