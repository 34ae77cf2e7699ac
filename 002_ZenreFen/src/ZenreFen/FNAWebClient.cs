/*
 * Implements ISignerWebService on top of a SOAP signing service, offering only the two
 * custodial-certificate signing operations; the PKCS#7 and PDF methods throw
 * NotSupportedException. Each call builds a fresh binding and client for the stored URL and
 * attaches the service account as HTTP Basic credentials. It then passes the end user's
 * credentials, the optional OTP and the base64 data to Firmar or FirmarOTP. resultado checks the
 * returned status: 1 yields the message text, and any other value throws an Exception carrying the
 * service's message.
 */
using System;
using System.ServiceModel;
using ZenreFen.ServiceReference1;

namespace ZenreFen
{
    public class FNAWebClient : ISignerWebService
    {
        private const int ESTADO_EXITOSO = 1;
        /// <summary>
        /// These are service-account credentials for HTTP authentication, separate from the
        /// end-user usuario and password arguments of the signing calls.
        /// </summary>
        private readonly string url;
        private readonly string usuario;
        private readonly string password;

        public FNAWebClient(string url, string usuario, string password)
        {
            this.url = url;
            this.usuario = usuario;
            this.password = password;
        }
        private BasicHttpBinding crearBinding()
        {
            // An https: URL gets Transport security. Any other scheme still sends Basic
            // credentials, but without TLS, through TransportCredentialOnly.
            BasicHttpBinding binding = new BasicHttpBinding(url.StartsWith("https:", StringComparison.OrdinalIgnoreCase) ? BasicHttpSecurityMode.Transport : BasicHttpSecurityMode.TransportCredentialOnly);
            binding.Security.Transport.ClientCredentialType = HttpClientCredentialType.Basic;
            // Both limits are raised to int.MaxValue so that large base64 payloads are not
            // rejected by the default 64 KB quotas.
            binding.MaxReceivedMessageSize = int.MaxValue;
            binding.ReaderQuotas.MaxStringContentLength = int.MaxValue;
            return binding;
        }
        private void ponerCredenciales(System.ServiceModel.Description.ClientCredentials credenciales)
        {
            credenciales.UserName.UserName = usuario;
            credenciales.UserName.Password = password;
        }
        private static string resultado(int estado, string mensaje)
        {
            // Callers see the service's own text as the exception message, for example "PIN
            // incorrecto" in CustodiadoTests.
            if (estado != ESTADO_EXITOSO) throw new Exception(mensaje);
            return mensaje;
        }
        public string firmarConCertificadoCustodiado(String usuario, string password, string datosAFirmarbase64)
        {
            // A new client per call means no channel state is kept between signatures, and using
            // disposes the client even when Firmar throws.
            using (FirmarPortTypeClient cliente = new FirmarPortTypeClient(crearBinding(), new EndpointAddress(url)))
            {
                ponerCredenciales(cliente.ClientCredentials);
                string mensaje;
                int estado = cliente.Firmar(0, usuario, password, datosAFirmarbase64, null, null, null, null, out mensaje);
                return resultado(estado, mensaje);
            }
        }
        /// <summary>
        /// This overload differs only in the int OTP, which is sent through the separate FirmarOTP
        /// port.
        /// </summary>
        public string firmarConCertificadoCustodiado(String usuario, string password, int otp, string datosAFirmarbase64)
        {
            using (FirmarOTPPortTypeClient cliente = new FirmarOTPPortTypeClient(crearBinding(), new EndpointAddress(url)))
            {
                ponerCredenciales(cliente.ClientCredentials);
                string mensaje;
                int estado = cliente.FirmarOTP(0, usuario, password, otp, datosAFirmarbase64, null, null, null, null, out mensaje);
                return resultado(estado, mensaje);
            }
        }
        public String firmarEnPKCS7ConPKCS12(String PKCS12Data, String PKCS12Password, String alias, String trustStoreData, String trustStorePassword, Int64 fechaHoraVerificacion, String datosAFirmarbase64) { throw new NotSupportedException(); }
        public String firmarEnPKCS7ConPKCS11(String pkcs11LibPath, String pkca11Password, Int32 slot, String alias, String aliasPassword, String trustStoreData, String trustStorePassword, Int64 fechaHoraVerificacion, String datosAFirmarbase64) { throw new NotSupportedException(); }
        public String firmarEnPKCS7ConPKCS11(int user, String datosAFirmarbase64) { throw new NotSupportedException(); }
        public String firmarEnPDFConPKCS12(String PKCS12Data, String PKCS12Password, String alias, String trustStoreData, String trustStorePassword, Int64 fechaHoraVerificacion, String datosAFirmarbase64) { throw new NotSupportedException(); }
        public String firmarEnPDFConPKCS11(String pkcs11LibPath, String pkca11Password, Int32 slot, String alias, String aliasPassword, String trustStoreData, String trustStorePassword, Int64 fechaHoraVerificacion, String datosAFirmarbase64) { throw new NotSupportedException(); }
    }
}
