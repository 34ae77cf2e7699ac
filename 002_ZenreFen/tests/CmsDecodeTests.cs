using System;
using System.Diagnostics;
using System.IO;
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
            var p = Process.Start(new ProcessStartInfo("openssl", $"cms -sign -nodetach -binary -outform DER -md sha1 -in \"{doc}\" -out \"{p7s}\"" +
                $" -signer \"{Datos.Pki("firmante.crt")}\" -inkey \"{Datos.Pki("firmante.key")}\" -certfile \"{Datos.Pki("chain.pem")}\"") { UseShellExecute = false });
            p.WaitForExit();
            Assert.Equal(0, p.ExitCode);
            return p7s;
        }

        // Como ClaseProcesadora: la salida queda abierta porque verificar la vuelve a leer para el sello de tiempo.
        static RESULTADO_VERIFICACION Verificar(string archivo)
        {
            CMS cms = new CMS(archivo);
            cms.decode(new MemoryStream(), false);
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
            der[Encoding.ASCII.GetString(der).IndexOf(Texto)] ^= 1;
            File.WriteAllBytes(p7s, der);
            Assert.Equal(RESULTADO_VERIFICACION.DOCUMENTO_ORIGINAL_MODIFICADO, Verificar(p7s));
        }

        [Fact]
        public void VerificarAceptaElSelloDeTiempoDeUnaCofirma()
        {
            string p7s = FirmarConOpenssl(), cofirma = p7s + ".co.p7s";
            new CMS(p7s).coFirmar(Datos.ConClave("firmante"), cofirma, "http://localhost:3180/tsa", null, null);
            Assert.Equal(RESULTADO_VERIFICACION.VALIDO, Verificar(cofirma));
        }
    }
}
