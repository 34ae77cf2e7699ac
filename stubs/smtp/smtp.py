# Stand-in SMTP server (Debian's aiosmtpd) for the mail server Auxiliar.enviarCorreo sends through: localhost:2525,
# STARTTLS with stubs/pki/tls.*, AUTH user "prueba" password "prueba"; each message kept as a file in /tmp/ixvavel-stubs/mail/.
import os, ssl, threading, time
from aiosmtpd.controller import Controller
from aiosmtpd.smtp import AuthResult, LoginPassword

CARPETA = "/tmp/ixvavel-stubs/mail"
PKI = os.path.join(os.path.dirname(os.path.abspath(__file__)), "..", "pki")


class Guardar:
    async def handle_DATA(self, server, session, envelope):
        nombre = os.path.join(CARPETA, "%d.eml" % time.time_ns())
        with open(nombre + ".tmp", "wb") as f:
            f.write(envelope.original_content)
        os.rename(nombre + ".tmp", nombre)
        return "250 OK"


def autenticar(server, session, envelope, mechanism, auth_data):
    ok = isinstance(auth_data, LoginPassword) and auth_data.login == b"prueba" and auth_data.password == b"prueba"
    return AuthResult(success=ok, handled=False)


os.makedirs(CARPETA, exist_ok=True)
tls = ssl.create_default_context(ssl.Purpose.CLIENT_AUTH)
cadena = "/tmp/ixvavel-stubs/smtp-cadena.pem"  # tls.crt followed by its issuer clase2.crt
with open(cadena, "w") as f:
    f.write("".join(open(os.path.join(PKI, n)).read() for n in ("tls.crt", "clase2.crt")))
tls.load_cert_chain(cadena, os.path.join(PKI, "tls.key"))
tls.minimum_version = ssl.TLSVersion.TLSv1  # Mono's SmtpClient asks for TLS 1.0 (MD5+SHA-1 handshake signatures)
tls.set_ciphers("DEFAULT:@SECLEVEL=0")
Controller(Guardar(), hostname="127.0.0.1", port=2525, server_hostname="localhost", tls_context=tls,
           require_starttls=True, auth_required=True, authenticator=autenticar).start()
threading.Event().wait()
