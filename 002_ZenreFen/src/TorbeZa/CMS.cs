/*
 * Creates, co-signs, decodes and verifies CMS (PKCS#7) signed messages, and also signs PDF
 * documents and XML documents as enveloped XAdES signatures, with optional timestamp tokens
 * fetched from a TSA over HTTP. Each instance wraps one input stream given to a constructor. The
 * signing, decoding and timestamp methods read that stream, and several of them close it, after
 * which the instance has no input left. Decoding feeds the Win32 streaming message API in 10 MB
 * chunks, writes the embedded content to an output stream and keeps the native message handle that
 * later signature checks use. Verification checks each signer's signature, its timestamp or
 * signing time and the date window, and then, unless only integrity is requested, the certificate
 * chain, OCSP and then CRL.
 */
using Org.BouncyCastle.Asn1;
using Org.BouncyCastle.Asn1.Cms;
using Org.BouncyCastle.Asn1.Pkcs;
using Org.BouncyCastle.Asn1.X509;
using Org.BouncyCastle.Cms;
using Org.BouncyCastle.Math;
using Org.BouncyCastle.Tsp;
using Org.BouncyCastle.X509;
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Net;
using System.Runtime.InteropServices;
using System.Security;
using System.Security.Cryptography;
using System.Security.Cryptography.Pkcs;
using SignerInfo = System.Security.Cryptography.Pkcs.SignerInfo;
using ContentInfo = System.Security.Cryptography.Pkcs.ContentInfo;
using System.Security.Cryptography.X509Certificates;
using System.Security.Cryptography.Xml;
using System.Threading;
using System.Xml;
using System.Xml.Schema;
using Microsoft.Xades;
using iTextSharp.text.pdf;
using iTextSharp.text;
using Org.BouncyCastle.Crypto;
using ZenreFen;

namespace TorbeZa
{
    /// <summary>
    /// Holds the state for one input stream: streamEntrada is the data to sign, decode or timestamp
    /// and streamSalida receives the output. After decode, the native message handle, the decoded
    /// SignedCms and its signers stay available for verificar.
    /// </summary>
    public class CMS
    {
        /// <summary>
        /// Upper bound for coFirmar, which loads the whole input into memory: 100*1024*1024 =
        /// 104,857,600 bytes, reported in its error message as 100 Mb.
        /// </summary>
        private static int maximoTamanioArchivo = 100*1024*1024;
        /// <summary>
        /// Chunk size for the native streaming decode and encode loops: 10*1024*1024 = 10,485,760
        /// bytes. A 25 MB input is fed in three calls, and only the last one is flagged final.
        /// </summary>
        private static int tamanioBuffer = 10*1024*1024;
        /// <summary>
        /// Shared output target. The native callback writes decoded or encoded bytes here,
        /// verificar rehashes it when it is still open, and the PDF and XML signers write their
        /// result to it.
        /// </summary>
        private Stream streamSalida = null;
        private Stream streamEntrada = null;
        /// <summary>
        /// Native message handle left open by decode and estaFirmado so that verificar can call
        /// CryptMsgControl on it; the finalizer closes it.
        /// </summary>
        private IntPtr mensajeDecodificado = IntPtr.Zero;
        /// <summary>
        /// Set only after a full decode succeeds; while it is false, verificar decodes on demand.
        /// </summary>
        private bool decodificado = false;
        private SignedCms signedCMS = null;
        private SignerInfoCollection firmantes = null;
        /// <summary>
        /// Progress state. Each run of decode, estaFirmado and firmar recreates it with the input
        /// length, and it is passed to subscribers after each chunk.
        /// </summary>
        private CMSProgressEvent progreso = new CMSProgressEvent(0);
        /// <summary>
        /// Attribute OID under which timestamp tokens are stored as unsigned signer attributes,
        /// both when signing and when verifying.
        /// </summary>
        public const string ID_TIME_STAMP_TOKEN = "1.2.840.113549.1.9.16.2.14";
        private string nombreDocumento = null;
        private string descripcion = null;
        /// <summary>
        /// Cache of the content digest per hash algorithm name, filled lazily by verificar. Several
        /// timestamp tokens using the same algorithm hash the content only once per instance.
        /// </summary>
        private Dictionary<string,byte[]> hashParaTimeStamp;
        /// <summary>
        /// Proxy used for TSA requests and passed on to the OCSP and CRL clients; null means a
        /// direct connection.
        /// </summary>
        private static WebProxy myproxy = null;
        /// <summary>
        /// CA certificate loaded from an embedded resource when the type is initialized.
        /// validarCertificado adds it and the next one to the chain's extra store, and compares raw
        /// bytes against them to accept their chain when the system reports an untrusted root.
        /// </summary>
        private static X509Certificate2 renlalorRaiz = new X509Certificate2(ZenreFen.Properties.Resources.CertificadoRaiz);
        private static X509Certificate2 renlalorClaseII = new X509Certificate2(ZenreFen.Properties.Resources.CertificadoClaseII);
        /// <summary>
        /// Gate checked by iniciarCMS and validarCertificado; when it is false, both throw before
        /// doing any work.
        /// </summary>
        private static bool full = true;
        private static bool ignorarRevocacion = true;
        public static string getVersion() { return "1.1.2.2"; }
        /// <summary>
        /// Stores the proxy and forwards it to the OCSP and CRL clients, so that all network
        /// lookups take the same route.
        /// </summary>
        public static void setProxy(WebProxy myproxy)
        {
            CMS.myproxy = myproxy;
            OCSPClient.setProxy(CMS.myproxy);
            CRLClient.setProxy(CMS.myproxy);
        }

        /// <summary>
        /// Returns every value of one attribute in a distinguished-name string, recursing on the
        /// text after each match. For "CN=Ana, O=X, CN=Luis" with delimiter "CN", the delimiter
        /// becomes "CN="; the first value starts at index 3 and ends at the comma at 6, giving
        /// "Ana". The call then recurses on ", O=X, CN=Luis", where the last value runs to the end,
        /// giving ["Ana", "Luis"]. Returns null when data is null or does not contain the
        /// delimiter.
        /// </summary>
        public static List<string> ParseDN(string data, string delimiter)
        {
            if (data == null) return null;
            // Callers may pass "CN" or "CN="; both end up searching for "CN=".
            if (!delimiter.EndsWith("=")) delimiter += "=";

            if (!data.Contains(delimiter)) return null;

            List<string> result = new List<string>();
            int startIndex = data.IndexOf(delimiter) + delimiter.Length;
            int length = data.IndexOf(',', startIndex) - startIndex;
            // A value that is empty and immediately followed by a comma ends the search and yields
            // null, which also discards any later matches.
            if (length == 0) return null;
            if (length > 0)
            {
                result.Add(data.Substring(startIndex, length));
                List<string> res2 = ParseDN(data.Substring(startIndex + length), delimiter);
                if (res2 != null) result.AddRange(res2);
            }
            else
            {
                // With no later comma, the value runs to the end of the string.
                result.Add(data.Substring(startIndex));
            }
            return result;
        }
        /// <summary>
        /// Joins all values of the attribute with ", ", which gives "Ana, Luis" for the example
        /// above; returns an empty string when nothing matches.
        /// </summary>
        public static string ParseDN2String(string data, string delimiter)
        {
            string result = "";
            List<string> lista = ParseDN(data, delimiter);
            if (lista == null || lista.Count==0)
            {
                return result;
            }
            return String.Join(", ",lista.ToArray());
        }

        /// <summary>
        /// Builds the proxy from host and port and applies it everywhere; a null or empty host
        /// leaves the current proxy unchanged.
        /// </summary>
        public static void setProxy(string proxyUrl, int proxyPort)
        {
            if (!string.IsNullOrEmpty(proxyUrl))
            {
                myproxy = new WebProxy(proxyUrl, proxyPort);
                // Local addresses also go through the proxy.
                myproxy.BypassProxyOnLocal = false;
                setProxy(myproxy);
            }
        }
        public static void IgnorarRevocacion(bool ignorarRevocacion)
        {
            CMS.ignorarRevocacion = ignorarRevocacion;
        }
        /// <summary>
        /// Opens the store read-only and returns its certificates; the defaults select the current
        /// user's personal store.
        /// </summary>
        public static X509Certificate2Collection listarWindowsStore(StoreName storeName=StoreName.My, StoreLocation storeLocation=StoreLocation.CurrentUser)
        {
            X509Store XS = new X509Store(storeName,storeLocation);
            XS.Open(OpenFlags.ReadOnly);
            return XS.Certificates;
        }

        static CMS()
        {
            try
            {
            }
            catch(Exception e)
            {
                Console.Out.WriteLine("No fue posible instalar los certificados raiz de RenlalorSCD, todas las validaciones sobre la CA RenlalorSCD seran hechas usando un almacen confiable virtual creado en memoria"); 
            }
        }
        /// <summary>
        /// Uses the file name without its directory as the document name that firmar stores as a
        /// signed attribute; the opened file becomes the input stream.
        /// </summary>
        public CMS(string archivoEntrada)
        {
            nombreDocumento = Path.GetFileName(archivoEntrada);
            descripcion = "";
            iniciarCMS(File.Open(archivoEntrada, FileMode.Open));
        }

