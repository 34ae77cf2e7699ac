/*
 * Checks whether a certificate is revoked by downloading a CRL from the certificate's CRL
 * Distribution Points extension, using BouncyCastle. consultarCRL converts the .NET certificate
 * and walks each full-name distribution point and each URI inside it. It returns the verdict from
 * the first CRL that downloads and parses. If the extension is absent or no URI yields a CRL, the
 * result is OCSP_CRL_FUERA_DE_LINEA.
 */
using System;
using System.Net;
using System.Security.Cryptography.X509Certificates;
using Org.BouncyCastle.Asn1;
using Org.BouncyCastle.Asn1.X509;
using Org.BouncyCastle.X509;
using Org.BouncyCastle.X509.Extension;
using X509Certificate = Org.BouncyCastle.X509.X509Certificate;

namespace TorbeZa
{
    public class CRLClient
    {
        /// <summary>
        /// Static, so setProxy changes the proxy for every CRLClient and every later download.
        /// While it is null, WebClient keeps its default proxy.
        /// </summary>
        private static WebProxy proxy = null;
        public static void setProxy(WebProxy proxy)
        {
            CRLClient.proxy = proxy;
        }
        public RESULTADO_VERIFICACION consultarCRL(X509Certificate2 certificado)
        {
            X509Certificate cert = new X509CertificateParser().ReadCertificate(certificado.RawData);
            Asn1Object valor = X509ExtensionUtilities.FromExtensionValue(cert, X509Extensions.CrlDistributionPoints);
            if (valor == null) return RESULTADO_VERIFICACION.OCSP_CRL_FUERA_DE_LINEA;
            foreach (DistributionPoint punto in CrlDistPoint.GetInstance(valor).GetDistributionPoints())
            {
                // Only FullName points carry URIs that can be downloaded, so relative names are
                // skipped.
                if (punto.DistributionPointName == null || punto.DistributionPointName.Type != DistributionPointName.FullName) continue;
                foreach (GeneralName nombre in GeneralNames.GetInstance(punto.DistributionPointName.Name).GetNames())
                {
                    if (nombre.TagNo != GeneralName.UniformResourceIdentifier) continue;
                    X509Crl crl;
                    try
                    {
                        WebClient cliente = new WebClient();
                        if (proxy != null) cliente.Proxy = proxy;
                        crl = new X509CrlParser().ReadCrl(cliente.DownloadData(DerIA5String.GetInstance(nombre.Name).GetString()));
                    }
                    catch (Exception)
                    {
                        // A network or parse error drops only this URI, and the search moves on to
                        // the next one.
                        continue;
                    }
                    if (crl == null) continue;
                    // The first usable CRL decides the result, and any later distribution points
                    // are never tried.
                    return crl.IsRevoked(cert) ? RESULTADO_VERIFICACION.CERTIFICADO_REVOCADO : RESULTADO_VERIFICACION.VALIDO;
                }
            }
            return RESULTADO_VERIFICACION.OCSP_CRL_FUERA_DE_LINEA;
        }
    }
}
