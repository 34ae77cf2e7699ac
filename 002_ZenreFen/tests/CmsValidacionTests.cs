/*
 * Tests CMS.validarCertificado and CMS.parseDN_Dict, using the signer certificate from Datos and
 * self-signed certificates that BouncyCastle generates during each test.
 */
using System;
using System.Linq;
using System.Security.Cryptography.X509Certificates;
using Org.BouncyCastle.Asn1.X509;
using Org.BouncyCastle.Crypto.Generators;
using Org.BouncyCastle.Crypto.Operators;
using Org.BouncyCastle.Crypto;
using Org.BouncyCastle.Math;
using Org.BouncyCastle.Security;
using Org.BouncyCastle.X509;
using TorbeZa;
using Xunit;

namespace ZenreFen.Tests
{
    public class CmsValidacionTests
    {
        [Fact]
        public void AceptaLaCadenaDelFirmante()
        {
            Assert.Equal(RESULTADO_VERIFICACION.VALIDO, CMS.validarCertificado(Datos.Certificado("firmante")));
        }

        static X509Certificate2 Autofirmado(string dn)
        {
            // Each call makes a fresh 2048-bit RSA key and uses serial number 1. Validity runs
            // from a day ago to a day ahead, so date checks pass and only the chain can fail.
            var generadorClaves = new RsaKeyPairGenerator();
            generadorClaves.Init(new KeyGenerationParameters(new SecureRandom(), 2048));
            AsymmetricCipherKeyPair claves = generadorClaves.GenerateKeyPair();
            var nombre = new X509Name(dn);
            var generador = new X509V3CertificateGenerator();
            generador.SetSerialNumber(BigInteger.One);
            generador.SetIssuerDN(nombre);
            generador.SetSubjectDN(nombre);
            generador.SetNotBefore(DateTime.UtcNow.AddDays(-1));
            generador.SetNotAfter(DateTime.UtcNow.AddDays(1));
            generador.SetPublicKey(claves.Public);
            return new X509Certificate2(generador.Generate(new Asn1SignatureFactory("SHA256WithRSA", claves.Private)).GetEncoded());
        }

        [Fact]
        public void RechazaUnCertificadoAutofirmado()
        {
            var resultado = CMS.validarCertificado(Autofirmado("CN=Autofirmado Prueba"));

            // Either verdict is accepted, since a lone self-signed certificate may be reported as
            // an untrusted root or as an incomplete chain.
            Assert.Contains(resultado, new[] { RESULTADO_VERIFICACION.RAIZ_NO_CONFIABLE, RESULTADO_VERIFICACION.CADENA_INCOMPLETA });
        }

        [Fact]
        public void ParseDnDictJuntaLosAtributosRepetidos()
        {
            // OU appears twice in this DN, and parseDN_Dict must merge both values into a single
            // entry.
            var dn = CMS.parseDN_Dict(Autofirmado("CN=Dos Unidades, OU=Segunda, OU=Primera, O=Entidad"));

            // Keys are trimmed before comparing, so the returned keys may carry surrounding
            // spaces. The DN text "OU=Segunda, OU=Primera" is expected to yield "Primera,
            // Segunda".
            Assert.Equal("Primera, Segunda", dn.Single(par => par.Key.Trim() == "OU").Value);
            Assert.Equal("Dos Unidades", dn.Single(par => par.Key.Trim() == "CN").Value);
        }
    }
}
