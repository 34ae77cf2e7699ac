/*
 * Declares seven string-returning operations that differ in how key material is supplied: user and
 * password, optionally with an int otp, a PKCS#12 blob and password, or a PKCS#11 library, slot
 * and alias.
 */
using System;

namespace ZenreFen
{
    public interface ISignerWebService
    {
        /// <summary>
        /// The two overloads differ only by the int inserted before the payload, so calls resolve
        /// by argument count.
        /// </summary>
        string firmarConCertificadoCustodiado(String usuario, string password, string datosAFirmarbase64);
        string firmarConCertificadoCustodiado(String usuario, string password, int otp, string datosAFirmarbase64);
        String firmarEnPKCS7ConPKCS12(String PKCS12Data, String PKCS12Password, String alias, String trustStoreData, String trustStorePassword, Int64 fechaHoraVerificacion, String datosAFirmarbase64);
        String firmarEnPKCS7ConPKCS11(String pkcs11LibPath, String pkca11Password, Int32 slot, String alias, String aliasPassword, String trustStoreData, String trustStorePassword, Int64 fechaHoraVerificacion, String datosAFirmarbase64);
        String firmarEnPKCS7ConPKCS11(int user, String datosAFirmarbase64);
        String firmarEnPDFConPKCS12(String PKCS12Data, String PKCS12Password, String alias, String trustStoreData, String trustStorePassword, Int64 fechaHoraVerificacion, String datosAFirmarbase64);
        String firmarEnPDFConPKCS11(String pkcs11LibPath, String pkca11Password, Int32 slot, String alias, String aliasPassword, String trustStoreData, String trustStorePassword, Int64 fechaHoraVerificacion, String datosAFirmarbase64);
    }

}
