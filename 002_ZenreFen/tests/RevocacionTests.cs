using System.Diagnostics;
using System.IO;
using TorbeZa;
using Xunit;

namespace ZenreFen.Tests
{
    // Revocación por OCSP (stubs/ocsp, puerto 3181) y, sin respondedor, por la CRL (puerto 3182).
    public class RevocacionTests
    {
        [Fact]
        public void ElCertificadoRevocadoNoEsValido()
        {
            Assert.Equal(RESULTADO_VERIFICACION.CERTIFICADO_REVOCADO, CMS.validarCertificado(Datos.Certificado("revocado")));
        }

        [Fact]
        public void SinRespondedorOcspDecideLaCrl()
        {
            Process.GetProcessById(int.Parse(File.ReadAllText("/tmp/ixvavel-stubs/ocsp.pid").Trim())).Kill();
            try
            {
                Assert.Equal(RESULTADO_VERIFICACION.CERTIFICADO_REVOCADO, CMS.validarCertificado(Datos.Certificado("revocado")));
                Assert.Equal(RESULTADO_VERIFICACION.VALIDO, CMS.validarCertificado(Datos.Certificado("firmante")));
            }
            finally
            {
                Process.Start("bash", Path.Combine(Datos.Raiz, "stubs", "ocsp", "start.sh") + " ocsp").WaitForExit();
            }
        }

        [Fact]
        public void SinOcspNiCrlNoHayValidez()
        {
            // El certificado del respondedor no nombra respondedor OCSP ni punto de distribución de CRL
            Assert.Equal(RESULTADO_VERIFICACION.OCSP_CRL_FUERA_DE_LINEA, CMS.validarCertificado(Datos.Certificado("ocsp")));
        }
    }
}