        /// <summary>
        /// Stream input has no document name, so firmar records "Ninguno" unless setNombreDocumento
        /// is called first.
        /// </summary>
        public CMS(Stream streamEntrada)
        {
            nombreDocumento = "";
            descripcion = "";
            iniciarCMS(streamEntrada);
        }
        public static void setFull(string password)
        {
            if (password == "contraseñadedesbloqueoavance")
            {
                full = true;
            }
        }
        /// <summary>
        /// Releases the native message handle left by decode or estaFirmado and resets each
        /// signer's certificate. Exceptions are only written to the console, so finalization does
        /// not throw.
        /// </summary>
        ~CMS()
        {
            try
            {
                if (!mensajeDecodificado.Equals(IntPtr.Zero)) Win32.CryptMsgClose(mensajeDecodificado);
                if (firmantes!=null)
                {
                    SignerInfoEnumerator signer = firmantes.GetEnumerator();
                    while (signer.MoveNext())
                    {
                        SignerInfo firmante = (SignerInfo)signer.Current;
                        firmante.Certificate.Reset();
                    }
                }
            }
            catch(Exception e)
            {
                Console.Out.WriteLine(e.Message);
            }
        }
        public void setNombreDocumento(String nombreDocumento)
        {
            this.nombreDocumento = nombreDocumento;
        }
        public void setDescripcion(String descripcion)
        {
            this.descripcion = descripcion;
        }
        /// <summary>
        /// Copying the event to a local first means a subscriber that detaches between the null
        /// check and the call cannot cause a null reference.
        /// </summary>
        protected virtual void OnRaiseCMSProgresoEvent(CMSProgressEvent e)
        {
            CMSProgresoEventHandler handler = RaiseCMSProgresoEventHandler;
            if (handler != null) handler(this, e);
        }
        /// <summary>
        /// Shared by both constructors: it validates and stores the input and creates an empty
        /// timestamp hash cache. It throws when full is false, when the stream is null and when it
        /// cannot be read, checked in that order.
        /// </summary>
        private void iniciarCMS(Stream streamEntrada)
        {
            Console.Out.WriteLine("CMS - Iniciando CMS 3.1");
            if (!full) throw new Exception("Operacion criptografica no permitida");
            Console.Out.WriteLine("CMS - Iniciando CMS 3.2");
            if (streamEntrada == null) throw new Exception("No se proporcionaron datos de entrada");
            Console.Out.WriteLine("CMS - Iniciando CMS 3.3");
            if (!streamEntrada.CanRead) throw new Exception("Los datos de entrada no pueden ser leidos");
            Console.Out.WriteLine("CMS - Iniciando CMS 3.4");
            this.streamEntrada = streamEntrada;
            Console.Out.WriteLine("CMS - Iniciando CMS 3.5");
            hashParaTimeStamp = new Dictionary<string, byte[]>();
            Console.Out.WriteLine("CMS - Iniciando CMS 3.6");
        }
        /// <summary>
        /// Returns the same collection as getFirmantes; it is null until decode has run.
        /// </summary>
        public SignerInfoCollection getFirmates()
        {
            return firmantes;
        }
        public Stream getStreamSalida()
        {
            return streamSalida;
        }
        /// <summary>
        /// Output callback handed to the native streaming API in decode, estaFirmado and firmar. It
        /// copies each unmanaged chunk of cbData bytes into a managed array and writes it to
        /// streamSalida; when streamSalida is null, as in estaFirmado, the bytes are discarded.
        /// Returning true lets the native side continue.
        /// </summary>
        private bool streamSalidaCallBack(IntPtr pvArg, IntPtr bytesArchivo, int cbData, bool fFinal)
        {
            if (streamSalida!=null)
            {
                byte[] data = new byte[cbData];
                Marshal.Copy(bytesArchivo, data, 0, cbData);
                streamSalida.Write(data, 0, cbData);
            }
            return true;
        }
        /// <summary>
        /// Creates or truncates the file and decodes into it, closing both streams afterwards.
        /// </summary>
        public void decode(string archivoSalida)
        {
            if (String.IsNullOrEmpty(archivoSalida)) throw new Exception("La ruta del archivo de salida es nula");
            decode(File.Open(archivoSalida, FileMode.Create), true);
        }
        /// <summary>
        /// Decodes the input as a signed CMS message, chunk by chunk, through the native streaming
        /// API, writing the embedded content to streamSalida through the callback. It then rebuilds
        /// a SignedCms from the encoded message to expose the signers, and leaves the native handle
        /// open for verificar. When cerrarStream is true, both streams are closed and set to null,
        /// so the instance cannot read its input again.
        /// </summary>
        public void decode(Stream streamSalida, bool cerrarStream)
        {
            if (streamSalida==null) throw new Exception("El estream de salida es nulo");
            Win32.CMSG_STREAM_INFO streamInfo;
            GCHandle hData = new GCHandle();
            IntPtr unmanagedData = IntPtr.Zero;
            byte[] bytes,decoded;
            bool result = false;
            signedCMS = null;
            try
            {
                // The input length drives both the content size declared to the native decoder and
                // the end of the read loop.
                int tamArchivo = (int)streamEntrada.Length;
                progreso = new CMSProgressEvent(tamArchivo);
                this.streamSalida = streamSalida;
                streamInfo = new Win32.CMSG_STREAM_INFO();
                streamInfo.cbContent = tamArchivo;
                streamInfo.pfnStreamOutput = streamSalidaCallBack;
                // Opening with stream info puts the native message in streaming mode, so decoded
                // content reaches streamSalidaCallBack as it is produced.
                mensajeDecodificado = Win32.CryptMsgOpenToDecode(Win32.PKCS_7_OR_X509_ASN_ENCODING, 0, 0, IntPtr.Zero, IntPtr.Zero, ref streamInfo);
                if (mensajeDecodificado.Equals(IntPtr.Zero)) throw new Exception("CryptMsgOpenToDecode error: "+Win32.getDescripcionError(Marshal.GetLastWin32Error()), new Win32Exception(Marshal.GetLastWin32Error()));
                bytes = new byte[tamanioBuffer];
                // The buffer is pinned so that its address stays valid for every CryptMsgUpdate
                // call in the loop.
                hData = GCHandle.Alloc(bytes, GCHandleType.Pinned);
                unmanagedData = hData.AddrOfPinnedObject();
                int tamRestantePorLeer = tamArchivo;
                int cbData;
                do
                {
                    cbData = streamEntrada.Read(bytes, 0, tamanioBuffer);
                    tamRestantePorLeer -= cbData;
                    // The final flag is passed once the remaining byte count reaches zero, marking
                    // the message as complete for the native decoder.
                    result = Win32.CryptMsgUpdate(mensajeDecodificado, unmanagedData, cbData, (tamRestantePorLeer <= 0));
                    if (!result) throw new Exception("CryptMsgUpdate error: "+Win32.getDescripcionError(Marshal.GetLastWin32Error()), new Win32Exception(Marshal.GetLastWin32Error()));
                    progreso.procesar(cbData);
                    OnRaiseCMSProgresoEvent(progreso);
                    // Pauses 100 ms per chunk, so a 25 MB input in three chunks adds 300 ms.
                    Thread.Sleep(100);
                } while (tamRestantePorLeer > 0);

                int cbDecoded = 0;
                // The first call, with a null buffer, only returns the encoded size in cbDecoded;
                // the second call fills a buffer of that size.
                result = Win32.CryptMsgGetParam(mensajeDecodificado,Win32.CMSG_ENCODED_MESSAGE,0,IntPtr.Zero,ref cbDecoded);
                if (!result) throw new Exception("CryptMsgGetParam error: "+Win32.getDescripcionError(Marshal.GetLastWin32Error()), new Win32Exception(Marshal.GetLastWin32Error()));
                decoded = new byte[cbDecoded];
                result = Win32.CryptMsgGetParam(mensajeDecodificado, Win32.CMSG_ENCODED_MESSAGE, 0, decoded, ref cbDecoded);
                if (!result) throw new Exception("CryptMsgGetParam error: " + Win32.getDescripcionError(Marshal.GetLastWin32Error()), new Win32Exception(Marshal.GetLastWin32Error()));

                // SignedCms parses the encoded message so that the managed signer list and content
                // can be read; decodificado is set only after this succeeds.
                signedCMS = new SignedCms();
                signedCMS.Decode(decoded);
                firmantes = signedCMS.SignerInfos;
                decodificado = true;
            }
            finally
            {
                // The pinned buffer is released whether decoding succeeded or threw.
                if (hData.IsAllocated) hData.Free();
                if (this.streamSalida!=null & cerrarStream)
                {
                    this.streamSalida.Flush();
                    this.streamSalida.Close();
                    this.streamSalida = null;
                }
                if (streamEntrada != null & cerrarStream)
                {
                    streamEntrada.Close();
                    streamEntrada = null;
                }
            }
        }
        public void cerrarStreamEntrada()
        {
            if (streamEntrada!=null) streamEntrada.Close();
            streamEntrada = null;
        }
        public void cerrarStreamSalida()
        {
            if (streamSalida != null) streamSalida.Close();
            streamSalida = null;
        }
        /// <summary>
        /// Reports whether the input starts like a signed CMS message. It opens a native decoder
        /// and feeds only the first chunk, up to 10 MB, returning true if that update succeeds and
        /// false on any exception. Output is discarded because streamSalida is cleared. The input
        /// stream is closed and cleared in every case, so the instance cannot run another operation
        /// on it afterwards.
        /// </summary>
        public bool estaFirmado()
        {
            Win32.CMSG_STREAM_INFO streamInfo;
            GCHandle hData = new GCHandle();
            IntPtr unmanagedData = IntPtr.Zero;
            byte[] bytes;
            bool result = false;
            signedCMS = null;
            try
            {
                int tamArchivo = (int)streamEntrada.Length;
                progreso = new CMSProgressEvent(tamArchivo);
                streamSalida = null;
                streamInfo = new Win32.CMSG_STREAM_INFO();
                streamInfo.cbContent = tamArchivo;
                streamInfo.pfnStreamOutput = streamSalidaCallBack;
                mensajeDecodificado = Win32.CryptMsgOpenToDecode(Win32.PKCS_7_OR_X509_ASN_ENCODING, 0, 0, IntPtr.Zero, IntPtr.Zero, ref streamInfo);
                if (mensajeDecodificado.Equals(IntPtr.Zero)) throw new Exception("CryptMsgOpenToDecode error: "+Win32.getDescripcionError(Marshal.GetLastWin32Error()), new Win32Exception(Marshal.GetLastWin32Error()));
                bytes = new byte[tamanioBuffer];
                hData = GCHandle.Alloc(bytes, GCHandleType.Pinned);
                unmanagedData = hData.AddrOfPinnedObject();
                int tamRestantePorLeer = tamArchivo;
                int cbData = streamEntrada.Read(bytes, 0, tamanioBuffer);
                tamRestantePorLeer -= cbData;
                // For inputs larger than one chunk the final flag is false here, so only the first
                // part is checked.
                result = Win32.CryptMsgUpdate(mensajeDecodificado, unmanagedData, cbData, (tamRestantePorLeer <= 0));
                if (!result) throw new Exception("CryptMsgUpdate error: "+Win32.getDescripcionError(Marshal.GetLastWin32Error()), new Win32Exception(Marshal.GetLastWin32Error()));
                return true;
            }
            catch(Exception e)
            {
                return false;
            }
            finally
            {
                if (hData.IsAllocated) hData.Free();
                streamEntrada.Close();
                streamEntrada = null;
            }
        }
        /// <summary>
        /// Builds a chain for the certificate with the two embedded CA certificates in the extra
        /// store, revocation checks off and time checks relaxed; when validarVigencia is false,
        /// expiry is ignored too. A failed build is mapped to the first matching status, except
        /// that an untrusted root is tolerated when the chain has exactly three elements including
        /// both embedded certificates. A chain that gets through goes to OCSP, and the CRL decides
        /// when OCSP gives neither revoked nor valid.
        /// </summary>
        public static RESULTADO_VERIFICACION validarCertificado(X509Certificate2 certificado, bool validarVigencia=false)
        {
            X509Chain cadena = null;
            if (!full) throw new Exception("Operacion criptografica no permitida");
            cadena = new X509Chain();
            
            cadena.ChainPolicy.ExtraStore.Add(renlalorClaseII);
            cadena.ChainPolicy.ExtraStore.Add(renlalorRaiz);
            // Revocation is left to the OCSP and CRL checks at the end.
            cadena.ChainPolicy.RevocationMode = X509RevocationMode.NoCheck;
            cadena.ChainPolicy.VerificationFlags = X509VerificationFlags.IgnoreCtlNotTimeValid
                | X509VerificationFlags.IgnoreNotTimeNested;
            if (!validarVigencia)
            {
                cadena.ChainPolicy.VerificationFlags |= X509VerificationFlags.IgnoreNotTimeValid;
            }
            if (cadena.Build(certificado) == false)
            {
                bool huboCambioNombres = false;
                // Records that an untrusted root was accepted because the chain holds both
                // embedded certificates. It is reset between the two searches, and after the loop
                // it decides whether a failed build may continue.
                foreach (X509ChainStatus status in cadena.ChainStatus)
                {
                    // The first status element carrying any of these flags decides the result,
                    // with the flags tested in the order listed.
                    if ((status.Status & X509ChainStatusFlags.PartialChain) == X509ChainStatusFlags.PartialChain) return RESULTADO_VERIFICACION.CADENA_INCOMPLETA;
                    if ((status.Status & X509ChainStatusFlags.HasExcludedNameConstraint) == X509ChainStatusFlags.HasExcludedNameConstraint) return RESULTADO_VERIFICACION.TIENE_RESTRICCION_DE_NOMBRE_EXCLUIDA;
                    if ((status.Status & X509ChainStatusFlags.HasNotPermittedNameConstraint) == X509ChainStatusFlags.HasNotPermittedNameConstraint) return RESULTADO_VERIFICACION.TIENE_RESTRICCION_DE_NOMBRE_NO_PERMITIDA;
                    if ((status.Status & X509ChainStatusFlags.HasNotDefinedNameConstraint) == X509ChainStatusFlags.HasNotDefinedNameConstraint) return RESULTADO_VERIFICACION.TIENE_RESTRICCION_DE_NOMBRE_NO_DEFINIDA;
                    if ((status.Status & X509ChainStatusFlags.HasNotSupportedNameConstraint) == X509ChainStatusFlags.HasNotSupportedNameConstraint) return RESULTADO_VERIFICACION.TIENE_RESTRICCION_DE_NOMBRE_NO_SOPORTADA;
                    if ((status.Status & X509ChainStatusFlags.InvalidNameConstraints) == X509ChainStatusFlags.InvalidNameConstraints) return RESULTADO_VERIFICACION.RESTRICCION_DE_NOMBRE_INVALIDA;
                    if ((status.Status & X509ChainStatusFlags.InvalidBasicConstraints) == X509ChainStatusFlags.InvalidBasicConstraints) return RESULTADO_VERIFICACION.RESTRICCION_BASICA_INVALIDA;
                    if ((status.Status & X509ChainStatusFlags.InvalidPolicyConstraints) == X509ChainStatusFlags.InvalidPolicyConstraints) return RESULTADO_VERIFICACION.RESTRICCION_DE_POLITICAS_INVALIDA;
                    if ((status.Status & X509ChainStatusFlags.InvalidExtension) == X509ChainStatusFlags.InvalidExtension) return RESULTADO_VERIFICACION.EXTENCION_INVALIDA;
                    if ((status.Status & X509ChainStatusFlags.Cyclic) == X509ChainStatusFlags.Cyclic) return RESULTADO_VERIFICACION.CADENA_CICLICA;
                    if ((status.Status & X509ChainStatusFlags.NotValidForUsage) == X509ChainStatusFlags.NotValidForUsage) return RESULTADO_VERIFICACION.USO_NO_VALIDO;
                    if ((status.Status & X509ChainStatusFlags.NotSignatureValid) == X509ChainStatusFlags.NotSignatureValid) return RESULTADO_VERIFICACION.FIRMA_DE_CERTIFICADO_NO_VALIDA;
                    if ((status.Status & X509ChainStatusFlags.NotTimeNested) == X509ChainStatusFlags.NotTimeNested) return RESULTADO_VERIFICACION.CADENA_DE_TIEMPO_INVALIDA;
                    if ((status.Status & X509ChainStatusFlags.NotTimeValid) == X509ChainStatusFlags.NotTimeValid) return RESULTADO_VERIFICACION.CERTIFICADO_EXPIRADO;
                    if ((status.Status & X509ChainStatusFlags.UntrustedRoot) == X509ChainStatusFlags.UntrustedRoot)
                    {
                        // The embedded intermediate and root plus the end certificate make three
                        // elements; with an untrusted root, any other chain length is rejected.
                        if (cadena.ChainElements.Count!=3) return RESULTADO_VERIFICACION.RAIZ_NO_CONFIABLE;
                        X509ChainElementEnumerator elementos = cadena.ChainElements.GetEnumerator();
                        while (elementos.MoveNext())
                        {
                            X509ChainElement element = elementos.Current;
                            // Compares the full raw certificate bytes rather than names, so a
                            // certificate with a matching subject but different content does not
                            // count.
                            if (compararHash(element.Certificate.RawData, renlalorClaseII.RawData))
                            {
                                huboCambioNombres = true;
                                break;
                            }
                        }
                        if (!huboCambioNombres) return RESULTADO_VERIFICACION.RAIZ_NO_CONFIABLE;
                        huboCambioNombres = false;
                        elementos = cadena.ChainElements.GetEnumerator();
                        while (elementos.MoveNext())
                        {
                            X509ChainElement element = elementos.Current;
                            if (compararHash(element.Certificate.RawData, renlalorRaiz.RawData))
                            {
                                huboCambioNombres = true;
                                break;
                            }
                        }
                        // Accepting the root does not stop the loop, so a later status element
                        // with another flag can still return an error.
                        if (!huboCambioNombres) return RESULTADO_VERIFICACION.RAIZ_NO_CONFIABLE;
                    }
                }
                // A failed build whose statuses matched none of the checks above, and was not an
                // accepted untrusted root, is reported as an unknown error.
                if (!huboCambioNombres) return RESULTADO_VERIFICACION.ERROR_DESCONOCIDO;
            }
            OCSPClient client = new OCSPClient();
            RESULTADO_VERIFICACION resultadoOCSP = client.consultarOCSP(cadena);
            // Only a definite OCSP answer is returned; any other OCSP result falls through to the
            // CRL of the end certificate.
            if (resultadoOCSP == RESULTADO_VERIFICACION.CERTIFICADO_REVOCADO || resultadoOCSP == RESULTADO_VERIFICACION.VALIDO)
                return resultadoOCSP;

            CRLClient clientCRL = new CRLClient();
            return clientCRL.consultarCRL(certificado);
        }
        /// <summary>
        /// Verifies one signer. CryptMsgControl checks the signature against the native decoded
        /// message, so decode must have run on this instance; if it has not, it is run into a
        /// discarded memory stream. The signing date comes from the first timestamp token if there
        /// is one, otherwise from the signing time attribute. That date must not be later than the
        /// current time and must fall within the certificate's validity. When
        /// verificarSoloIntegridad is false, the certificate is then checked with
        /// validarCertificado.
        /// </summary>
        public RESULTADO_VERIFICACION verificar(SignerInfo firmante, string tsaUrl, string tsaUsuario, string tsaContraseña, bool verificarSoloIntegridad)
        {
            if (firmante == null) throw new Exception("El firmante es nulo");
            // Decoding into a memory stream with cerrarStream true leaves streamSalida null, so
            // the timestamp hash below is taken from the SignedCms content.
            if (!decodificado) decode(new MemoryStream(), true);
            // The signer certificate handle points to a native certificate context, whose
            // certificate info selects the signer that the native check verifies.
            Win32.CERT_CONTEXT certContext = (Win32.CERT_CONTEXT)Marshal.PtrToStructure(firmante.Certificate.Handle, typeof(Win32.CERT_CONTEXT));
            bool result = Win32.CryptMsgControl(mensajeDecodificado, 0, Win32.CMSG_CTRL_VERIFY_SIGNATURE, certContext.pCertInfo);
            if (!result) return RESULTADO_VERIFICACION.DOCUMENTO_ORIGINAL_MODIFICADO;

            DateTime horaActual = DateTime.Now, fecha = DateTime.Now, vigenciaInicial = DateTime.Now, vigenciaFinal = DateTime.Now;
            try
            {
                // The current time comes from a TSA token when tsaUrl is set and from the local
                // clock otherwise; any failure ends verification with SNTP_NO_DISPONIBLE.
                horaActual = getFechaActual(tsaUrl, tsaUsuario, tsaContraseña, DateTimeKind.Utc);
            }catch(Exception e)
            {
                return RESULTADO_VERIFICACION.SNTP_NO_DISPONIBLE;
            }
            bool hayTimestamp = false;
            foreach(CryptographicAttributeObject oid in firmante.UnsignedAttributes)
            {
                // Only the first timestamp attribute, and within it only the first token, is
                // examined; the breaks below stop after one.
                if (oid.Oid.Value==ID_TIME_STAMP_TOKEN)
                {
                    foreach (AsnEncodedData tsTokenRaw in oid.Values)
                    {
                        CmsSignedData tsToken = new CmsSignedData(tsTokenRaw.RawData);
                        TimeStampToken ts = new TimeStampToken(tsToken);
                        fecha = ts.TimeStampInfo.GenTime;
                        hayTimestamp = true;
                        try
                        {
                            // The token is itself a signed CMS message, so a nested instance
                            // verifies it with the same TSA settings. An expired TSA certificate
                            // is still accepted; any other non-valid result, or an exception,
                            // rejects the timestamp.
                            CMS cmsTimestamp = new CMS(new MemoryStream(tsTokenRaw.RawData));
                            RESULTADO_VERIFICACION resultadoTimestamp = cmsTimestamp.verificar(tsaUrl, tsaUsuario, tsaContraseña, verificarSoloIntegridad);
                            if (resultadoTimestamp != RESULTADO_VERIFICACION.VALIDO && resultadoTimestamp != RESULTADO_VERIFICACION.CERTIFICADO_EXPIRADO) return RESULTADO_VERIFICACION.TIMESTAMP_NO_CONFIABLE;
                        }
                        catch(Exception e)
                        {
                            Console.WriteLine("Error: " + e.Message);
                            return RESULTADO_VERIFICACION.TIMESTAMP_ERROR_DE_VALIDACION;
                        }
                        string algoritmoMessageImprint = ts.TimeStampInfo.TstInfo.MessageImprint.HashAlgorithm.Algorithm.Id;
                        string algoritmoHash;
                        // Maps the message imprint algorithm to a .NET hash name; any algorithm
                        // other than these five throws.
                        if (algoritmoMessageImprint == Org.BouncyCastle.Tsp.TspAlgorithms.Sha1) algoritmoHash = "SHA1";
                        else if (algoritmoMessageImprint == Org.BouncyCastle.Tsp.TspAlgorithms.MD5) algoritmoHash = "MD5";
                        else if (algoritmoMessageImprint == Org.BouncyCastle.Tsp.TspAlgorithms.Sha256) algoritmoHash = "SHA256";
                        else if (algoritmoMessageImprint == Org.BouncyCastle.Tsp.TspAlgorithms.Sha384) algoritmoHash = "SHA384";
                        else if (algoritmoMessageImprint == Org.BouncyCastle.Tsp.TspAlgorithms.Sha512) algoritmoHash = "SHA512";
                        else throw new System.Exception("Algoritmo timestamp no implementado");
                        if (!hashParaTimeStamp.ContainsKey(algoritmoHash))
                        {
                            // Rehashes the content. It reads streamSalida when decode left it
                            // open, in which case the stream must be seekable because its position
                            // is reset; otherwise it reads the decoded SignedCms content. The
                            // digest is cached per algorithm.
                            Stream contenido = streamSalida != null ? streamSalida : new MemoryStream(signedCMS.ContentInfo.Content);
                            contenido.Position = 0;
                            HashAlgorithm hashTipoTimestamp = HashAlgorithm.Create(algoritmoHash);
                            hashParaTimeStamp.Add(algoritmoHash, hashTipoTimestamp.ComputeHash(contenido));
                        }
                        // The token's imprint must equal the digest of the signed content, which
                        // ties the timestamp to this document.
                        if (!compararHash(hashParaTimeStamp[algoritmoHash], ts.TimeStampInfo.TstInfo.MessageImprint.GetHashedMessage())) return RESULTADO_VERIFICACION.TIMESTAMP_NO_CORRESPONDE;
                        break;
                    }
                    break;
                }
            }
            if (!hayTimestamp)
            {
                foreach (CryptographicAttributeObject oid in firmante.SignedAttributes)
                {
                    // Without a timestamp token, the signing time signed attribute supplies the
                    // date, read through the cast to Pkcs9SigningTime.
                    if (oid.Oid.Value == "1.2.840.113549.1.9.5")
                    {
                        foreach(AsnEncodedData time in oid.Values)
                        {
                            fecha = ((Pkcs9SigningTime)time).SigningTime;
                            hayTimestamp = true;
                            break;
                        }
                        break;
                    }
                }
            }
            if (hayTimestamp)
            {
                // All three dates are brought to UTC before comparing: unspecified values are
                // relabelled UTC without shifting and local values are converted. The
                // certificate's NotBefore and NotAfter come back as local time, so they are
                // converted.
                if (fecha.Kind == DateTimeKind.Unspecified) fecha = new DateTime(fecha.Ticks, DateTimeKind.Utc);
                if (fecha.Kind == DateTimeKind.Local) fecha = fecha.ToUniversalTime();
                vigenciaInicial = firmante.Certificate.NotBefore;
                if (vigenciaInicial.Kind == DateTimeKind.Unspecified) vigenciaInicial = new DateTime(vigenciaInicial.Ticks, DateTimeKind.Utc);
                if (vigenciaInicial.Kind == DateTimeKind.Local) vigenciaInicial = vigenciaInicial.ToUniversalTime();
                vigenciaFinal = firmante.Certificate.NotAfter;
                if (vigenciaFinal.Kind == DateTimeKind.Unspecified) vigenciaFinal = new DateTime(vigenciaFinal.Ticks, DateTimeKind.Utc);
                if (vigenciaFinal.Kind == DateTimeKind.Local) vigenciaFinal = vigenciaFinal.ToUniversalTime();
                // Rejects a date later than the current time or outside NotBefore to NotAfter. For
                // example, a timestamp at 10:00 UTC checked at 09:59 UTC makes the first Compare
                // return -1, so verification fails.
                if (DateTime.Compare(horaActual, fecha) == -1 || DateTime.Compare(fecha, vigenciaInicial) == -1 || DateTime.Compare(vigenciaFinal, fecha)==-1)
                {
                    return RESULTADO_VERIFICACION.FECHA_FIRMA_INCORRECTA;
                }
            }
            else
            {
                // With neither a timestamp token nor a signing time, the signing date cannot be
                // checked.
                return RESULTADO_VERIFICACION.FECHA_FIRMA_DESCONOCIDA;
            }
            // The certificate check uses validarCertificado's default, which ignores expiry; the
            // validity window was already checked against the signing date above.
            if (!verificarSoloIntegridad) return validarCertificado(firmante.Certificate);
            else return RESULTADO_VERIFICACION.VALIDO;
        }
        /// <summary>
        /// Verifies the signers in collection order and returns the first result that is not
        /// VALIDO; an empty collection gives VALIDO.
        /// </summary>
        public RESULTADO_VERIFICACION verificar(SignerInfoCollection firmates, string tsaUrl, string tsaUsuario, string tsaContraseña, bool verificarSoloIntegridad)
        {
            if (firmates == null) throw new Exception("La coleccion de firmates es nula");
            RESULTADO_VERIFICACION resultado;
            SignerInfoEnumerator firmantes = firmates.GetEnumerator();
            while (firmantes.MoveNext())
            {
                SignerInfo firmante = firmantes.Current;
                resultado = verificar(firmante, tsaUrl, tsaUsuario, tsaContraseña, verificarSoloIntegridad);
                if (resultado != RESULTADO_VERIFICACION.VALIDO) return resultado;
            }
            return RESULTADO_VERIFICACION.VALIDO;
        }
        /// <summary>
        /// Decodes if needed and verifies every signer of this message.
        /// </summary>
        public RESULTADO_VERIFICACION verificar(string tsaUrl, string tsaUsuario, string tsaContraseña, bool verificarSoloIntegridad)
        {
            if (!decodificado) decode(new MemoryStream(), true);
            return verificar(firmantes, tsaUrl, tsaUsuario, tsaContraseña, verificarSoloIntegridad);
        }
        /// <summary>
        /// Like the previous overload, but also returns the subject and serial number of the first
        /// signer, or empty strings when there are no signers; the result still covers all signers.
        /// </summary>
        public RESULTADO_VERIFICACION verificar(string tsaUrl,string tsaUsuario, string tsaContraseña, out string dn,out string serial,bool verificarSoloIntegridad)
        {
            if (!decodificado) decode(new MemoryStream(), true);
            dn = "";
            serial = "";
            if (firmantes.Count>0)
            {
                SignerInfo firmante = firmantes[0];
                dn = firmante.Certificate.Subject;
                serial = firmante.Certificate.SerialNumber;
            }
            return verificar(firmantes, tsaUrl, tsaUsuario, tsaContraseña, verificarSoloIntegridad);
        }
        public SignerInfoCollection getFirmantes()
        {
            return firmantes;
        }
        /// <summary>
        /// Requires decode first, since firmantes is null before it. Returns one list of subject
        /// parts per signer, in signer order.
        /// </summary>
        public List<List<string>> getFirmantesDN_List()
        {
            List<List<string>> resultado = new List<List<string>>();
            SignerInfoEnumerator cosas = firmantes.GetEnumerator();
            while (cosas.MoveNext())
            {
                SignerInfo firmante = cosas.Current;
                resultado.Add(parseDN_List(firmante.Certificate));
            }
            return resultado;
        }
        public List<Dictionary<string,string>> getFirmantesDN_Dict()
        {
            List<Dictionary<string, string>> resultado = new List<Dictionary<string, string>>();
            SignerInfoEnumerator cosas = firmantes.GetEnumerator();
            while (cosas.MoveNext())
            {
                SignerInfo firmante = cosas.Current;
                resultado.Add(parseDN_Dict(firmante.Certificate));
            }
            return resultado;
        }
        /// <summary>
        /// Splits the subject on commas and appends any piece without "=" to the previous part, so
        /// a comma inside a value does not start a new part; the comma itself is lost. For
        /// "CN=Pérez, Juan, O=X" the pieces are "CN=Pérez", " Juan" and " O=X", and the result is
        /// "CN=Pérez Juan" and " O=X", leading spaces kept. The first piece must contain "=",
        /// because there is no previous part to join it to.
        /// </summary>
        public static List<string> parseDN_List(X509Certificate2 cer)
        {
            string[] items = cer.Subject.Split(',');
            List<string> resultado = new List<string>();
            int tam = items.Length;
            for(int j=0; j<tam; j++)
            {
                if (items[j].Contains("="))
                {
                    resultado.Add(items[j]);
                }
                else
                {
                    resultado[resultado.Count - 1] += items[j];
                }
            }
            return resultado;
        }
        /// <summary>
        /// Turns the subject parts into key/value pairs. Keys keep any leading space left by
        /// parseDN_List, such as " O". Parts containing more than one "=" are skipped, and a
        /// repeated key, such as two OU entries, gets its values joined with ", ".
        /// </summary>
        public static Dictionary<string, string> parseDN_Dict(X509Certificate2 cer)
        {
            Dictionary<string, string> resultado = new Dictionary<string, string>();
            List<string> items = parseDN_List(cer);
            foreach(string item in items)
            {
                string[] keyValue = item.Split('=');
                if (keyValue.Length == 2)
                {
                    if (resultado.ContainsKey(keyValue[0])) resultado[keyValue[0]] += ", " + keyValue[1];
                    else resultado.Add(keyValue[0], keyValue[1]);
                }
            }
            return resultado;
        }
        /// <summary>
        /// Converts only the signing certificate into BouncyCastle form; the returned array has one
        /// element, the certificate that iniciarFirmaPdf takes the signer name from.
        /// </summary>
        private static Org.BouncyCastle.X509.X509Certificate[] GetChain(X509Certificate2 cer)
        {
            X509CertificateParser parser = new X509CertificateParser();
            Org.BouncyCastle.X509.X509Certificate[] cadena = new Org.BouncyCastle.X509.X509Certificate[1];
            cadena[0] = (Org.BouncyCastle.X509.X509Certificate)parser.ReadCertificate(cer.GetRawCertData());
            return cadena;
        }
        /// <summary>
        /// Signs Datos as attached content with SignedCms, including only the end certificate. With
        /// a TSA URL, each signer's signature value is hashed with SHA-1 and timestamped, and
        /// BouncyCastle sets the token as that signer's only unsigned attribute before the signers
        /// are replaced in the encoded message.
        /// </summary>
        private static byte[] FirmarHash(byte[] Datos, X509Certificate2 Certificado, string tsaURL, string tsaUsuario, string tsaContraseña)
        {
            	ContentInfo infoContenido = new ContentInfo(Datos);
		        SignedCms cms = new SignedCms(infoContenido, false);
		        CmsSigner cmsF = new CmsSigner(Certificado);
                cmsF.IncludeOption = X509IncludeOption.EndCertOnly;
                cms.ComputeSignature(cmsF, false);
		        byte[] resultado = cms.Encode();
                if (tsaURL == null || tsaURL == "") return resultado;
                // Agregar el timestamp
                CmsSignedData sd = new CmsSignedData(resultado);
                List<SignerInformation> signerStore = new List<SignerInformation>();
                var signersWithTs = sd.GetSignerInfos().GetSigners();
                foreach (SignerInformation signer in signersWithTs)
                {
                    // The timestamp covers the signature value rather than the content, dating the
                    // signature itself.
                    byte[] signature = signer.GetSignature();
                    System.Security.Cryptography.SHA1 sha = new System.Security.Cryptography.SHA1CryptoServiceProvider();
                    byte[] shaSigned = sha.ComputeHash(signature);
                    byte[] timestamp = getTimestampToken(shaSigned, tsaURL, tsaUsuario, tsaContraseña);
                    Dictionary<DerObjectIdentifier, object> signedAttributes = new Dictionary<DerObjectIdentifier, object>();
                    Org.BouncyCastle.Asn1.Asn1Object token2 = new Org.BouncyCastle.Asn1.Asn1InputStream(timestamp).ReadObject();
                    Org.BouncyCastle.Asn1.DerSet tokenSet = new Org.BouncyCastle.Asn1.DerSet(token2);
                    Org.BouncyCastle.Asn1.Cms.Attribute att = new Org.BouncyCastle.Asn1.Cms.Attribute(new DerObjectIdentifier(ID_TIME_STAMP_TOKEN), tokenSet);
                    signedAttributes.Add(new DerObjectIdentifier(ID_TIME_STAMP_TOKEN), att);          
                    Org.BouncyCastle.Asn1.Cms.AttributeTable attTable = new Org.BouncyCastle.Asn1.Cms.AttributeTable(signedAttributes);
                    // ReplaceUnsignedAttributes swaps in the whole table, so any earlier unsigned
                    // attributes of the signer are dropped.
                    signerStore.Add(Org.BouncyCastle.Cms.SignerInformation.ReplaceUnsignedAttributes(signer, attTable));
                }
                SignerInformationStore signerStore2 = new SignerInformationStore(signerStore);
                CmsSignedData nuevaFirma = CmsSignedData.ReplaceSigners(sd, signerStore2);
                return nuevaFirma.GetEncoded();
        }
        /// <summary>
        /// Creates or truncates the output file and signs the PDF into it.
        /// </summary>
        public void firmarPdf(X509Certificate2 certificado, string archivoSalida, string tsaUrl, string tsaUsuario, string tsaContraseña)
        {
            firmarPdf(certificado, File.Open(archivoSalida, FileMode.Create),tsaUrl,tsaUsuario,tsaContraseña);
        }
        /// <summary>
        /// First half of PDF signing. Opens the input PDF and creates a signature stamper in append
        /// mode, so the original bytes are kept and the signature is added as an incremental
        /// update; it then sets the appearance fields and reserves room for the signature. The
        /// caller must hash appearance.RangeStream, produce the signature bytes and pass them to
        /// finalizarFirmaPdf on the same instance. With a null certificate, as in the web service
        /// overloads, the signer name and crypto are left unset.
        /// </summary>
        public iTextSharp.text.pdf.PdfSignatureAppearance iniciarFirmaPdf(X509Certificate2 certificado, Stream streamSalida)
        {
            this.streamSalida = streamSalida;
            Org.BouncyCastle.X509.X509Certificate[] cadena = null;
            if (certificado!=null)
            {
                cadena = GetChain(certificado);
            }
            PdfReader pdfReader = new PdfReader(streamEntrada);
            // '\0' keeps the input's PDF version, and a null temp file keeps the work in memory.
            PdfStamper stamper = PdfStamper.CreateSignature(pdfReader, this.streamSalida, '\0', null, true);
            PdfSignatureAppearance appearance = stamper.SignatureAppearance;
            appearance.SignDate = DateTime.Now;
            if (certificado != null)
            {
                appearance.SetCrypto(null, cadena, null, null);
            }
            appearance.Reason = "Firma Digital";
            appearance.Location = "Colombia";
            appearance.Acro6Layers = true;
            // The adbe.pkcs7.sha1 subfilter means the CMS signature carries the SHA-1 digest of
            // the signed byte ranges as its content, which is what firmarPdf produces.
            PdfSignature dic = new PdfSignature(PdfName.AdobePpkms, PdfName.AdbePkcs7Sha1);
            dic.Date = new PdfDate(appearance.SignDate);
            if (certificado != null)
            {
                dic.Name = PdfPkcs7.GetSubjectFields(cadena[0]).GetField("CN");
            }
            dic.Reason = appearance.Reason;
            dic.Location = appearance.Location;
            appearance.CryptoDictionary = dic;
            // Reserves 15000 bytes for the signature. Written as hex it takes two characters per
            // byte, so Contents is sized 15000*2+4 = 30004.
            int contentEstimated = 15000;
            System.util.NullValueDictionary<PdfName, int> exc = new System.util.NullValueDictionary<PdfName, int>();
            exc.Add(PdfName.Contents, contentEstimated * 2 + 4);
            // PreClose writes everything except the reserved Contents; after it, RangeStream
            // yields the bytes to be signed.
            appearance.PreClose(exc);

            return appearance;
        }
        /// <summary>
        /// Second half of PDF signing. Copies the signature into a 15001-byte zero-filled buffer so
        /// that it fills the space reserved by iniciarFirmaPdf, writes it as hex into Contents and
        /// closes the appearance. A signature longer than 15001 bytes makes Array.Copy throw. The
        /// input stream and the output stream set by iniciarFirmaPdf are closed afterwards, even on
        /// failure.
        /// </summary>
        public void finalizarFirmaPdf(PdfSignatureAppearance appearance, byte[] firmaPlana, Stream streamSalida)
        {
            try
            {
                int contentEstimated = 15000;
                byte[] paddedSig = new byte[contentEstimated + 1];
                PdfDictionary dic = new PdfDictionary();
                Array.Copy(firmaPlana, 0, paddedSig, 0, firmaPlana.Length);
                dic.Put(PdfName.Contents, new PdfString(paddedSig).SetHexWriting(true));
                appearance.Close(dic);
            }
            finally
            {
                if (streamEntrada != null) streamEntrada.Close();
                if (this.streamSalida != null) this.streamSalida.Close();
            }
        }
        /// <summary>
        /// Hashes the signed byte ranges with SHA-1, signs those 20 bytes as attached content
        /// through a nested CMS instance (optionally timestamped) and embeds the resulting message.
        /// firmar closes the memory stream, but ToArray still returns its bytes.
        /// </summary>
        public void firmarPdf(X509Certificate2 certificado, Stream streamSalida, string tsaUrl, string tsaUsuario, string tsaContraseña)
        {
            PdfSignatureAppearance appearance = iniciarFirmaPdf(certificado, streamSalida);
            CMS cms = new CMS(new MemoryStream(getSha1(appearance.RangeStream)));
            MemoryStream streamfirmaPlana = new MemoryStream();
            cms.firmar(certificado,streamfirmaPlana,tsaUrl,tsaUsuario,tsaContraseña,true);
            finalizarFirmaPdf(appearance, streamfirmaPlana.ToArray(), streamSalida);
        }
        /// <summary>
        /// Sends the base64 SHA-1 digest of the byte ranges to the remote signer and embeds the
        /// base64-decoded reply as the PDF signature.
        /// </summary>
        public void firmarPdf(ISignerWebService webService, String usuario, String password, Stream streamSalida)
        {
            PdfSignatureAppearance appearance = iniciarFirmaPdf(null, streamSalida);
            string firma = webService.firmarConCertificadoCustodiado(usuario, password, Convert.ToBase64String(getSha1(appearance.RangeStream)));
            finalizarFirmaPdf(appearance, Convert.FromBase64String(firma), streamSalida);
        }
        /// <summary>
        /// Same as the previous overload, with a one-time code passed on to the remote signer.
        /// </summary>
        public void firmarPdf(ISignerWebService webService, String usuario, String password, int otp, Stream streamSalida)
        {
            PdfSignatureAppearance appearance = iniciarFirmaPdf(null, streamSalida);
            string firma = webService.firmarConCertificadoCustodiado(usuario, password,otp, Convert.ToBase64String(getSha1(appearance.RangeStream)));
            finalizarFirmaPdf(appearance, Convert.FromBase64String(firma), streamSalida);
        }
        /// <summary>
        /// Hashes the stream from its current position to its end in 300-byte reads; the final
        /// empty block completes the SHA-1, so Hash holds the 20-byte digest.
        /// </summary>
        private byte[] getSha1(Stream s)
        {
            HashAlgorithm hash = new SHA1CryptoServiceProvider();
            int i = 0;
            byte[] buffer = new byte[300];
            do
            {
                i = s.Read(buffer, 0, 300);
                if (i > 0)
                {
                    hash.TransformBlock(buffer, 0, i, buffer, 0);
                }
            } while (i > 0);
            hash.TransformFinalBlock(buffer, 0, 0);
            return hash.Hash;
        }

