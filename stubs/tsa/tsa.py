#!/usr/bin/python3
# Stand-in for the TSA: answers RFC 3161 requests (HTTP POST application/timestamp-query on /tsa) with a token
# signed by stubs/pki's TSA certificate, built with python3-asn1crypto and python3-cryptography, since
# `openssl ts -reply` refuses a signer whose timeStamping usage is not critical. Basic auth only when TSA_USER
# is set; TSA_PORT (default 3180) lets a test run a second instance, TSA_CERT and TSA_KEY with another signer.
import base64, hashlib, os, sys
from datetime import datetime, timezone
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from asn1crypto import algos, cms, core, pem, tsp, x509
from cryptography import x509 as cx509
from cryptography.hazmat.primitives import hashes, serialization
from cryptography.hazmat.primitives.asymmetric import padding

AQUI = os.path.dirname(os.path.abspath(__file__))
PKI = os.path.join(AQUI, "..", "pki")
USUARIO = os.environ.get("TSA_USER", "")
CLAVE = os.environ.get("TSA_PASSWORD", "tsa")
CERTIFICADO = os.environ.get("TSA_CERT", os.path.join(PKI, "tsa.crt"))
LLAVE = os.environ.get("TSA_KEY", os.path.join(PKI, "tsa.key"))
POLITICA = "1.3.6.1.4.1.601.10.3.1"


def leer_certificados(ruta):
    with open(ruta, "rb") as f:
        return [x509.Certificate.load(der) for _, _, der in pem.unarmor(f.read(), multiple=True)]


FIRMANTE = leer_certificados(CERTIFICADO)[0]
CADENA = [FIRMANTE] + leer_certificados(os.path.join(PKI, "chain.pem"))
with open(LLAVE, "rb") as f:
    LLAVE_PRIVADA = serialization.load_pem_private_key(f.read(), None)


def sellar(consulta):
    """The DER TimeStampResp (granted) for a DER TimeStampReq."""
    ahora = datetime.now(timezone.utc).replace(microsecond=0)
    info = tsp.TSTInfo({
        "version": "v1",
        "policy": POLITICA,
        "message_imprint": consulta["message_imprint"],
        "serial_number": cx509.random_serial_number(),
        "gen_time": ahora,
        "accuracy": {"seconds": 1},
        "nonce": consulta["nonce"].native,
    })
    contenido = info.dump()
    atributos = cms.CMSAttributes([
        {"type": "content_type", "values": ["tst_info"]},
        {"type": "signing_time", "values": [cms.Time({"utc_time": ahora})]},
        {"type": "message_digest", "values": [hashlib.sha256(contenido).digest()]},
        {"type": "signing_certificate_v2", "values": [{"certs": [{
            "cert_hash": hashlib.sha256(FIRMANTE.dump()).digest(),
            "issuer_serial": {"issuer": [x509.GeneralName({"directory_name": FIRMANTE.issuer})],
                              "serial_number": FIRMANTE.serial_number},
        }]}]},
    ])
    firma = LLAVE_PRIVADA.sign(atributos.dump(), padding.PKCS1v15(), hashes.SHA256())
    firmado = cms.SignedData({
        "version": "v3",
        "digest_algorithms": [algos.DigestAlgorithm({"algorithm": "sha256"})],
        "encap_content_info": {"content_type": "tst_info", "content": core.ParsableOctetString(contenido)},
        "certificates": CADENA if consulta["cert_req"].native else None,
        "signer_infos": [{
            "version": "v1",
            "sid": cms.SignerIdentifier({"issuer_and_serial_number": {
                "issuer": FIRMANTE.issuer, "serial_number": FIRMANTE.serial_number}}),
            "digest_algorithm": {"algorithm": "sha256"},
            "signed_attrs": atributos,
            "signature_algorithm": {"algorithm": "rsassa_pkcs1v15"},
            "signature": firma,
        }],
    })
    return tsp.TimeStampResp({
        "status": {"status": "granted"},
        "time_stamp_token": {"content_type": "signed_data", "content": firmado},
    }).dump()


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
        try:
            respuesta = sellar(tsp.TimeStampReq.load(consulta, strict=True))
        except Exception as e:
            sys.stderr.write(f"bad request: {e!r}\n")
            return self.responder(400, b"bad request\n", "text/plain")
        return self.responder(200, respuesta, "application/timestamp-reply")


if __name__ == "__main__":
    ThreadingHTTPServer(("127.0.0.1", int(os.environ.get("TSA_PORT", "3180"))), Tsa).serve_forever()
