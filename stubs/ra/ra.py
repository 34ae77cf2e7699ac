#!/usr/bin/python3
# Stand-in for the RA web service (https://ra.firmadigital.example/WebService/soap-server_new.php):
# answers Firmar and FirmarOTP (SOAP 1.1) for the one custodial user of stubs/pki, signing with openssl.
import base64, http.server, os, ssl, subprocess, tempfile
import xml.etree.ElementTree as ET

PKI = os.path.join(os.path.dirname(os.path.abspath(__file__)), "..", "pki")
SERVICIO = ("usuario.servicio", "<CONTRASENA_SERVICIO>")
DOCUMENTO, PIN = "1020304050", "1234"
OTP = os.environ["RA_OTP"]  # set by start.sh
SOAP = "http://schemas.xmlsoap.org/soap/envelope/"
OK, ERROR = 1, 0


def firmar(datos):
    # Attached PKCS#7 (SHA-1) over the data with the custodial user's certificate and chain
    return subprocess.run(["openssl", "cms", "-sign", "-nodetach", "-binary", "-md", "sha1", "-outform", "DER",
                           "-signer", os.path.join(PKI, "custodiado.crt"), "-inkey", os.path.join(PKI, "custodiado.key"),
                           "-certfile", os.path.join(PKI, "chain.pem")],
                          input=datos, capture_output=True, check=True).stdout


class Manejador(http.server.BaseHTTPRequestHandler):
    def do_POST(self):
        cuerpo = self.rfile.read(int(self.headers.get("Content-Length", 0)))
        auth = self.headers.get("Authorization")
        if not auth:
            self.send_response(401)
            self.send_header("WWW-Authenticate", 'Basic realm="RA"')
            self.send_header("Content-Length", "0")
            self.end_headers()
            return
        pedido = next(iter(ET.fromstring(cuerpo).find("{%s}Body" % SOAP)))
        ns, nombre = pedido.tag[1:].split("}")
        campos = {c.tag.split("}")[-1]: (c.text or "") for c in pedido}
        usuario, _, clave = base64.b64decode(auth.split(" ", 1)[1]).decode().partition(":")
        if (usuario, clave) != SERVICIO:
            estado, mensaje = ERROR, "Usuario o contrasena del servicio no validos"
        elif campos.get("documento") != DOCUMENTO:
            estado, mensaje = ERROR, "El documento no tiene certificado custodiado"
        elif campos.get("pin") != PIN:
            estado, mensaje = ERROR, "PIN incorrecto"
        elif nombre == "FirmarOTPRequest" and campos.get("otp") != OTP:
            estado, mensaje = ERROR, "OTP incorrecto"
        else:
            estado, mensaje = OK, base64.b64encode(firmar(base64.b64decode(campos["archivo"]))).decode()
        respuesta = nombre.replace("Request", "Response")
        xml = ('<?xml version="1.0" encoding="utf-8"?><s:Envelope xmlns:s="%s"><s:Body><%s xmlns="%s">'
               '<estado>%d</estado><mensaje>%s</mensaje></%s></s:Body></s:Envelope>'
               % (SOAP, respuesta, ns, estado, mensaje, respuesta)).encode()
        self.send_response(200)
        self.send_header("Content-Type", "text/xml; charset=utf-8")
        self.send_header("Content-Length", str(len(xml)))
        self.end_headers()
        self.wfile.write(xml)


if __name__ == "__main__":
    cadena = tempfile.NamedTemporaryFile("w", suffix=".pem")
    for f in ("tls.crt", "clase2.crt"):
        cadena.write(open(os.path.join(PKI, f)).read())
    cadena.flush()
    contexto = ssl.SSLContext(ssl.PROTOCOL_TLS_SERVER)
    contexto.load_cert_chain(cadena.name, os.path.join(PKI, "tls.key"))
    servidor = http.server.ThreadingHTTPServer(("127.0.0.1", 443), Manejador)
    servidor.socket = contexto.wrap_socket(servidor.socket, server_side=True)
    servidor.serve_forever()
