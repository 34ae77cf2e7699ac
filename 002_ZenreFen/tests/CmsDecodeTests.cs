/*
 * Tests CMS decoding, signature detection and verification with PKCS#7 files that the openssl
 * command line produces from the test PKI in Datos. Each test instance gets its own temporary
 * directory, which Dispose deletes recursively. FirmarConOpenssl signs a fixed text, and Verificar
 * decodes into a MemoryStream before verifying. The co-signature tests add a second signature
 * time-stamped by a TSA on localhost:3180, or by a self-signed TSA started on port 3184.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Security.Cryptography.Pkcs;
using System.Text;
using TorbeZa;
using Xunit;

namespace ZenreFen.Tests
{
    // CMS.decode, estaFirmado y verificar sobre firmas PKCS#7 (crypt32 es el sustituto de stubs/crypt32).
    public class CmsDecodeTests : IDisposable
    {
        const string Texto = "documento firmado de prueba";
        readonly string dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName;

        public void Dispose() => Directory.Delete(dir, true);

        string FirmarConOpenssl()
        {
            string doc = Path.Combine(dir, "doc.txt"), p7s = doc + ".p7s";
            File.WriteAllText(doc, Texto);
            // The options give an attached, binary DER signature using SHA-1 that also carries the
            // chain. Attaching the text lets decode extract it and lets the byte-flip test find it
            // inside the DER.
            Openssl($"cms -sign -nodetach -binary -outform DER -md sha1 -in \"{doc}\" -out \"{p7s}\"" +
                $" -signer \"{Datos.Pki("firmante.crt")}\" -inkey \"{Datos.Pki("firmante.key")}\" -certfile \"{Datos.Pki("chain.pem")}\"");
            return p7s;
        }

        static void Openssl(string argumentos)
        {
            var p = Process.Start(new ProcessStartInfo("openssl", argumentos) { UseShellExecute = false });
            p.WaitForExit();
            // A non-zero exit code fails the test at once, instead of leaving a missing or partial
            // file for later steps.
            Assert.Equal(0, p.ExitCode);
        }

        // Como ClaseProcesadora: la salida queda abierta porque verificar la vuelve a leer para el sello de tiempo.
        static RESULTADO_VERIFICACION Verificar(string archivo)
        {
            CMS cms = new CMS(archivo);
            cms.decode(new MemoryStream(), false);
            // cerrarStreamEntrada runs even when verificar throws, so the input file is always
            // released.
            try { return cms.verificar(null, null, null, true); }
            finally { cms.cerrarStreamEntrada(); }
        }

        [Fact]
        public void DecodeEscribeElContenidoFirmado()
        {
            string salida = Path.Combine(dir, "salida.txt");
            new CMS(FirmarConOpenssl()).decode(salida);
            Assert.Equal(Texto, File.ReadAllText(salida));
        }

        [Fact]
        public void EstaFirmadoDistingueLaFirmaDeUnTextoPlanoDesdeElPrimerBloque()
        {
            // Mas de 10 MB: estaFirmado solo entrega el primer bloque, sin fFinal.
            string plano = Path.Combine(dir, "plano.txt");
            // 11 * 1024 * 1024 = 11,534,336 bytes, which is above the 10 MB block size, so the
            // plain file is judged from its first block alone.
            File.WriteAllText(plano, new string('x', 11 * 1024 * 1024));
            Assert.True(new CMS(FirmarConOpenssl()).estaFirmado());
            Assert.False(new CMS(plano).estaFirmado());
        }

        [Fact]
        public void VerificarDetectaUnByteCambiadoEnElContenido()
        {
            string p7s = FirmarConOpenssl();
            Assert.Equal(RESULTADO_VERIFICACION.VALIDO, Verificar(p7s));
            byte[] der = File.ReadAllBytes(p7s);
            // Flips the lowest bit of the first byte of the embedded text. ASCII decoding yields
            // one character per byte, so the string index is also the byte offset in the DER.
            der[Encoding.ASCII.GetString(der).IndexOf(Texto)] ^= 1;
            File.WriteAllBytes(p7s, der);
            // The same file that verified as VALIDO now reports modified content.
            Assert.Equal(RESULTADO_VERIFICACION.DOCUMENTO_ORIGINAL_MODIFICADO, Verificar(p7s));
        }

        [Fact]
        public void VerificarAceptaElSelloDeTiempoDeUnaCofirma()
        {
            string p7s = FirmarConOpenssl(), cofirma = p7s + ".co.p7s";
            // Co-signs with a certificate that has a private key and takes the time stamp from the
            // TSA at localhost:3180.
            new CMS(p7s).coFirmar(Datos.ConClave("firmante"), cofirma, "http://localhost:3180/tsa", null, null);
            Assert.Equal(RESULTADO_VERIFICACION.VALIDO, Verificar(cofirma));
            // Sin decode previo, verificar decodifica por su cuenta
            Assert.Equal(RESULTADO_VERIFICACION.VALIDO, new CMS(cofirma).verificar(null, null, null, true));
            // Verificacion completa: tambien la cadena y la revocacion del certificado de la TSA
            Assert.Equal(RESULTADO_VERIFICACION.VALIDO, new CMS(cofirma).verificar(null, null, null, false));
            var firmada = new SignedCms();
            firmada.Decode(File.ReadAllBytes(cofirma));
            // Exactly one SignerInfo uses this digest algorithm. The openssl signer was made with
            // SHA-1, so that signer is not the one counted.
            Assert.Single(firmada.SignerInfos.Cast<SignerInfo>(), f => f.DigestAlgorithm.Value == "2.16.840.1.101.3.4.2.1");
        }

        [Fact]
        public void VerificarRechazaElSelloDeUnaTsaAutofirmada()
        {
            string certificado = Path.Combine(dir, "tsa.crt"), llave = Path.Combine(dir, "tsa.key");
            // A one-day self-signed certificate that has the timeStamping usage a TSA needs but
            // chains to no trusted root.
            Openssl($"req -x509 -newkey rsa:2048 -nodes -days 1 -subj /CN=TSA-Autofirmada -addext extendedKeyUsage=timeStamping -keyout \"{llave}\" -out \"{certificado}\"");
            string p7s = FirmarConOpenssl(), cofirma = p7s + ".co.p7s";
            // The TSA on port 3184 is given this certificate and key to sign with, and it is
            // killed in finally even if co-signing throws.
            using (Process tsa = Datos.IniciarTsa(3184, "TSA_CERT", certificado, "TSA_KEY", llave))
            {
                try { new CMS(p7s).coFirmar(Datos.ConClave("firmante"), cofirma, "http://localhost:3184/tsa", null, null); }
                finally { tsa.Kill(); }
            }
            // Only full verification, with false as the last argument, is asserted to report the
            // untrusted time stamp.
            Assert.Equal(RESULTADO_VERIFICACION.TIMESTAMP_NO_CONFIABLE, new CMS(cofirma).verificar(null, null, null, false));
        }
    }
}
