/*
 * Signs a small XML file with CMS.firmarXml and checks the output with .NET's SignedXml and XPath
 * over the XAdES 1.1.1 namespace. FirmarXml writes the input into a fresh temp folder and signs it
 * with the firmante key from its .p12 file. It then reloads the result with whitespace kept and
 * asserts that the signature verifies before either test inspects it. One test checks the
 * certificate digest, checks that no timestamp is present, and then tampers with a signed
 * property. The other recomputes the canonical SHA-1 of SignatureValue and compares it with the
 * imprint in the embedded token.
 */
using System.IO;
using System.Security.Cryptography;
using System.Security.Cryptography.Xml;
using System.Xml;
using Org.BouncyCastle.Cms;
using Org.BouncyCastle.Tsp;
using TorbeZa;
using Xunit;

namespace ZenreFen.Tests
{
    // CMS.firmarXml: firma XAdES envolvente, con sello de tiempo sobre el SignatureValue si hay TSA.
    public class XadesTests
    {
        static XmlDocument FirmarXml(string tsaUrl)
        {
            string dir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
            Directory.CreateDirectory(dir);
            string entrada = Path.Combine(dir, "datos.xml"), salida = Path.Combine(dir, "datos.firmado.xml");
            File.WriteAllText(entrada, "<?xml version=\"1.0\"?>\n<documento><dato>hola</dato>\n</documento>\n");
            // A null TSA URL asks for a signature without a timestamp.
            new CMS(entrada).firmarXml(Datos.ConClave("firmante"), salida, tsaUrl, null, null);
            // The input contains newlines. Dropping whitespace on load would change the bytes
            // being digested, and CheckSignature would then fail.
            var doc = new XmlDocument { PreserveWhitespace = true };
            doc.Load(salida);
            Assert.True(Verificar(doc));
            return doc;
        }

        static bool Verificar(XmlDocument doc)
        {
            var firma = new SignedXml(doc);
            firma.LoadXml((XmlElement)doc.GetElementsByTagName("Signature", SignedXml.XmlDsigNamespaceUrl)[0]);
            // CheckSignature re-digests every Reference, including the one over SignedProperties,
            // so changing a signed property makes it return false.
            return firma.CheckSignature();
        }

        static XmlNamespaceManager Espacios(XmlDocument doc)
        {
            var nsm = new XmlNamespaceManager(doc.NameTable);
            nsm.AddNamespace("ds", SignedXml.XmlDsigNamespaceUrl);
            // The "xsd" prefix is only a local alias; XPath matches on the namespace URI, not on
            // the prefix used in the file.
            nsm.AddNamespace("xsd", "http://uri.etsi.org/01903/v1.1.1#");
            return nsm;
        }

        [Fact]
        public void FirmaXmlSeVerificaYFirmaSusPropiedades()
        {
            XmlDocument doc = FirmarXml(null);
            var nsm = Espacios(doc);
            var cert = (XmlElement)doc.SelectSingleNode("//ds:Object/xsd:QualifyingProperties/xsd:SignedProperties//xsd:Cert", nsm);
            // GetCertHash returns the certificate's SHA-1 hash, so the expected CertDigest is that
            // hash in Base64.
            Assert.Equal(System.Convert.ToBase64String(Datos.ConClave("firmante").GetCertHash()),
                cert.SelectSingleNode("xsd:CertDigest/ds:DigestValue", nsm).InnerText);
            Assert.Null(doc.SelectSingleNode("//xsd:EncapsulatedTimeStamp", nsm));

            // Cambiar una propiedad firmada invalida la firma
            doc.SelectSingleNode("//xsd:SigningTime", nsm).InnerText = "2000-01-01T00:00:00Z";
            // The SigningTime change breaks the SignedProperties reference digest, so Verificar
            // returns false rather than throwing.
            Assert.False(Verificar(doc));
        }

        [Fact]
        public void ConTsaElSelloCubreElSignatureValue()
        {
            XmlDocument doc = FirmarXml("http://localhost:3180/tsa");
            var nsm = Espacios(doc);
            var sello = doc.SelectSingleNode("//xsd:UnsignedSignatureProperties/xsd:SignatureTimeStamp", nsm);
            // The uri points at the Id on SignatureValue, so the stamp covers the signature value
            // and not the document.
            Assert.Equal("#SignatureValueId", sello.SelectSingleNode("xsd:HashDataInfo/@uri", nsm).Value);
            var token = new TimeStampToken(new CmsSignedData(
                System.Convert.FromBase64String(sello.SelectSingleNode("xsd:EncapsulatedTimeStamp", nsm).InnerText)));

            // C14N del SignatureValue (con Id) tal como queda en la salida
            var valor = new XmlDocument { PreserveWhitespace = true };
            // Loading the element into its own document makes C14N run over that element alone.
            valor.LoadXml(doc.SelectSingleNode("//ds:SignatureValue[@Id='SignatureValueId']", nsm).OuterXml);
            var c14n = new XmlDsigC14NTransform();
            c14n.LoadInput(valor);
            // The test requires the SHA-1 of these canonical bytes to equal the token's imprint,
            // so the stamp must have been requested over exactly these bytes.
            byte[] esperado = SHA1.Create().ComputeHash((Stream)c14n.GetOutput(typeof(Stream)));
            Assert.Equal(esperado, token.TimeStampInfo.GetMessageImprintDigest());
        }
    }
}
