#!/usr/bin/env python3
# Stand-in for the vendor's licence SOAP service (Service1.asmx, namespace http://tempuri.org/) that
# 010_WebGSTUtil's Service1 proxy and 002's CDBlock call, which can't be had. It always refuses:
# CheckCDKey and CheckLastRegistration answer false, singlesingleDecodeBuild gives no activation key,
# system key or client count, and every other operation (SMS, mail, reports) gets a SOAP fault.
# Usage: licence_service.py [port]  (127.0.0.1, port 8092 by default)
import re, sys
from http.server import BaseHTTPRequestHandler, HTTPServer

REFUSALS = {
    "CheckCDKey": "<CheckCDKeyResult>false</CheckCDKeyResult>",
    "CheckLastRegistration": "<CheckLastRegistrationResult>false</CheckLastRegistrationResult>",
    "singlesingleDecodeBuild": "<singlesingleDecodeBuildResult><ActivationKey /><SystemKey />"
                               "<ClientCount>0</ClientCount></singlesingleDecodeBuildResult>",
}
ENVELOPE = ('<?xml version="1.0" encoding="utf-8"?><soap:Envelope '
            'xmlns:soap="http://schemas.xmlsoap.org/soap/envelope/"><soap:Body>%s</soap:Body></soap:Envelope>')


class Handler(BaseHTTPRequestHandler):
    def do_POST(self):
        self.rfile.read(int(self.headers.get("Content-Length", 0)))
        operation = re.sub(r'.*/', "", self.headers.get("SOAPAction", "").strip('"'))
        if operation in REFUSALS:
            status, body = 200, '<%sResponse xmlns="http://tempuri.org/">%s</%sResponse>' % (
                operation, REFUSALS[operation], operation)
        else:
            status, body = 500, ("<soap:Fault><faultcode>soap:Server</faultcode>"
                                 "<faultstring>%s is refused here</faultstring></soap:Fault>" % operation)
        data = (ENVELOPE % body).encode()
        self.send_response(status)
        self.send_header("Content-Type", "text/xml; charset=utf-8")
        self.send_header("Content-Length", str(len(data)))
        self.end_headers()
        self.wfile.write(data)

    def log_message(self, *args):
        pass


HTTPServer(("127.0.0.1", int(sys.argv[1]) if len(sys.argv) > 1 else 8092), Handler).serve_forever()