        /// <summary>
        /// Gathers the nodes selected by each XPath under a new ComposedElement, records their Id
        /// values in elementIdValues in the order found, canonicalizes the result and returns its
        /// SHA-1 hash. An XPath with no matches, or a matched element without an Id, throws.
        /// AppendChild moves each matched node out of signatureXmlElement into the composed
        /// element.
        /// </summary>
        protected static byte[] ComputeHashValueOfElementList(XmlElement signatureXmlElement, ArrayList elementXpaths, ref ArrayList elementIdValues)
        {
            // create a composed element containing all the elements
            XmlDocument doc = signatureXmlElement.OwnerDocument;
            XmlElement composedElement = doc.CreateElement("ComposedElement", SignedXml.XmlDsigNamespaceUrl);
            XmlNamespaceManager nsm = new XmlNamespaceManager(doc.NameTable);

            // The ds prefix lets callers write XPaths such as "ds:SignatureValue".
            nsm.AddNamespace("ds", SignedXml.XmlDsigNamespaceUrl);
            nsm.AddNamespace("xsd", "http://uri.etsi.org/01903/v1.1.1#");
            
            foreach (string elementXpath in elementXpaths)
            {
                XmlNodeList elements = signatureXmlElement.SelectNodes(elementXpath, nsm);
                if (elements.Count == 0)
                {
                    throw new CryptographicException("Element " + elementXpath + " not found while calculating hash");
                }
                foreach (XmlNode node in elements)
                {
                    if (((XmlElement)node).HasAttribute("Id"))
                    {
                        elementIdValues.Add(((XmlElement)node).Attributes["Id"].Value);
                        composedElement.AppendChild(node);
                    }
                    else
                    {
                        throw new CryptographicException("Id attribute missing on " + node.LocalName + " element");
                    }
                }
            }
            // canonicalize the composed element
            XmlDsigC14NTransform canonicalizer = new XmlDsigC14NTransform(false);
            XmlDocument composedDoc = new XmlDocument();
            composedDoc.PreserveWhitespace = true;
            // Reloading the composed XML into a separate document, with whitespace preserved,
            // gives the canonicalizer a standalone tree.
            composedDoc.LoadXml(composedElement.OuterXml);
            // Selects every descendant of the root and their attributes, but not the
            // ComposedElement itself, so only the gathered elements are canonicalized.
            canonicalizer.LoadInput(composedDoc.SelectNodes("/*/descendant::node()|/*/descendant::*/@*"));
            Stream canonical = (Stream)canonicalizer.GetOutput(typeof(Stream));
            // compute hash over canonical element
            SHA1 sha1 = new SHA1Managed();
            byte[] hashValue = sha1.ComputeHash(canonical);
            canonical.Close();
            return hashValue;
        }
        /// <summary>
        /// Creates or truncates the output file and signs the XML into it.
        /// </summary>
        public void firmarXml(X509Certificate2 certificado, string archivoSalida, string tsaUrl, string tsaUsuario, string tsaContraseña)
        {
            firmarXml(certificado, File.Open(archivoSalida, FileMode.Create), tsaUrl, tsaUsuario, tsaContraseña);
        }
        /// <summary>
        /// Loads the input XML and signs the whole document as an enveloped XAdES signature with
        /// the certificate's RSA key, optionally adding a signature timestamp over the
        /// SignatureValue. It then appends the signature under the root element and saves to
        /// streamSalida. Both streams are closed afterwards, whether or not signing succeeded. The
        /// private key must be a CSP RSA key, or the cast throws.
        /// </summary>
        public void firmarXml(X509Certificate2 certificado, Stream streamSalida, string tsaUrl,  string tsaUsuario, string tsaContraseña)
        {
            this.streamSalida = streamSalida;
            try
            {
                // XML envelopado
                XmlDsigEnvelopedSignatureTransform env = new XmlDsigEnvelopedSignatureTransform();

                // Firmar como XADES ENV
                Reference refFirmaXades = new Reference();
                XmlDocument DocumentSinAlterar = new XmlDocument();
                DocumentSinAlterar.PreserveWhitespace = true;
                DocumentSinAlterar.Load(streamEntrada);

                XadesSignedXml signedXml = new XadesSignedXml(DocumentSinAlterar);

                // Documento sobre el que se está firmando 
                refFirmaXades.Uri = "";
                XmlDsigC14NTransform c14 = new XmlDsigC14NTransform();
                refFirmaXades.AddTransform(c14);
                refFirmaXades.AddTransform(env);

                signedXml.AddReference(refFirmaXades);
                RSACryptoServiceProvider claveRSA = (RSACryptoServiceProvider)certificado.PrivateKey;
                signedXml.SigningKey = claveRSA;
                KeyInfo infoClave = new KeyInfo();

                // Contenido del KeyInfo
                KeyInfoX509Data datosClaveX509 = new KeyInfoX509Data(certificado);

                // Firmar con RSA
                infoClave.AddClause(datosClaveX509);
                infoClave.AddClause(new RSAKeyValue(claveRSA));
                signedXml.KeyInfo = infoClave;

                //Nos aseguramos que el ID de firma es correcto
                signedXml.Signature.Id = "SignatureId";

                // Creamos el XADES objeto
                XadesObject xo = new XadesObject();
                xo.Id = "XadesObject";
                xo.QualifyingProperties.Target = "#SignatureId";

                // Ponemos la informacion de la clave publica en la firma.
                Cert cert = new Cert();
                cert.IssuerSerial.X509IssuerName = certificado.IssuerName.Name;
                cert.IssuerSerial.X509SerialNumber = certificado.SerialNumber;

                cert.CertDigest.DigestMethod.Algorithm = "http://www.w3.org/2000/09/xmldsig#sha1";
                // GetCertHash returns the certificate's SHA-1 hash, matching the declared digest
                // method.
                cert.CertDigest.DigestValue = certificado.GetCertHash();
                
                xo.QualifyingProperties.SignedProperties.SignedSignatureProperties.SigningCertificate.CertCollection.Add(cert);
                xo.QualifyingProperties.SignedProperties.SignedSignatureProperties.SigningTime = DateTime.Now;
                xo.QualifyingProperties.SignedProperties.SignedSignatureProperties.SignaturePolicyIdentifier.SignaturePolicyImplied = true;
            
                signedXml.AddXadesObject(xo);

                // Calcular las firmas
                signedXml.ComputeSignature();

                // The Id is set before GetXml so that the SignatureValue element carries it:
                // ComputeHashValueOfElementList requires an Id, and the timestamp's HashDataInfo
                // points to it.
                signedXml.SignatureValueId = "SignatureValueId";

                if (!string.IsNullOrEmpty(tsaUrl))
                {
                    ArrayList ids = new ArrayList();
                    ArrayList xpaths = new ArrayList();
                    xpaths.Add("ds:SignatureValue");
                    // The hash of the canonical SignatureValue is what the TSA timestamps.
                    byte[] hashOfSignigValue = ComputeHashValueOfElementList(signedXml.GetXml(), xpaths, ref ids);

                    byte[] timestamp = getTimestampToken(hashOfSignigValue, tsaUrl, tsaUsuario, tsaContraseña);

                    CmsSignedData SD = new CmsSignedData(timestamp);
                    // Parsing the token makes a response that is not a timestamp token throw
                    // before anything is written.
                    TimeStampToken SSD = new TimeStampToken(SD);

                    TimeStamp ts = new TimeStamp("SignatureTimeStamp");
                    ts.EncapsulatedTimeStamp.Id = "SignatureTimeStampId";
                    ts.EncapsulatedTimeStamp.PkiData = timestamp;

                    HashDataInfo hdi = new HashDataInfo();
                    // Links the timestamp to the SignatureValue element through the first
                    // collected Id.
                    hdi.UriAttribute = "#" + ids[0].ToString();
                    ts.HashDataInfoCollection.Add(hdi);

                    // Add the signature timestamp as an unsigned property
                    UnsignedProperties unsignedProperties = signedXml.UnsignedProperties;
                    unsignedProperties.UnsignedSignatureProperties.SignatureTimeStampCollection.Add(ts);
                    signedXml.UnsignedProperties = unsignedProperties;
                }
                // Append the element to the XML document.
                DocumentSinAlterar.DocumentElement.AppendChild(
                    DocumentSinAlterar.ImportNode(signedXml.GetXml(), true));

                // Guarda el documento con la firma
                DocumentSinAlterar.Save(this.streamSalida);
            }
            finally
            {
                if (streamEntrada!=null) streamEntrada.Close();
                if (this.streamSalida != null) this.streamSalida.Close();
            }
        }
        /// <summary>
        /// Creates or truncates the output file and signs into it, closing both streams.
        /// </summary>
        public void firmar(X509Certificate2 certificado, string archivoSalida, string tsaUrl, string tsaUsuario, string tsaContraseña)
        {
            firmar(certificado, File.Open(archivoSalida, FileMode.Create), tsaUrl, tsaUsuario, tsaContraseña, true);
        }
        /// <summary>
        /// Produces an attached CMS signed message over the whole input through the native
        /// streaming encoder. The certificate's chain goes into the message, and the private key is
        /// reached through its CSP container. Signed attributes carry the document name, the
        /// signing time and, when set, the description. With a TSA URL, a timestamp over the
        /// content is added as an unsigned attribute and its time becomes the signing time.
        /// Unmanaged memory and handles are freed in the finally block, while streams are closed
        /// only when cerrarStream is true.
        /// </summary>
        public void firmar(X509Certificate2 certificado, Stream streamSalida, string tsaUrl, string tsaUsuario, string tsaContraseña, bool cerrarStream)
        {
            X509Chain cadena = null;
            X509ChainElement[] temp = null;
            X509Certificate2[] cadenaCertificados = null;
            RSACryptoServiceProvider rsaFirma = null;
            IntPtr hProv = IntPtr.Zero;
            GCHandle hMessage=new GCHandle();
            IntPtr encodedMessage = IntPtr.Zero,signerEncodeInfo = IntPtr.Zero;
            IntPtr hSigner = IntPtr.Zero;
            IntPtr pBlobs = IntPtr.Zero;
            byte[] mensajePorFirmar;
            int leido;
            bool result = false;
            DateTime tiempo;
            Win32.CRYPT_ATTRIBUTE cryptAttribute;
            Pkcs9SigningTime signingTime;
            byte[] signingTimeBytes;
            IntPtr signingTimeUnmanaged = IntPtr.Zero;
            Win32.BLOB signTimeBlob;

            IntPtr unmanagedBlob = IntPtr.Zero;
            Win32.CRYPT_ATTRIBUTE cryptAttribute2;
            Pkcs9DocumentName docName;
            byte[] docNameBytes;
            IntPtr docNameUnmanaged = IntPtr.Zero;
            Win32.BLOB docNameBlob;

            IntPtr unmanagedBlob3 = IntPtr.Zero;
            Win32.CRYPT_ATTRIBUTE cryptAttribute4;
            Pkcs9DocumentDescription docDescription;
            byte[] docDescriptionBytes;
            IntPtr docDescriptionUnmanaged = IntPtr.Zero;
            Win32.BLOB docDescriptionBlob;

            IntPtr unmanagedAttributes = IntPtr.Zero;
            IntPtr unmanagedBlob2 = IntPtr.Zero;
            Win32.CRYPT_ATTRIBUTE cryptAttribute3;
            AsnEncodedData ts;
            byte[] tsBytes;
            IntPtr tsUnmanaged = IntPtr.Zero;
            Win32.BLOB tsBlob;
            IntPtr tsAttribUnmanaged = IntPtr.Zero;
            IntPtr tsAttribStructUnmanaged = IntPtr.Zero;
            try
            {
                int tamArchivo = (int)streamEntrada.Length;
                progreso = new CMSProgressEvent(tamArchivo);
                this.streamSalida = streamSalida;

                // ENCADENAR
                cadena = new X509Chain();
                // Revocation is not checked while building: the chain only collects certificates,
                // and the result of Build is not examined.
                cadena.ChainPolicy.RevocationMode = X509RevocationMode.NoCheck;
                cadena.Build(certificado);
                temp = new X509ChainElement[cadena.ChainElements.Count];
                cadena.ChainElements.CopyTo(temp, 0);
                cadenaCertificados = new X509Certificate2[temp.Length];
                // Obtiene los certificados para la cadena
                for (int i = 0; i < temp.Length; i++) cadenaCertificados[i] = temp[i].Certificate;
                Win32.CERT_CONTEXT[] certContexts = new Win32.CERT_CONTEXT[cadenaCertificados.Length];
                // Each certificate handle points to a native context whose encoded bytes become
                // one certificate blob of the message; element 0 is the signing certificate.
                for (int i = 0; i < cadenaCertificados.Length; i++) certContexts[i] = (Win32.CERT_CONTEXT)Marshal.PtrToStructure(cadenaCertificados[i].Handle, typeof(Win32.CERT_CONTEXT));
                // Convierte la cadena en blobs
                Win32.BLOB[] certBlobs = new Win32.BLOB[certContexts.Length];
                for (int i = 0; i < certContexts.Length; i++)
                {
                    certBlobs[i].cbData = certContexts[i].cbCertEncoded;
                    certBlobs[i].pbData = certContexts[i].pbCertEncoded;
                }
                // Obtiene la clave RSA privada
                rsaFirma = (RSACryptoServiceProvider)cadenaCertificados[0].PrivateKey;
                // Adquiere el contexto de lectura de la clave privada
                result = Win32.CryptAcquireContext(ref hProv, rsaFirma.CspKeyContainerInfo.KeyContainerName,rsaFirma.CspKeyContainerInfo.ProviderName, (int)rsaFirma.CspKeyContainerInfo.ProviderType, 0);
                if (!result) throw new Exception("CryptAcquireContext error #"+Win32.getDescripcionError(Marshal.GetLastWin32Error()), new Win32Exception(Marshal.GetLastWin32Error()));
                
                // Prepara la firma para ser emitida
                Win32.CMSG_SIGNER_ENCODE_INFO signInfo = new Win32.CMSG_SIGNER_ENCODE_INFO();
                signInfo.cbSize = Marshal.SizeOf(signInfo);
                signInfo.pCertInfo=certContexts[0].pCertInfo;
                signInfo.hCryptProvOrhNCryptKey=hProv;
                signInfo.dwKeySpec = (int)rsaFirma.CspKeyContainerInfo.KeyNumber;
                // Digest algorithm of the signature, given by OID; coFirmar uses the same one.
                signInfo.HashAlgorithm.pszObjId = "2.16.840.1.101.3.4.2.1";

                if (!string.IsNullOrEmpty(tsaUrl))
                {
                    MemoryStream streamTimestamp = new MemoryStream();
                    // Timestamps the input before signing. This hashes streamEntrada to its end,
                    // so the position is reset to 0 below before the signing loop reads it.
                    getTimestampToken(tsaUrl, tsaUsuario, tsaContraseña, streamTimestamp, false);
                    TimeStampToken ts2 = new TimeStampToken(new CmsSignedData(streamTimestamp.ToArray()));

                    tiempo = ts2.TimeStampInfo.GenTime;
                    streamEntrada.Position = 0;
                    // The token is wrapped as one attribute value and laid out in unmanaged memory
                    // as a blob referenced by a CRYPT_ATTRIBUTE, the form the native encoder
                    // reads.
                    ts = new AsnEncodedData(new Oid(ID_TIME_STAMP_TOKEN, "id-aa-timeStampToken"), streamTimestamp.ToArray());
                    tsBytes = ts.RawData;
                    tsUnmanaged = Marshal.AllocHGlobal(tsBytes.Length);
                    Marshal.Copy(tsBytes, 0, tsUnmanaged, tsBytes.Length);
                    tsBlob = new Win32.BLOB();
                    tsBlob.cbData = tsBytes.Length;
                    tsBlob.pbData = tsUnmanaged;
                    tsAttribUnmanaged = Marshal.AllocHGlobal(Marshal.SizeOf(tsBlob));
                    Marshal.StructureToPtr(tsBlob, tsAttribUnmanaged, false);
                    cryptAttribute3 = new Win32.CRYPT_ATTRIBUTE();
                    cryptAttribute3.pszObjId = ts.Oid.Value;
                    cryptAttribute3.cValue = 1;
                    cryptAttribute3.rgValue = tsAttribUnmanaged;
                    tsAttribStructUnmanaged = Marshal.AllocHGlobal(Marshal.SizeOf(cryptAttribute3));
                    Marshal.StructureToPtr(cryptAttribute3, new IntPtr(tsAttribStructUnmanaged.ToInt64()), false);
                    // Passed as an unauthenticated attribute, so the signature does not cover it.
                    signInfo.rgUnauthAttr = tsAttribStructUnmanaged;
                    signInfo.cUnauthAttr = 1;
                }
                else
                {
                    tiempo = DateTime.Now;
                }
                // The signing time is stored in UTC: an unspecified time from the token is
                // relabelled UTC and a local time is converted.
                if (tiempo.Kind==DateTimeKind.Unspecified) tiempo = new DateTime(tiempo.Ticks,DateTimeKind.Utc);
                else if (tiempo.Kind==DateTimeKind.Local) tiempo = tiempo.ToUniversalTime();
                
                signingTime = new Pkcs9SigningTime(tiempo);
                signingTimeBytes = signingTime.RawData;
                signingTimeUnmanaged = Marshal.AllocHGlobal(signingTimeBytes.Length);
                Marshal.Copy(signingTimeBytes, 0, signingTimeUnmanaged, signingTimeBytes.Length);
                signTimeBlob = new Win32.BLOB();
                signTimeBlob.cbData = signingTimeBytes.Length;
                signTimeBlob.pbData = signingTimeUnmanaged;

                unmanagedBlob = Marshal.AllocHGlobal(Marshal.SizeOf(signTimeBlob));
                Marshal.StructureToPtr(signTimeBlob, unmanagedBlob, false);

                cryptAttribute = new Win32.CRYPT_ATTRIBUTE();
                cryptAttribute.pszObjId = signingTime.Oid.Value;
                cryptAttribute.cValue = 1;
                cryptAttribute.rgValue = unmanagedBlob;

                // A null or empty document name is recorded as "Ninguno".
                docName = new Pkcs9DocumentName((nombreDocumento == null || nombreDocumento == "") ? "Ninguno" : nombreDocumento);
                docNameBytes = docName.RawData;
                docNameUnmanaged = Marshal.AllocHGlobal(docNameBytes.Length);
                Marshal.Copy(docNameBytes, 0, docNameUnmanaged, docNameBytes.Length);
                docNameBlob = new Win32.BLOB();
                docNameBlob.cbData = docNameBytes.Length;
                docNameBlob.pbData = docNameUnmanaged;

                unmanagedBlob2 = Marshal.AllocHGlobal(Marshal.SizeOf(docNameBlob));
                Marshal.StructureToPtr(docNameBlob, unmanagedBlob2, false);

                cryptAttribute2 = new Win32.CRYPT_ATTRIBUTE();
                cryptAttribute2.pszObjId = docName.Oid.Value;
                cryptAttribute2.cValue = 1;
                cryptAttribute2.rgValue = unmanagedBlob2;

                if (!string.IsNullOrEmpty(descripcion))
                {
                    docDescription = new Pkcs9DocumentDescription(descripcion);
                    docDescriptionBytes = docDescription.RawData;
                    docDescriptionUnmanaged = Marshal.AllocHGlobal(docDescriptionBytes.Length);
                    Marshal.Copy(docDescriptionBytes, 0, docDescriptionUnmanaged, docDescriptionBytes.Length);
                    docDescriptionBlob = new Win32.BLOB();
                    docDescriptionBlob.cbData = docDescriptionBytes.Length;
                    docDescriptionBlob.pbData = docDescriptionUnmanaged;

                    unmanagedBlob3 = Marshal.AllocHGlobal(Marshal.SizeOf(docDescriptionBlob));
                    Marshal.StructureToPtr(docDescriptionBlob, unmanagedBlob3, false);

                    cryptAttribute4 = new Win32.CRYPT_ATTRIBUTE();
                    cryptAttribute4.pszObjId = docDescription.Oid.Value;
                    cryptAttribute4.cValue = 1;
                    cryptAttribute4.rgValue = unmanagedBlob3;

                    // The attributes are written back to back as an array in the order name,
                    // signing time, description, and cAuthAttr gives the count: 3 here, 2 without
                    // a description.
                    unmanagedAttributes = Marshal.AllocHGlobal(Marshal.SizeOf(cryptAttribute2) + Marshal.SizeOf(cryptAttribute) + Marshal.SizeOf(cryptAttribute4));
                    Marshal.StructureToPtr(cryptAttribute2, new IntPtr(unmanagedAttributes.ToInt64()), false);
                    Marshal.StructureToPtr(cryptAttribute, new IntPtr(unmanagedAttributes.ToInt64() + Marshal.SizeOf(cryptAttribute2)), false);
                    Marshal.StructureToPtr(cryptAttribute4, new IntPtr(unmanagedAttributes.ToInt64() + Marshal.SizeOf(cryptAttribute2) + Marshal.SizeOf(cryptAttribute)), false);

                    signInfo.rgAuthAttr = unmanagedAttributes;
                    signInfo.cAuthAttr = 3;
                }
                else
                {
                    unmanagedAttributes = Marshal.AllocHGlobal(Marshal.SizeOf(cryptAttribute2) + Marshal.SizeOf(cryptAttribute));
                    Marshal.StructureToPtr(cryptAttribute2, new IntPtr(unmanagedAttributes.ToInt64()), false);
                    Marshal.StructureToPtr(cryptAttribute, new IntPtr(unmanagedAttributes.ToInt64() + Marshal.SizeOf(cryptAttribute2)), false);
                    signInfo.rgAuthAttr = unmanagedAttributes;
                    signInfo.cAuthAttr = 2;
                }

                // Instanciar la emisión de la firma
                Win32.CMSG_SIGNED_ENCODE_INFO signedInfo = new Win32.CMSG_SIGNED_ENCODE_INFO();
                signedInfo.cbSize = Marshal.SizeOf(signedInfo);
                // Each message produced here has exactly one signer.
                signedInfo.cSigners = 1; // Número de firmantes
                signerEncodeInfo = Marshal.AllocHGlobal(Marshal.SizeOf(signInfo));
                Marshal.StructureToPtr(signInfo, signerEncodeInfo, false);
                signedInfo.rgSigners = signerEncodeInfo;
                signedInfo.cCertEncoded = certBlobs.Length;
                // Certificate blobs are copied contiguously so that rgCertEncoded reads as an
                // array of cCertEncoded entries.
                pBlobs = Marshal.AllocHGlobal(Marshal.SizeOf(certBlobs[0]) * certBlobs.Length);
                for (int i=0;i<certBlobs.Length;i++)
                    Marshal.StructureToPtr(certBlobs[i], new IntPtr(pBlobs.ToInt64() + Marshal.SizeOf(certBlobs[i]) * i), false);

                signedInfo.rgCertEncoded = pBlobs;

                Win32.CMSG_STREAM_INFO streamInfo = new Win32.CMSG_STREAM_INFO();
                // The declared content length is the input length, the same count the loop below
                // feeds.
                streamInfo.cbContent = tamArchivo;
                streamInfo.pfnStreamOutput = streamSalidaCallBack;

                // Abrir mensaje emitido
                hSigner = Win32.CryptMsgOpenToEncode(Win32.PKCS_7_OR_X509_ASN_ENCODING, 0, Win32.CMSG_SIGNED, ref signedInfo, null, ref streamInfo);
                if (hSigner.Equals(IntPtr.Zero)) throw new Exception("CryptMsgOpenToEncode error #" + Win32.getDescripcionError(Marshal.GetLastWin32Error()), new Win32Exception(Marshal.GetLastWin32Error()));


                // Emisión del mensaje
                mensajePorFirmar = new byte[tamanioBuffer];
                hMessage = GCHandle.Alloc(mensajePorFirmar, GCHandleType.Pinned);
                encodedMessage = hMessage.AddrOfPinnedObject();
                int tamRestantePorLeer = tamArchivo; 
                do
                {
                    leido = streamEntrada.Read(mensajePorFirmar, 0, tamanioBuffer);
                    tamRestantePorLeer -= leido;
                    // The final flag on the last chunk makes the encoder finish the signature and
                    // emit the rest of the message.
                    result = Win32.CryptMsgUpdate(hSigner, encodedMessage, leido, (tamRestantePorLeer <= 0));
                    if (!result) throw new Exception("CryptMsgUpdate error #"+Win32.getDescripcionError(Marshal.GetLastWin32Error()), new Win32Exception(Marshal.GetLastWin32Error()));
                    progreso.procesar(leido);
                    OnRaiseCMSProgresoEvent(progreso);
                } while (tamRestantePorLeer > 0);
            }
            finally
            {
                if (hMessage.IsAllocated) hMessage.Free();
                if (this.streamSalida!=null & cerrarStream)
                {
                    this.streamSalida.Flush();
                    this.streamSalida.Close();
                }
                if (streamEntrada!=null & cerrarStream)
                {
                    streamEntrada.Close();
                }
                // The unmanaged buffers are referenced by the encoder until the last update, so
                // they are freed only here.
                if (!pBlobs.Equals(IntPtr.Zero)) Marshal.FreeHGlobal(pBlobs);
                if (!signerEncodeInfo.Equals(IntPtr.Zero)) Marshal.FreeHGlobal(signerEncodeInfo);
                if (!hProv.Equals(IntPtr.Zero)) Win32.CryptReleaseContext(hProv,0);
                if (!hSigner.Equals(IntPtr.Zero)) Win32.CryptMsgClose(hSigner);
                if (!signingTimeUnmanaged.Equals(IntPtr.Zero)) Marshal.FreeHGlobal(signingTimeUnmanaged);
                if (!unmanagedBlob.Equals(IntPtr.Zero)) Marshal.FreeHGlobal(unmanagedBlob);
                if (!docNameUnmanaged.Equals(IntPtr.Zero)) Marshal.FreeHGlobal(docNameUnmanaged);
                if (!unmanagedBlob2.Equals(IntPtr.Zero)) Marshal.FreeHGlobal(unmanagedBlob2);
                if (!docDescriptionUnmanaged.Equals(IntPtr.Zero)) Marshal.FreeHGlobal(docDescriptionUnmanaged);
                if (!unmanagedBlob3.Equals(IntPtr.Zero)) Marshal.FreeHGlobal(unmanagedBlob3);
                if (!unmanagedAttributes.Equals(IntPtr.Zero)) Marshal.FreeHGlobal(unmanagedAttributes);
                if (!tsAttribUnmanaged.Equals(IntPtr.Zero)) Marshal.FreeHGlobal(tsAttribUnmanaged);
                if (!tsAttribStructUnmanaged.Equals(IntPtr.Zero)) Marshal.FreeHGlobal(tsAttribStructUnmanaged);
                if (!tsUnmanaged.Equals(IntPtr.Zero)) Marshal.FreeHGlobal(tsUnmanaged);
            }
        }
        /// <summary>
        /// Creates or truncates the output file and co-signs into it.
        /// </summary>
        public void coFirmar(X509Certificate2 certificado, string archivoSalida, string tsaUrl, string tsaUsuario, string tsaContraseña)
        {
            coFirmar(certificado, File.Open(archivoSalida, FileMode.Create), tsaUrl, tsaUsuario, tsaContraseña, true);
        }
        /// <summary>
        /// Adds another signer to an existing signed CMS message read from the input, loading it
        /// fully into memory up to 104,857,600 bytes. The new signer gets the document name, an
        /// optional description and the signing time as signed attributes, and optionally a
        /// timestamp over the embedded content as an unsigned attribute. The re-encoded message is
        /// written to streamSalida in one piece, and both streams are closed only when cerrarStream
        /// is true.
        /// </summary>
        public void coFirmar(X509Certificate2 certificado, Stream streamSalida, string tsaUrl, string tsaUsuario, string tsaContraseña, bool cerrarStream)
        {
            try
            {
                if (streamEntrada.Length > maximoTamanioArchivo) throw new Exception("No se soporta cofirma de archivos mayores a "+(maximoTamanioArchivo/1024/1024).ToString()+"Mb");
                BinaryReader reader = new BinaryReader(streamEntrada);
                signedCMS = new SignedCms();
                signedCMS.Decode(reader.ReadBytes((int)streamEntrada.Length));
                CmsSigner signer = new CmsSigner(certificado);
                signer.DigestAlgorithm = new Oid("2.16.840.1.101.3.4.2.1");
                // The document name is taken as is, so an instance built from a stream passes an
                // empty name unless setNombreDocumento was called.
                signer.SignedAttributes.Add(new Pkcs9DocumentName(nombreDocumento));
                if (!String.IsNullOrEmpty(descripcion)) signer.SignedAttributes.Add(new Pkcs9DocumentDescription(descripcion));
                DateTime horaActual;
                if (!string.IsNullOrEmpty(tsaUrl))
                {
                    // A nested instance over the decoded content hashes that content for the TSA
                    // request, so the token matches the digest verificar later recomputes.
                    CMS cmsParaTimestamp = new CMS(new MemoryStream(signedCMS.ContentInfo.Content));
                    MemoryStream streamTimestamp = new MemoryStream();
                    cmsParaTimestamp.getTimestampToken(tsaUrl, tsaUsuario, tsaContraseña, streamTimestamp, true);
                    AsnEncodedData tsRequestedAttribute = new AsnEncodedData(new Oid(ID_TIME_STAMP_TOKEN, "id-aa-timeStampToken"), streamTimestamp.ToArray());
                    signer.UnsignedAttributes.Add(tsRequestedAttribute);
                    TimeStampToken ts2 = new TimeStampToken(new CmsSignedData(streamTimestamp.ToArray()));
                    horaActual = ts2.TimeStampInfo.GenTime;
                }
                else
                {
                    horaActual = DateTime.Now;
                }
                if (horaActual.Kind==DateTimeKind.Unspecified) horaActual = new DateTime(horaActual.Ticks, DateTimeKind.Utc);
                else if (horaActual.Kind==DateTimeKind.Local) horaActual = horaActual.ToUniversalTime();
                signer.SignedAttributes.Add(new Pkcs9SigningTime(horaActual));
                // Existing signers are kept; ComputeSignature adds this one alongside them.
                signedCMS.ComputeSignature(signer, false);
                byte[] cmsComputed = signedCMS.Encode();
                streamSalida.Write(cmsComputed, 0, cmsComputed.Length);
                streamSalida.Flush();
            }
            finally
            {
                if (cerrarStream)
                {
                    streamSalida.Close();
                    streamEntrada.Close();
                }
            }
        }
        /// <summary>
        /// Timestamps the whole input and writes the token to a new file, closing both streams.
        /// </summary>
        public void getTimestampToken(string url, string usuario, string contraseña, string archivoSalida)
        {
            getTimestampToken(url, usuario, contraseña, File.Open(archivoSalida, FileMode.Create), true);
        }
        /// <summary>
        /// Hashes streamEntrada with SHA-1 from its current position to the end, requests a token
        /// for that hash and writes the DER token to streamSalida. When cerrarStream is false, the
        /// input stays open with its position at the end.
        /// </summary>
        public void getTimestampToken(string url, string usuario, string contraseña, Stream streamSalida, bool cerrarStream)
        {
            try
            {
                // From StreamReader, compute the hash
                byte[] hash, timestampGenerado;
                System.Security.Cryptography.SHA1 crypto = SHA1.Create();
                hash = crypto.ComputeHash(streamEntrada);
                timestampGenerado = getTimestampToken(hash, url, usuario, contraseña);
                streamSalida.Write(timestampGenerado, 0, timestampGenerado.Length);
            }
            finally
            {
                if (cerrarStream)
                {
                    if (streamEntrada != null)
                    {
                        streamEntrada.Close();
                    }
                    if (streamSalida != null)
                    {
                        streamSalida.Close();
                    }
                }
            }
        }
        /// <summary>
        /// Builds a timestamp request for a SHA-1 hash with a fixed policy, a random 64-bit nonce
        /// and a request for the TSA certificate, posts it and returns the DER-encoded token. Every
        /// caller in this class passes a SHA-1 digest, matching the algorithm named in the request.
        /// Validate rejects a response whose nonce or status does not match; a failure info or a
        /// missing token also throws.
        /// </summary>
        public static byte[] getTimestampToken(byte[] hash,string tsaURL, string tsaUserName, string tsaPassword)
        {
            // Create request
            TimeStampRequestGenerator generator = new TimeStampRequestGenerator();
            generator.SetCertReq(true);
            generator.SetReqPolicy("1.3.6.1.4.1.601.10.3.1");
            BigInteger nonce = new BigInteger(64, new Org.BouncyCastle.Security.SecureRandom());
            Org.BouncyCastle.Tsp.TimeStampRequest request = generator.Generate(Org.BouncyCastle.Asn1.X509.X509ObjectIdentifiers.IdSha1.Id, hash, nonce);
            // Get encoded request
            byte[] requestBytes = request.GetEncoded();
            byte[] bytes = GetTSAResponse(tsaURL, tsaUserName, tsaPassword, requestBytes);
            // Response parser
            TimeStampResponse response;
            response = new TimeStampResponse(bytes);
            // Validate checks the nonce and the status code and throws a TSPValidationException on failure
            response.Validate(request);
            Org.BouncyCastle.Asn1.Cmp.PkiFailureInfo failInfo = response.GetFailInfo();
            if (failInfo != null) throw new Exception("No se puede conectar a la URL");
            TimeStampToken tsToken = response.TimeStampToken;
            if (tsToken == null) throw new Exception("No se obtuvo respuesta esperada");
            return tsToken.GetEncoded();
        }
        /// <summary>
        /// Posts the request bytes with the timestamp-query content type, using the shared proxy
        /// and Basic credentials when a user name is given, and reads the whole response body in
        /// 4096-byte pieces. An HTTP error status makes GetResponse throw.
        /// </summary>
        private static byte[] GetTSAResponse(string url, string usuario, string contraseña, byte[] requestBytes)
        {
            Uri uri = new Uri(url);

            // Setup the web request for the TSA
            HttpWebRequest con = (HttpWebRequest)WebRequest.Create(uri);
            if (myproxy != null)
            {
                con.Proxy = myproxy;
            }
            con.ContentType = "application/timestamp-query";
            con.ContentLength = requestBytes.Length;
            con.Method = "POST";
            if (!string.IsNullOrEmpty(usuario))
            {
                CredentialCache myCache = new CredentialCache();
                myCache.Add(uri, "Basic", new NetworkCredential(usuario, contraseña));
                con.Credentials = myCache;
            }
            
            // Send the request to the server
            Stream requestStream = con.GetRequestStream();
            requestStream.Write(requestBytes, 0, requestBytes.Length);
            requestStream.Close();
            HttpWebResponse con2 = (HttpWebResponse)con.GetResponse();
            // Read response
            Stream responseStream = con2.GetResponseStream();
            byte[] bytes;
            // Consume the full response
            byte[] buffer = new byte[4096];
            using (MemoryStream ms = new MemoryStream())
            {
                int read = 0;
                do
                {
                    read = responseStream.Read(buffer, 0, buffer.Length);
                    ms.Write(buffer, 0, read);
                }
                while (read != 0);
                bytes = ms.ToArray();
            }
            con2.Close();
            return bytes;
        }
        /// <summary>
        /// Returns the current time, taken from a TSA token's generation time when tsaUrl is set
        /// and from the local clock otherwise, expressed in the requested kind.
        /// </summary>
        public static DateTime getFechaActual(string tsaUrl, string tsaUsuario, string tsaContraseña, DateTimeKind kind=DateTimeKind.Utc)
        {
            byte[] dataTime;
            DateTime result;
            if (!string.IsNullOrEmpty(tsaUrl))
            {
                // The local tick count is packed little-endian into 8 bytes only to have something
                // to timestamp: ticks 0x0102030405060708 become the bytes 08 07 06 05 04 03 02 01.
                // Only the token's time is used.
                long ticks = DateTime.Now.Ticks;
                dataTime=new byte[8];
                dataTime[0] = (byte)((ticks >> 0) & 0xFF);
                dataTime[1] = (byte)((ticks >> 8) & 0xFF);
                dataTime[2] = (byte)((ticks >> 16) & 0xFF);
                dataTime[3] = (byte)((ticks >> 24) & 0xFF);
                dataTime[4] = (byte)((ticks >> 32) & 0xFF);
                dataTime[5] = (byte)((ticks >> 40) & 0xFF);
                dataTime[6] = (byte)((ticks >> 48) & 0xFF);
                dataTime[7] = (byte)((ticks >> 56) & 0xFF);
                // Obtener time stamp
                CMS cmsParaTimestamp = new CMS(new MemoryStream(dataTime));
                MemoryStream streamTimestamp = new MemoryStream();
                cmsParaTimestamp.getTimestampToken(tsaUrl, tsaUsuario, tsaContraseña, streamTimestamp, true);
                
                CmsSignedData firmada = new CmsSignedData(streamTimestamp.ToArray());
                TimeStampToken ts = new TimeStampToken(firmada);
                result = ts.TimeStampInfo.GenTime;
            }
            else
            {
                result = DateTime.Now;
            }
            // An unspecified time is relabelled with the requested kind without shifting; a time
            // of another kind is then converted, so a local DateTime.Now with kind Utc goes
            // through ToUniversalTime.
            if (result.Kind == DateTimeKind.Unspecified)
            {
                if (kind == DateTimeKind.Utc)
                    result = new DateTime(result.Ticks, DateTimeKind.Utc);
                if (kind == DateTimeKind.Local)
                    result = new DateTime(result.Ticks, DateTimeKind.Local);
                if (kind == DateTimeKind.Unspecified)
                    result = new DateTime(result.Ticks, DateTimeKind.Unspecified);
            }
            if (result.Kind!=kind)
            {
                if (kind == DateTimeKind.Utc) result = result.ToUniversalTime();
                if (kind == DateTimeKind.Local) result = result.ToLocalTime();
            }
            return result;
        }
        /// <summary>
        /// Byte-by-byte equality of two arrays, also used here to compare raw certificates. Null or
        /// empty input throws, and different lengths give false.
        /// </summary>
        public static bool compararHash(byte[] hash1,byte[] hash2)
        {
            if (hash1 == null || hash2 == null) throw new Exception("Uno de los hash a comprar es nulo");
            if (hash1.Length == 0 || hash2.Length == 0) throw new Exception("Uno de los hash a comprar esta vacio");
            if (hash1.Length != hash2.Length) return false;
            for (int j = 0; j < hash1.Length; j++) if (hash1[j] != hash2[j]) return false;
            return true;
        }
        /// <summary>
        /// Signature of progress subscribers; each receives the same progress object after every
        /// chunk.
        /// </summary>
        public delegate void CMSProgresoEventHandler(object sender, CMSProgressEvent arg);
        public event CMSProgresoEventHandler RaiseCMSProgresoEventHandler;

    }
}
