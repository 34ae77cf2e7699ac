/*
 * Asks the OCSP responder named in a certificate's Authority Information Access extension whether
 * that certificate is revoked. consultarOCSP takes the leaf and its issuer from the first two
 * chain elements and builds a SHA-1 CertificateID from them. It POSTs the encoded request and
 * requires the basic response to be signed by its first embedded certificate, which must itself be
 * signed by the issuer. The single response matching the request ID decides the result. Missing
 * data gives SIN_INFORMACION_OCSP, and any exception gives OCSP_CRL_FUERA_DE_LINEA.
 */
using System;
using System.Net;
using System.Security.Cryptography.X509Certificates;
using Org.BouncyCastle.Asn1;
using Org.BouncyCastle.Asn1.X509;
using Org.BouncyCastle.Ocsp;
using Org.BouncyCastle.X509.Extension;
using X509Certificate = Org.BouncyCastle.X509.X509Certificate;
using X509CertificateParser = Org.BouncyCastle.X509.X509CertificateParser;

namespace TorbeZa
{
    public class OCSPClient
    {
        /// <summary>
        /// Shared by all instances and set through setProxy. While it is null, the WebClient
        /// default proxy applies.
        /// </summary>
        private static WebProxy proxy = null;
        public static void setProxy(WebProxy proxy)
        {
            OCSPClient.proxy = proxy;
        }
        public RESULTADO_VERIFICACION consultarOCSP(X509Chain cadena)
        {
            // The issuer is needed to hash into the CertificateID, so a chain holding only the
            // leaf cannot be queried.
            if (cadena.ChainElements.Count < 2) return RESULTADO_VERIFICACION.SIN_INFORMACION_OCSP;
            X509CertificateParser parser = new X509CertificateParser();
            X509Certificate certificado = parser.ReadCertificate(cadena.ChainElements[0].Certificate.RawData);
            X509Certificate emisor = parser.ReadCertificate(cadena.ChainElements[1].Certificate.RawData);
            string url = obtenerUrl(certificado);
            if (url == null) return RESULTADO_VERIFICACION.SIN_INFORMACION_OCSP;
            // This same id object is compared with each response's CertID below, so only the
            // answer for this leaf and issuer counts.
            CertificateID id = new CertificateID(CertificateID.DigestSha1, emisor, certificado.SerialNumber);
            OcspReqGenerator generador = new OcspReqGenerator();
            generador.AddRequest(id);
            try
            {
                WebClient cliente = new WebClient();
                if (proxy != null) cliente.Proxy = proxy;
                cliente.Headers[HttpRequestHeader.ContentType] = "application/ocsp-request";
                OcspResp resp = new OcspResp(cliente.UploadData(url, "POST", generador.Generate().GetEncoded()));
                // A responder-level error status, such as malformed or unauthorized, is treated as
                // having no information rather than as offline.
                if (resp.Status != OcspRespStatus.Successful) return RESULTADO_VERIFICACION.SIN_INFORMACION_OCSP;
                BasicOcspResp basica = (BasicOcspResp)resp.GetResponseObject();
                // La respuesta debe venir firmada por un respondedor certificado por el emisor (Verify lanza si no)
                X509Certificate[] respondedor = basica.GetCerts();
                if (respondedor.Length == 0 || !basica.Verify(respondedor[0].GetPublicKey())) return RESULTADO_VERIFICACION.SIN_INFORMACION_OCSP;
                // When the responder certificate was not issued by this issuer, the exception
                // lands in the catch and the result becomes OCSP_CRL_FUERA_DE_LINEA.
                respondedor[0].Verify(emisor.GetPublicKey());
                foreach (SingleResp respuestaSimple in basica.Responses)
                {
                    if (!respuestaSimple.GetCertID().Equals(id)) continue;
                    object estado = respuestaSimple.GetCertStatus();
                    if (estado == CertificateStatus.Good) return RESULTADO_VERIFICACION.VALIDO;
                    if (estado is RevokedStatus) return RESULTADO_VERIFICACION.CERTIFICADO_REVOCADO;
                    // Any status other than Good or Revoked, for example UnknownStatus, is
                    // reported as unknown.
                    return RESULTADO_VERIFICACION.ESTADO_DE_REVOCACION_DESCONOCIDO;
                }
            }
            catch (Exception)
            {
                return RESULTADO_VERIFICACION.OCSP_CRL_FUERA_DE_LINEA;
            }
            // Reached when no SingleResp matches the requested id.
            return RESULTADO_VERIFICACION.SIN_INFORMACION_OCSP;
        }
        /// <summary>
        /// Returns the first OCSP access location that is a URI. Returns null when the extension or
        /// such an entry is absent.
        /// </summary>
        private static string obtenerUrl(X509Certificate certificado)
        {
            Asn1Object valor = X509ExtensionUtilities.FromExtensionValue(certificado, X509Extensions.AuthorityInfoAccess);
            if (valor == null) return null;
            foreach (AccessDescription descripcion in AuthorityInformationAccess.GetInstance(valor).GetAccessDescriptions())
            {
                if (descripcion.AccessMethod.Equals(AccessDescription.IdADOcsp)
                    && descripcion.AccessLocation.TagNo == GeneralName.UniformResourceIdentifier)
                    return DerIA5String.GetInstance(descripcion.AccessLocation.Name).GetString();
            }
            return null;
        }
    }
}
