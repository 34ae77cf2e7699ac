/*
 * Signs PDFs with a custodial certificate through FNAWebClient and checks the results with
 * iTextSharp. The client reaches the registration-authority service at a fixed HTTPS URL using
 * service credentials. Each test builds a one-page PDF in memory and calls CMS.firmarPdf with a
 * user ID and PIN, with or without an OTP.
 */
using System;
using System.IO;
using iTextSharp.text;
using iTextSharp.text.pdf;
using TorbeZa;
using Xunit;

namespace ZenreFen.Tests
{
    // Firma PDF con certificado custodiado a traves del servicio de la RA (stubs/ra).
    public class CustodiadoTests
    {
        private readonly FNAWebClient cliente = new FNAWebClient("https://ra.firmadigital.example/WebService/soap-server_new.php", "usuario.servicio", "<CONTRASENA_SERVICIO>");

        private static byte[] crearPdf()
        {
            MemoryStream ms = new MemoryStream();
            Document documento = new Document();
            PdfWriter.GetInstance(documento, ms);
            documento.Open();
            documento.Add(new Paragraph("Documento de prueba"));
            documento.Close();
            return ms.ToArray();
        }

        [Fact]
        public void FirmaPdfConCertificadoCustodiadoSinYConOtp()
        {
            MemoryStream sinOtp = new MemoryStream(), conOtp = new MemoryStream();
            // The overload without OTP goes through Firmar, and the one with OTP 123456 goes
            // through FirmarOTP.
            new CMS(new MemoryStream(crearPdf())).firmarPdf(cliente, "1020304050", "1234", sinOtp);
            new CMS(new MemoryStream(crearPdf())).firmarPdf(cliente, "1020304050", "1234", 123456, conOtp);
            foreach (MemoryStream firmado in new[] { sinOtp, conOtp })
            {
                AcroFields campos = new PdfReader(firmado.ToArray()).AcroFields;
                string nombre = campos.GetSignatureNames()[0];
                PdfPkcs7 pkcs7 = campos.VerifySignature(nombre);
                // Each output must hold a valid signature that covers the whole file and was made
                // with the custodial certificate from Datos.
                Assert.True(pkcs7.Verify());
                Assert.True(campos.SignatureCoversWholeDocument(nombre));
                Assert.Equal(Datos.Certificado("custodiado").RawData, pkcs7.SigningCertificate.GetEncoded());
            }
        }

        [Fact]
        public void PinIncorrectoLanzaElMensajeDelServicioYNoTocaElPdf()
        {
            string ruta = Path.GetTempFileName();
            byte[] original = crearPdf();
            File.WriteAllBytes(ruta, original);
            try
            {
                CMS cms = new CMS(ruta);
                // PIN 9999 makes the service return a non-success status, which FNAWebClient turns
                // into an Exception carrying the service's text.
                Exception e = Assert.Throws<Exception>(() => cms.firmarPdf(cliente, "1020304050", "9999", new MemoryStream()));
                // The input file is released before its bytes are compared and before finally
                // deletes it.
                cms.cerrarStreamEntrada();
                Assert.Equal("PIN incorrecto", e.Message);
                // A failed signing leaves the source PDF byte-for-byte unchanged.
                Assert.Equal(original, File.ReadAllBytes(ruta));
            }
            finally { File.Delete(ruta); }
        }
    }
}
