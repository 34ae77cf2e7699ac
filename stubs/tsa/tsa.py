#!/usr/bin/python3
# Stand-in for the TSA: answers RFC 3161 requests (HTTP POST application/timestamp-query on /tsa) by handing
# each one to `openssl ts -reply` with stubs/pki's TSA certificate. Basic auth only when TSA_USER is set;
# TSA_PORT (default 3180) lets a test run a second instance, TSA_CERT and TSA_KEY with another signer.
import base64, os, subprocess, sys, tempfile, threading
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer

AQUI = os.path.dirname(os.path.abspath(__file__))
PKI = os.path.join(AQUI, "..", "pki")
USUARIO = os.environ.get("TSA_USER", "")
CLAVE = os.environ.get("TSA_PASSWORD", "tsa")
CERTIFICADO = os.environ.get("TSA_CERT", os.path.join(PKI, "tsa.crt"))
LLAVE = os.environ.get("TSA_KEY", os.path.join(PKI, "tsa.key"))
candado = threading.Lock()  # the serial file is shared by every reply


class Tsa(BaseHTTPRequestHandler):
    protocol_version = "HTTP/1.1"

    def responder(self, codigo, cuerpo, tipo, extra=()):
        self.send_response(codigo)
        self.send_header("Content-Type", tipo)
        self.send_header("Content-Length", str(len(cuerpo)))
        for k, v in extra:
            self.send_header(k, v)
        self.end_headers()
        self.wfile.write(cuerpo)

    def do_POST(self):
        consulta = self.rfile.read(int(self.headers.get("Content-Length", 0)))
        if self.path != "/tsa" or self.headers.get("Content-Type") != "application/timestamp-query":
            return self.responder(404, b"not found\n", "text/plain")
        if USUARIO:
            esperado = "Basic " + base64.b64encode(f"{USUARIO}:{CLAVE}".encode()).decode()
            if self.headers.get("Authorization") != esperado:
                return self.responder(401, b"unauthorized\n", "text/plain",
                                      [("WWW-Authenticate", 'Basic realm="tsa"')])
        with tempfile.TemporaryDirectory() as d, candado:
            q, r = os.path.join(d, "q.tsq"), os.path.join(d, "r.tsr")
            with open(q, "wb") as f:
                f.write(consulta)
            p = subprocess.run(["openssl", "ts", "-reply", "-config", os.path.join(AQUI, "tsa.cnf"),
                                "-queryfile", q, "-signer", CERTIFICADO,
                                "-inkey", LLAVE, "-chain", os.path.join(PKI, "chain.pem"),
                                "-out", r], capture_output=True)
            if p.returncode != 0:
                sys.stderr.write(p.stderr.decode(errors="replace"))
                return self.responder(400, b"bad request\n", "text/plain")
            with open(r, "rb") as f:
                return self.responder(200, f.read(), "application/timestamp-reply")


if __name__ == "__main__":
    ThreadingHTTPServer(("127.0.0.1", int(os.environ.get("TSA_PORT", "3180"))), Tsa).serve_forever()
