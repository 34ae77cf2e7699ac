/*
 * Declares P/Invoke signatures, struct layouts and constants for the Windows CryptoAPI in
 * advapi32.dll and crypt32.dll, plus a lookup that turns CRYPT_E error codes into English text.
 * The pieces fit the usual CryptoAPI flow. A provider from CryptAcquireContext and a
 * CMSG_SIGNER_ENCODE_INFO feed CryptMsgOpenToEncode, content goes in through CryptMsgUpdate, and
 * results come out through the stream callback or CryptMsgGetParam. Decoding, finding the signer
 * certificate in a message store and checking the signature use CryptMsgOpenToDecode,
 * CertOpenStore, CertGetSubjectCertificateFromStore and CryptMsgControl. CRLs loaded with
 * CryptQueryObject are read by marshaling CRL_CONTEXT, CRL_INFO and CRL_ENTRY from native
 * pointers.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Xml.Linq;
using System.Runtime.InteropServices;

namespace TorbeZa
{
    /// <summary>
    /// Holds only static externs, nested structs, enums and constants and keeps no state, so each
    /// native handle or context obtained through it is owned and released by the caller.
    /// </summary>
    class Win32
    {
        #region Function Prototypes
        /// <summary>
        /// CharSet.Auto without ExactSpelling lets the runtime bind to the wide-character export on
        /// current Windows, so both strings marshal as UTF-16. Check the bool result (and
        /// Marshal.GetLastWin32Error when false) before using hProv, and release it with
        /// CryptReleaseContext once no message still uses it.
        /// </summary>
        [DllImport("advapi32.dll", EntryPoint = "CryptAcquireContext", SetLastError = true, CharSet = CharSet.Auto)]
        public static extern bool CryptAcquireContext(
            ref IntPtr hProv,
            String pszContainer,
            String pszProvider,
            int dwProvType,
            int dwFlags);
        /// <summary>
        /// The struct goes by ref, so its cbSize must equal Marshal.SizeOf of
        /// CMSG_SIGNED_ENCODE_INFO. Because pStreamInfo is also by ref, a non-null pointer is
        /// always passed and the message opens in streaming mode, with encoded output delivered to
        /// pfnStreamOutput. IntPtr.Zero means failure; any other handle must end in CryptMsgClose.
        /// </summary>
        [DllImport("Crypt32.dll", SetLastError = true, EntryPoint = "CryptMsgOpenToEncode")]
        public static extern IntPtr CryptMsgOpenToEncode(
            Int32 dwMsgEncodingType,
            Int32 dwFlags,
            Int32 dwMsgType,
            ref CMSG_SIGNED_ENCODE_INFO pvMsgEncodeInfo,
            String pszInnerContentObjID,
            ref CMSG_STREAM_INFO pStreamInfo);
        /// <summary>
        /// pRecipientInfo is reserved for decoding and is passed as IntPtr.Zero, and hCryptProv may
        /// be zero so the API picks a default provider. The by-ref pStreamInfo again means
        /// streaming: decoded content reaches the callback as CryptMsgUpdate is fed.
        /// </summary>
        [DllImport("Crypt32.dll", SetLastError = true, EntryPoint = "CryptMsgOpenToDecode")]
        public static extern IntPtr CryptMsgOpenToDecode(
            Int32 dwMsgEncodingType,
            Int32 dwFlags,
            Int32 dwMsgType,
            IntPtr hCryptProv,
            IntPtr pRecipientInfo,
            ref CMSG_STREAM_INFO pStreamInfo);
        /// <summary>
        /// Closes a handle from either open call; call it once per handle, after the last
        /// CryptMsgUpdate, CryptMsgGetParam or CryptMsgControl on it.
        /// </summary>
        [DllImport("Crypt32.dll", SetLastError = true, EntryPoint = "CryptMsgClose")]
        public static extern bool CryptMsgClose(IntPtr hCryptMsg);
        /// <summary>
        /// The managed array is pinned for the call, and cbData may be smaller than its length to
        /// send only a prefix. Pass fFinal true only with the last chunk; in streaming mode that is
        /// what lets the callback receive its final block.
        /// </summary>
        [DllImport("Crypt32.dll", SetLastError = true, EntryPoint = "CryptMsgUpdate")]
        public static extern bool CryptMsgUpdate(
            IntPtr hCryptMsg,
            Byte[] pbData,
            Int32 cbData,
            Boolean fFinal);
        /// <summary>
        /// Same call for data already in unmanaged memory, such as a buffer from
        /// Marshal.AllocHGlobal, which must stay valid for the duration of the call.
        /// </summary>
        [DllImport("Crypt32.dll", SetLastError = true, EntryPoint = "CryptMsgUpdate")]
        public static extern bool CryptMsgUpdate(
            IntPtr hCryptMsg,
            IntPtr pbData,
            Int32 cbData,
            Boolean fFinal);
        /// <summary>
        /// Uses the usual two-call pattern: first call with pvData IntPtr.Zero to get the size in
        /// pcbData, allocate that many bytes, then call again. Suited to structured results such as
        /// CMSG_SIGNER_CERT_INFO_PARAM (7), whose CERT_INFO buffer can go straight to
        /// CertGetSubjectCertificateFromStore.
        /// </summary>
        [DllImport("Crypt32.dll", SetLastError = true, EntryPoint = "CryptMsgGetParam")]
        public static extern bool CryptMsgGetParam(
            IntPtr hCryptMsg,
            int dwParamType,
            int dwIndex,
            IntPtr pvData,
            ref Int32 pcbData);
        /// <summary>
        /// [In, Out] copies what native code writes back into the array. Pass null first to learn
        /// the size, then an array of that length. On return pcbData holds the bytes actually
        /// written, which can be fewer than the array length, so trim before use. Fits raw results
        /// such as CMSG_CONTENT_PARAM or CMSG_ENCODED_MESSAGE.
        /// </summary>
        [DllImport("crypt32.dll", CharSet = CharSet.Auto, SetLastError = true, EntryPoint = "CryptMsgGetParam")]
        public static extern bool CryptMsgGetParam(
            IntPtr hCryptMsg,
            int dwParamType,
            int dwIndex,
            [In, Out] byte[] vData,
            ref int pcbData);
        /// <summary>
        /// The meaning of pvCtrlPara depends on dwCtrlType. For CMSG_CTRL_VERIFY_SIGNATURE (1) it
        /// is the signer's CERT_INFO pointer (CERT_CONTEXT.pCertInfo). For CMSG_CTRL_ADD_SIGNER (6)
        /// it is a CMSG_SIGNER_ENCODE_INFO, and for CMSG_CTRL_ADD_CERT (10) it is a BLOB holding an
        /// encoded certificate.
        /// </summary>
        [DllImport("Crypt32.dll", SetLastError = true, EntryPoint = "CryptMsgControl")]
        public static extern bool CryptMsgControl(
            IntPtr hCryptMsg,
            int dwFlags,
            int dwCtrlType,
            IntPtr pvCtrlPara);
        /// <summary>
        /// dwFlags is reserved and passed as 0.
        /// </summary>
        [DllImport("advapi32.dll", EntryPoint = "CryptReleaseContext", SetLastError = true)]
        public static extern bool CryptReleaseContext(
            IntPtr hProv,
            int dwFlags);
        /// <summary>
        /// Builds a context from the DER bytes at pbCertEncoded, normally with X509_ASN_ENCODING or
        /// PKCS_7_OR_X509_ASN_ENCODING. It returns IntPtr.Zero on failure; otherwise the pointer
        /// can be read as CERT_CONTEXT with Marshal.PtrToStructure and must be freed with
        /// CertFreeCertificateContext.
        /// </summary>
        [DllImport("Crypt32.dll", SetLastError = true, EntryPoint = "CertCreateCertificateContext")]
        public static extern IntPtr CertCreateCertificateContext(
            int dwCertEncodingType,
            IntPtr pbCertEncoded,
            int cbCertEncoded);
        /// <summary>
        /// Frees one reference. Call it once for each context returned by
        /// CertCreateCertificateContext or CertGetSubjectCertificateFromStore.
        /// </summary>
        [DllImport("Crypt32.dll", SetLastError = true, EntryPoint = "CertFreeCertificateContext")]
        public static extern bool CertFreeCertificateContext(IntPtr pCertContext);
        /// <summary>
        /// lpszStoreProvider carries a predefined provider number by value. With
        /// CERT_STORE_PROV_MSG (1), pvPara is a message handle and the store exposes that message's
        /// certificates. Close the store with CertCloseStore.
        /// </summary>
        [DllImport("Crypt32.dll", SetLastError = true, EntryPoint = "CertOpenStore")]
        public static extern IntPtr CertOpenStore(
            int lpszStoreProvider,
            int dwMsgAndCertEncodingType,
            IntPtr hCryptProv,
            int dwFlags,
            IntPtr pvPara);
        /// <summary>
        /// pCertId is a CERT_INFO pointer whose Issuer and SerialNumber select the certificate,
        /// typically the buffer read with CMSG_SIGNER_CERT_INFO_PARAM. It returns IntPtr.Zero when
        /// nothing matches.
        /// </summary>
        [DllImport("Crypt32.dll", SetLastError = true, EntryPoint = "CertGetSubjectCertificateFromStore")]
        public static extern IntPtr CertGetSubjectCertificateFromStore(
            IntPtr hCertStore,
            int dwCertEncodingType,
            IntPtr pCertId);
        /// <summary>
        /// With CERT_CLOSE_STORE_FORCE_FLAG, contexts obtained from the store are freed as well and
        /// must not be touched afterwards. With 0 they stay valid until freed individually. A
        /// nonzero result means success.
        /// </summary>
        [DllImport("Crypt32.dll", SetLastError = true, EntryPoint = "CertCloseStore")]
        public static extern IntPtr CertCloseStore(IntPtr hCertStore, int dwFlags);
        #endregion

        #region Structures
        /// <summary>
        /// Native CRYPTOAPI_BLOB layout. pbData points into memory owned by whatever context or
        /// buffer produced it, so it is valid only while that owner is alive.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct BLOB
        {
            public int cbData;
            public IntPtr pbData;   // BYTE*
        };
        /// <summary>
        /// cUnusedBits counts padding bits in the last byte, 0 to 7. For example, cbData 2 with
        /// cUnusedBits 3 carries 16 - 3 = 13 meaningful bits.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct CRYPT_BIT_BLOB
        {
            public int cbData;
            public IntPtr pbData;   // BYTE*
            public int cUnusedBits;
        };
        /// <summary>
        /// Each count and pointer pair describes an unmanaged array; a zero count with IntPtr.Zero
        /// leaves that list empty. cbSize must be Marshal.SizeOf(typeof(CMSG_SIGNED_ENCODE_INFO)).
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct CMSG_SIGNED_ENCODE_INFO
        {
            public Int32 cbSize;
            public Int32 cSigners;
            /// <summary>
            /// Points to cSigners consecutive CMSG_SIGNER_ENCODE_INFO structs written to unmanaged
            /// memory with Marshal.StructureToPtr.
            /// </summary>
            public IntPtr rgSigners; //PCMSG_SIGNER_ENCODE_INFO
            public Int32 cCertEncoded;
            public IntPtr rgCertEncoded; //PCERT_BLOB
            public Int32 cCrlEncoded;
            public IntPtr rgCrlEncoded; //PCRL_BLOB
            public Int32 cAttrCertEncoded;
            public IntPtr rgAttrCertEncoded; // PCERT_BLOB
        }
        /// <summary>
        /// pszObjId marshals as an ANSI char* because the struct uses the default CharSet; for
        /// example, szOID_OIWSEC_sha1 selects SHA-1 for HashAlgorithm.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct CRYPT_ALGORITHM_IDENTIFIER
        {
            public String pszObjId;
            BLOB Parameters;
        }
        /// <summary>
        /// rgValue points to cValue BLOBs, each holding one DER-encoded value of the attribute
        /// named by pszObjId.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public unsafe struct CRYPT_ATTRIBUTE
        {
            public string pszObjId;
            public int cValue;
            public IntPtr rgValue; //PCRYPT_ATTR_BLOB
        }
        /// <summary>
        /// Shape of the buffer returned for CMSG_SIGNER_AUTH_ATTR_PARAM (9). The CRYPT_ATTRIBUTE
        /// array and its values live inside that same buffer, so it must stay allocated until
        /// everything has been read.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public unsafe struct CRYPT_ATTRIBUTES
        {
            public int cAttr;
            public IntPtr rgAttr; //PCRYPT_ATTRIBUTE
        }
        /// <summary>
        /// pCertInfo is the signer certificate's CERT_INFO, hCryptProvOrhNCryptKey the provider
        /// from CryptAcquireContext, and dwKeySpec (AT_SIGNATURE or AT_KEYEXCHANGE) picks the key
        /// in that container. The API reads the fields from SignerId onward only when cbSize covers
        /// them, so cbSize must be Marshal.SizeOf of this whole layout.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct CMSG_SIGNER_ENCODE_INFO
        {
            public Int32 cbSize;
            public IntPtr pCertInfo; // PCERT_INFO
            public IntPtr hCryptProvOrhNCryptKey;
            public Int32 dwKeySpec;
            public CRYPT_ALGORITHM_IDENTIFIER HashAlgorithm;
            public IntPtr pvHashAuxInfo;
            /// <summary>
            /// Authenticated attributes are signed together with the content hash.
            /// </summary>
            public Int32 cAuthAttr;
            public IntPtr rgAuthAttr; // PCRYPT_ATTRIBUTE
            /// <summary>
            /// Unauthenticated attributes travel with the signer but are not covered by the
            /// signature.
            /// </summary>
            public Int32 cUnauthAttr;
            public IntPtr rgUnauthAttr; // PCRYPT_ATTRIBUTE
            /// <summary>
            /// Leaving dwIdChoice at 0 makes the signer be identified by the issuer and serial
            /// number in pCertInfo.
            /// </summary>
            public CERT_ID SignerId;
            public CRYPT_ALGORITHM_IDENTIFIER HashEncryptionAlgorithm;
            public IntPtr pvHashEncryptionAuxInfo;
        }
        /// <summary>
        /// Same layout as BLOB but with an unsigned count; it holds DER-encoded bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct CRYPT_OBJID_BLOB
        {
            public UInt32 cbData;
            public IntPtr pbData;   // BYTE*
        }
        /// <summary>
        /// crypt32 calls this with each chunk of output, and fFinal is true on the last one. The
        /// bytes at pbData are valid only during the call, so copy them out (for example with
        /// Marshal.Copy) before returning. Returning false makes the pending CryptMsgUpdate fail.
        /// </summary>
        public delegate bool StreamOutputCallbackDelegate(IntPtr pvArg, IntPtr pbData, Int32 cbData, Boolean fFinal);
        /// <summary>
        /// pfnStreamOutput is marshaled to a native function pointer. Keep a managed reference to
        /// the delegate for the whole life of the message handle; otherwise the GC may collect it
        /// and a later callback would jump into freed code.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct CMSG_STREAM_INFO
        {
            /// <summary>
            /// Total content length for encoding when known in advance.
            /// </summary>
            public Int32 cbContent;
            public StreamOutputCallbackDelegate pfnStreamOutput; //PFN_CMSG_STREAM_OUTPUT
            /// <summary>
            /// Handed back unchanged as the callback's first argument, for example a GCHandle to
            /// per-message state.
            /// </summary>
            public IntPtr pvArg;
        }
        /// <summary>
        /// Read-only view of a native context obtained via Marshal.PtrToStructure. Its pointers
        /// refer to memory owned by the context and become invalid once it is freed.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct CERT_CONTEXT
        {
            public Int32 dwCertEncodingType;
            public IntPtr pbCertEncoded;
            public Int32 cbCertEncoded;
            /// <summary>
            /// Points to the decoded CERT_INFO. This is the value CMSG_CTRL_VERIFY_SIGNATURE
            /// expects and the one to place in CMSG_SIGNER_ENCODE_INFO.pCertInfo.
            /// </summary>
            public IntPtr pCertInfo;
            public IntPtr hCertStore;
        }
        /// <summary>
        /// Mirrors a native union. Two BLOBs reserve room for the issuer and serial number case;
        /// for the key-id or hash choices only the first BLOB is meaningful.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct CERT_ID
        {
            public Int32 dwIdChoice;
            public BLOB IssuerSerialNumberOrKeyIdOrHashId;
            public BLOB SerialNumber; // CERT_ISSUER_SERIAL_NUMBER: el BLOB anterior es el Issuer
        }
        [StructLayout(LayoutKind.Sequential)]
        public struct CERT_PUBLIC_KEY_INFO
        {
            public CRYPT_ALGORITHM_IDENTIFIER Algorithm;
            public CRYPT_BIT_BLOB PublicKey;
        }
        /// <summary>
        /// Issuer and Subject are DER-encoded names that can be passed by ref to CertNameToStr.
        /// SerialNumber bytes are little-endian, so reverse them for the usual display order.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct CERT_INFO
        {
            public Int32 dwVersion;
            public BLOB SerialNumber;
            public CRYPT_ALGORITHM_IDENTIFIER SignatureAlgorithm;
            public BLOB Issuer;
            /// <summary>
            /// Validity bounds as UTC FILETIMEs.
            /// </summary>
            public FILETIME NotBefore;
            public FILETIME NotAfter;
            public BLOB Subject;
            public CERT_PUBLIC_KEY_INFO SubjectPublicKeyInfo;
            public CRYPT_BIT_BLOB IssuerUniqueId;
            public CRYPT_BIT_BLOB SubjectUniqueId;
            public Int32 cExtension;
            public IntPtr rgExtension; // PCERT_EXTENSION
        }

        #endregion
        /// <summary>
        /// CERT_QUERY_OBJECT_FILE makes pvObject a pointer to a wide-char path, and
        /// CERT_QUERY_OBJECT_BLOB makes it a pointer to a BLOB. With CERT_QUERY_CONTENT_FLAG_CRL
        /// (8) and CERT_QUERY_FORMAT_FLAG_ALL (14), a binary, Base64 or ASCII-hex CRL is accepted.
        /// ppvContext then receives a CRL_CONTEXT pointer for CertFreeCRLContext, and phCertStore a
        /// store for CertCloseStore. Pass IntPtr.Zero for unwanted plain-IntPtr outputs.
        /// </summary>
        [DllImport("CRYPT32.DLL", SetLastError = true, CharSet = System.Runtime.InteropServices.CharSet.Auto, EntryPoint = "CryptQueryObject")]
        public static extern bool CryptQueryObject(
            Int32 dwObjectType,
            IntPtr pvObject,
            Int32 dwExpectedContentTypeFlags,
            Int32 dwExpectedFormatTypeFlags,
            Int32 dwFlags,
            IntPtr pdwMsgAndCertEncodingType,
            IntPtr pdwContentType,
            IntPtr pdwFormatType,
            ref IntPtr phCertStore,
            IntPtr phMsg,
            ref IntPtr ppvContext
        );
        /// <summary>
        /// Frees the context from CryptQueryObject; any CRL_INFO or CRL_ENTRY read through it
        /// becomes invalid.
        /// </summary>
        [DllImport("CRYPT32.DLL", SetLastError = true, EntryPoint = "CertFreeCRLContext")]
        public static extern bool CertFreeCRLContext(
            IntPtr pCrlContext
        );
        #region Format the Issuer/Subject DN
        /// <summary>
        /// Returns the characters written, including the terminator, so 1 means an empty name. Call
        /// first with a null StringBuilder and csz 0 to get the size, then give a StringBuilder
        /// with at least that capacity.
        /// </summary>
        [DllImport("CRYPT32.DLL", SetLastError = true, CharSet = System.Runtime.InteropServices.CharSet.Auto, EntryPoint = "CertNameToStr")]
        public static extern int CertNameToStr(
            int dwCertEncodingType,
            ref BLOB pName,
            int dwStrType,
            System.Text.StringBuilder psz,
            int csz
        );
        /// <summary>
        /// The OR gives 0x00010001. Certificate functions read the X509 part and message functions
        /// the PKCS 7 part, so one value serves both.
        /// </summary>
        public const int X509_ASN_ENCODING = 0x00000001;
        public const int PKCS_7_ASN_ENCODING = 0x00010000;
        public const int PKCS_7_OR_X509_ASN_ENCODING = X509_ASN_ENCODING | PKCS_7_ASN_ENCODING;
        public const int CMSG_SIGNED = 2;
        public const int CMSG_DETACHED_FLAG = 4;
        public const int CERT_QUERY_OBJECT_FILE = 0x00000001;
        public const int CERT_QUERY_OBJECT_BLOB = 0x00000002;
        public const int CERT_QUERY_CONTENT_CRL = 3;
        /// <summary>
        /// Content flags are bit masks built from content type numbers: 1 &lt;&lt; 3 = 8.
        /// </summary>
        public const int CERT_QUERY_CONTENT_FLAG_CRL = (1 << CERT_QUERY_CONTENT_CRL);
        public const int CERT_QUERY_FORMAT_BINARY = 1;
        public const int CERT_QUERY_FORMAT_BASE64_ENCODED = 2;
        public const int CERT_QUERY_FORMAT_ASN_ASCII_HEX_ENCODED = 3;
        /// <summary>
        /// Shifting 1, 2 and 3 gives 2, 4 and 8, so the ALL flag below is 14.
        /// </summary>
        public const int CERT_QUERY_FORMAT_FLAG_BINARY = (1 << CERT_QUERY_FORMAT_BINARY);
        public const int CERT_QUERY_FORMAT_FLAG_BASE64_ENCODED = (1 << CERT_QUERY_FORMAT_BASE64_ENCODED);
        public const int CERT_QUERY_FORMAT_FLAG_ASN_ASCII_HEX_ENCODED = (1 << CERT_QUERY_FORMAT_ASN_ASCII_HEX_ENCODED);
        public const int CERT_QUERY_FORMAT_FLAG_ALL = (CERT_QUERY_FORMAT_FLAG_BINARY | CERT_QUERY_FORMAT_FLAG_BASE64_ENCODED | CERT_QUERY_FORMAT_FLAG_ASN_ASCII_HEX_ENCODED);
        public const int X509_NAME = 7;
        /// <summary>
        /// Styles for CertNameToStr: values only, each value prefixed with its OID, or X.500 keys
        /// such as CN=.
        /// </summary>
        public const int CERT_SIMPLE_NAME_STR = 1;
        public const int CERT_OID_NAME_STR = 2;
        public const int CERT_X500_NAME_STR = 3;
        /// <summary>
        /// Counts 100-nanosecond ticks split into two halves. Combine them as ((long)(uint)high
        /// &lt;&lt; 32) | (uint)low before DateTime.FromFileTimeUtc. Casting low to uint first
        /// matters: a low half of 0xFFFFFFFF reads as -1 and would otherwise sign-extend over all
        /// 64 bits.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct FILETIME
        {
            public Int32 dwLowDateTime;
            public Int32 dwHighDateTime;
        }
        /// <summary>
        /// rgCRLEntry points to cCRLEntry consecutive CRL_ENTRY structs; step by
        /// Marshal.SizeOf(typeof(CRL_ENTRY)). NextUpdate is zero when the CRL does not carry one.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct CRL_INFO
        {
            public Int32 dwVersion;
            public CRYPT_ALGORITHM_IDENTIFIER SignatureAlgorithm;
            public BLOB Issuer;
            public FILETIME ThisUpdate;
            public FILETIME NextUpdate;
            public Int32 cCRLEntry;
            public IntPtr rgCRLEntry; // PCRL_ENTRY
            public Int32 cExtension;
            public IntPtr rgExtension; // PCERT_EXTENSION
        }
        /// <summary>
        /// SerialNumber is little-endian like CERT_INFO.SerialNumber, so the two compare byte for
        /// byte. The reason is found with CertFindExtension(szOID_CRL_REASON_CODE, cExtension,
        /// rgExtension).
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct CRL_ENTRY
        {
            public BLOB SerialNumber;
            public FILETIME RevocationDate;
            public Int32 cExtension;
            public IntPtr rgExtension; // PCERT_EXTENSION
        }
        /// <summary>
        /// Reached through CryptQueryObject's ppvContext; pCrlInfo leads to CRL_INFO.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct CRL_CONTEXT
        {
            public Int32 dwCertEncodingType;
            public IntPtr pbCrlEncoded;
            public Int32 cbCrlEncoded;
            public IntPtr pCrlInfo;
            public IntPtr hCertStore;
        }
        /// <summary>
        /// Bit flags that may be combined with |.
        /// </summary>
        [Flags]
        public enum FindFlags : int
        {
            CRL_FIND_ISSUED_BY_AKI_FLAG = 1,
            CRL_FIND_ISSUED_BY_SIGNATURE_FLAG = 2,
            CRL_FIND_ISSUED_BY_DELTA_FLAG = 4,
            CRL_FIND_ISSUED_BY_BASE_FLAG = 8
        }
        /// <summary>
        /// Exactly one of these selects the kind of search.
        /// </summary>
        public enum FindType : int
        {
            CRL_FIND_ANY = 0,
            CRL_FIND_ISSUED_BY = 1,
            CRL_FIND_EXISTING = 2,
            CRL_FIND_ISSUED_FOR = 3
        }
        #endregion

        #region Extensions
        /// <summary>
        /// Its Value BLOB holds a DER-encoded reason that CryptFormatObject can render as text.
        /// </summary>
        public const String szOID_CRL_REASON_CODE = "2.5.29.21";
        /// <summary>
        /// Returns a pointer to the matching CERT_EXTENSION inside rgExtensions, or IntPtr.Zero
        /// when none matches. The result borrows the owner's memory, so there is nothing to free.
        /// pszObjId is forced to LPStr because native OIDs are char*.
        /// </summary>
        [DllImport("CRYPT32.DLL", SetLastError = true, CharSet = System.Runtime.InteropServices.CharSet.Auto, EntryPoint = "CertFindExtension")]
        public static extern IntPtr CertFindExtension(
            [MarshalAs(UnmanagedType.LPStr)] string pszObjId,
            Int32 cExtensions,
            IntPtr rgExtensions);
        /// <summary>
        /// pcbFormat counts bytes, not characters. With CharSet.Auto binding to the wide export, a
        /// StringBuilder of 256 characters needs pcbFormat set to 512.
        /// </summary>
        [DllImport("CRYPT32.DLL", SetLastError = true, CharSet = System.Runtime.InteropServices.CharSet.Auto, EntryPoint = "CryptFormatObject")]
        public static extern bool CryptFormatObject(
            Int32 dwCertEncodingType,
            Int32 dwFormatType,
            Int32 dwFormatStrType,
            IntPtr pFormatStruct,
            [MarshalAs(UnmanagedType.LPStr)] string lpszStructType,
            IntPtr pbEncoded,
            Int32 cbEncoded,
            System.Text.StringBuilder  pbFormat,
            ref int pcbFormat
        );
        /// <summary>
        /// The struct CharSet is Unicode, but pszObjId is still forced to an ANSI pointer.
        /// fCritical marshals as a 4-byte BOOL, and Value holds the DER-encoded extension.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        public struct CERT_EXTENSION
        {
            [MarshalAs(UnmanagedType.LPStr)]
            public string pszObjId;
            public bool fCritical;
            public BLOB Value;
        }
        #endregion

        #region Disposition Constants
        /// <summary>
        /// These are exclusive choices, not bit flags: 1 | 2 equals 3, which selects a different
        /// disposition.
        /// </summary>
        public enum Disposition : uint
        {
            // Flags for CertAddEncodedCertificateToStore
            CERT_STORE_ADD_NEW = 1,
            CERT_STORE_ADD_USE_EXISTING = 2,
            CERT_STORE_ADD_REPLACE_EXISTING = 3,
            CERT_STORE_ADD_ALWAYS = 4,
            CERT_STORE_ADD_REPLACE_EXISTING_INHERIT_PROPERTIES = 5,
            CERT_STORE_ADD_NEWER = 6,
            CERT_STORE_ADD_NEWER_INHERIT_PROPERTIES = 7
        };
        public const int CERT_CLOSE_STORE_FORCE_FLAG = 0x00000001;
        /// <summary>
        /// Returns a CRYPT_ATTRIBUTES buffer; dwIndex picks the signer.
        /// </summary>
        public const int CMSG_SIGNER_AUTH_ATTR_PARAM = 9;
        /// <summary>
        /// Returns the complete encoded message bytes.
        /// </summary>
        public const int CMSG_ENCODED_MESSAGE = 29;
        public const int CMSG_CTRL_ADD_SIGNER = 6;
        public const int CMSG_CTRL_ADD_CERT = 10;
        public const int CMSG_CONTENT_PARAM = 2;
        public const int AT_KEYEXCHANGE = 1;
        public const int AT_SIGNATURE = 2;
        public const string szOID_OIWSEC_sha1 = "1.3.14.3.2.26";
        public const int CMSG_CTRL_VERIFY_SIGNATURE = 1;
        public const int CMSG_CERT_PARAM = 12;
        /// <summary>
        /// Returns the CERT_INFO of the signer at dwIndex, for use with
        /// CertGetSubjectCertificateFromStore.
        /// </summary>
        public const int CMSG_SIGNER_CERT_INFO_PARAM = 7;
        public const int CERT_STORE_PROV_MSG = 1;
        #endregion
        #region Win32 Error Constants
        /// <summary>
        /// The cast to uint keeps the bit pattern in an unchecked context, so negative codes from
        /// Marshal.GetLastWin32Error still match. For example, -2146889727 becomes 0x80091001 and
        /// yields the CRYPT_E_MSG_ERROR text.
        /// </summary>
        public static String getDescripcionError(int codigoError)
        {

            return Win32.getDescripcionError((UInt32)codigoError); 
        }
        /// <summary>
        /// Starts from a fallback text and overwrites it when a case matches. Casting any uint to
        /// WIN32_ERROR never throws, and all 50 members have their own case. Other values, such as
        /// 5 or 0x80093001, keep the fallback with the code in decimal, for example "Error
        /// 2148085761 desconocido".
        /// </summary>
        public static String getDescripcionError(uint codigoError)
        {

            String descripcion = "Error " + codigoError + " desconocido";
            switch((WIN32_ERROR) codigoError)
            {
		        case    WIN32_ERROR.CRYPT_E_MSG_ERROR : //  An error was encountered doing a cryptographic message operation.
                    descripcion = "An error was encountered doing a cryptographic message operation.";
                    break;
                case    WIN32_ERROR.CRYPT_E_UNKNOWN_ALGO: // The cryptographic algorithm is unknown.
                    descripcion = "The cryptographic algorithm is unknown.";
                    break;
                case    WIN32_ERROR.CRYPT_E_OID_FORMAT: //  The object identifier is badly formatted.
                    descripcion = "The object identifier is badly formatted.";
                    break;
                case    WIN32_ERROR.CRYPT_E_INVALID_MSG_TYPE: //  The message type is invalid.
                    descripcion = "The message type is invalid.";
                    break;
                case    WIN32_ERROR.CRYPT_E_UNEXPECTED_ENCODING: //  Unexpected message encoding.
                    descripcion = "Unexpected message encoding.";
                    break;
                case    WIN32_ERROR.CRYPT_E_AUTH_ATTR_MISSING: // Missing an expected authenticated attribute.
                    descripcion = "Missing an expected authenticated attribute.";
                    break;
                case    WIN32_ERROR.CRYPT_E_HASH_VALUE: // Incorrect hash value.
                    descripcion = "Incorrect hash value.";
                    break;
                case    WIN32_ERROR.CRYPT_E_INVALID_INDEX: // Invalid index value.
                    descripcion = "Invalid index value.";
                    break;
                case    WIN32_ERROR.CRYPT_E_ALREADY_DECRYPTED: //  Message content already decrypted.
                    descripcion = "Message content already decrypted.";
                    break;
                case    WIN32_ERROR.CRYPT_E_NOT_DECRYPTED: // Message content not yet decrypted.
                    descripcion = "Message content not yet decrypted.";
                    break;
                case    WIN32_ERROR.CRYPT_E_RECIPIENT_NOT_FOUND: //  Enveloped-data message missing the specified recipient.
                    descripcion = "Enveloped-data message missing the specified recipient.";
                    break;
                case    WIN32_ERROR.CRYPT_E_CONTROL_TYPE: // Invalid control type.
                    descripcion = "Invalid control type.";
                    break;
                case    WIN32_ERROR.CRYPT_E_ISSUER_SERIALNUMBER: // Invalid issuer or serial number.
                    descripcion = "Invalid issuer or serial number.";
                    break;
                case    WIN32_ERROR.CRYPT_E_SIGNER_NOT_FOUND: // Original signer not found.
                    descripcion = "Original signer not found.";
                    break;
                case    WIN32_ERROR.CRYPT_E_ATTRIBUTES_MISSING: // Message missing requested attributes.
                    descripcion = "Message missing requested attributes.";
                    break;
                case    WIN32_ERROR.CRYPT_E_STREAM_MSG_NOT_READY: // Streamed message is note yet able to return the requested data.
                    descripcion = "Streamed message is note yet able to return the requested data.";
                    break;
                case    WIN32_ERROR.CRYPT_E_STREAM_INSUFFICIENT_DATA: // Streamed message needs more data.
                    descripcion = "Streamed message needs more data.";
                    break;            
                case    WIN32_ERROR.CRYPT_E_BAD_LEN: //Insufficient output data length specified.
                    descripcion = "Insufficient output data length specified.";
                    break;

		
                case    WIN32_ERROR.CRYPT_E_BAD_ENCODE : // Error while encoding or decoding.
                    descripcion = "Error while encoding or decoding.";
                    break;
                case    WIN32_ERROR.CRYPT_E_FILE_ERROR : // Error while reading or writing to the file
                    descripcion = "Error while reading or writing to the file";
                    break;
                case    WIN32_ERROR.CRYPT_E_NOT_FOUND : // Object or property not found.
                    descripcion = "Object or property not found.";
                    break;
                case    WIN32_ERROR.CRYPT_E_EXISTS : // Object or property already exists.
                    descripcion = "Object or property already exists.";
                    break;
                case    WIN32_ERROR.CRYPT_E_NO_PROVIDER : //  No provider specified for store or object.
                    descripcion = "No provider specified for store or object.";
                    break;
                case    WIN32_ERROR.CRYPT_E_SELF_SIGNED : // Specified certificate is self-signed.
                    descripcion = "Specified certificate is self-signed.";
                    break;
                case    WIN32_ERROR.CRYPT_E_DELETED_PREV : //  Previous certificate or CRL context deleted.
                    descripcion = "Previous certificate or CRL context deleted.";
                    break;
                case    WIN32_ERROR.CRYPT_E_NO_MATCH : // No match when trying to find the object.
                    descripcion = "No match when trying to find the object.";
                    break;
                case    WIN32_ERROR.CRYPT_E_UNEXPECTED_MSG_TYPE : // The type of the cryptographic message being decoded is different than what was expected.
                    descripcion = "The type of the cryptographic message being decoded is different than what was expected.";
                    break;
                case    WIN32_ERROR.CRYPT_E_NO_KEY_PROPERTY : //  The certificate doesn't have a private key property
                    descripcion = "The certificate doesn't have a private key property";
                    break;
                case    WIN32_ERROR.CRYPT_E_NO_DECRYPT_CERT : // No certificate was found having a private key property to use for decrypting.
                    descripcion = "No certificate was found having a private key property to use for decrypting.";
                    break;
                case    WIN32_ERROR.CRYPT_E_BAD_MSG : //  Not a cryptographic message, or incorrectly formatted.
                    descripcion = "Not a cryptographic message, or incorrectly formatted.";
                    break;
                case    WIN32_ERROR.CRYPT_E_NO_SIGNER : //  The signed message doesn't have a signer for the specified signer index
                    descripcion = "The signed message doesn't have a signer for the specified signer index";
                    break;
                case    WIN32_ERROR.CRYPT_E_PENDING_CLOSE : // Final closure is pending until additional frees or closes.
                    descripcion = "Final closure is pending until additional frees or closes.";
                    break;
                case    WIN32_ERROR.CRYPT_E_REVOKED : // The certificate or signature has been revoked
                    descripcion = "The certificate or signature has been revoked";
                    break;
                case    WIN32_ERROR.CRYPT_E_NO_REVOCATION_DLL : // No Dll or exported function found to verify revocation.
                    descripcion = "No Dll or exported function found to verify revocation.";
                    break;
                case    WIN32_ERROR.CRYPT_E_NO_REVOCATION_CHECK : // Called function unable to perform revocation check.
                    descripcion = "Called function unable to perform revocation check.";
                    break;
                case    WIN32_ERROR.CRYPT_E_REVOCATION_OFFLINE : //  Because the revocation server was offline, the called function wasn't able to complete the revocation check.
                    descripcion = "Because the revocation server was offline, the called function wasn't able to complete the revocation check.";
                    break;
                case    WIN32_ERROR.CRYPT_E_NOT_IN_REVOCATION_DATABASE : // The certificate or signature not found in the revocation server database.
                    descripcion = "The certificate or signature not found in the revocation server database.";
                    break;
                //Errors returned when encoding an X509 Name.
                case    WIN32_ERROR.CRYPT_E_INVALID_NUMERIC_STRING : // The string contains a non-numeric character.
                    descripcion = "The string contains a non-numeric character.";
                    break;
                case    WIN32_ERROR.CRYPT_E_INVALID_PRINTABLE_STRING : //The string contains a non-printable character.
                    descripcion = "The string contains a non-printable character.";
                    break;
                case    WIN32_ERROR.CRYPT_E_INVALID_IA5_STRING : // The string contains a character not in the 7 bit ASCII character set.
                    descripcion = "The string contains a character not in the 7 bit ASCII character set.";
                    break;
                case    WIN32_ERROR.CRYPT_E_INVALID_X500_STRING : // The string contains an invalid X500 name attribute key, OID, value or delimiter.
                    descripcion = "The string contains an invalid X500 name attribute key, OID, value or delimiter.";
                    break;
                case    WIN32_ERROR.CRYPT_E_NOT_CHAR_STRING : //The dwValueType for CERT_NAME_VALUE isn't one of the character strings.
                    descripcion = "The dwvaluetype for CERT_NAME_VALUE not one of the character strings.";
                    break;
                case    WIN32_ERROR.CRYPT_E_FILERESIZED : // Put operation cannot continue. File needs to be resized.
                    descripcion = "Put operation cannot continue. The file needs to be resized.";
                    break;
                case    WIN32_ERROR.CRYPT_E_SECURITY_SETTINGS : //  The cryptographic operation failed due to a local security option setting.
                    descripcion = "The cryptography operation failed due to a local security option setting.";
                    break;
                case    WIN32_ERROR.CRYPT_E_NO_VERIFY_USAGE_DLL : // No DLL or exported function found to verify subject usage.
                    descripcion = "No DLL or exported function found to verify subject usage.";
                    break;
                case    WIN32_ERROR.CRYPT_E_NO_VERIFY_USAGE_CHECK : // The called function was not able to do a usage check on the subject.
                    descripcion = "The called function was not able to do a usage check on the subject.";
                    break;
                case    WIN32_ERROR.CRYPT_E_VERIFY_USAGE_OFFLINE : //  Because the server was offline, the called function was not able to complete the usage check.
                    descripcion = "Because the server was offline, the called function was not able to complete the usage check.";
                    break;
                case    WIN32_ERROR.CRYPT_E_NOT_IN_CTL : // The subject was not found in a Certificate Trust List.
                    descripcion = "The subject not found in a Certificate Trust List.";
                    break;
                case    WIN32_ERROR.CRYPT_E_NO_TRUSTED_SIGNER : // No trusted signer found.
                    descripcion = "No trusted signer found.";
                    break;
                // Matches only the exact base value; higher codes in that range fall through to
                // default.
                case    WIN32_ERROR.CRYPT_E_OSS_ERROR : // OSS Certificate encode/decode error code base.
                    descripcion= "OSS Certificate encode/decode error code base. See asn1code.h.";
                    break;		
                // Leaves the fallback text built at the top of the method.
                default:
                     break;
            }
            return descripcion;
        }
        #endregion
    }

    /// <summary>
    /// Int-backed codes 0 through 31, each distinct. A field of this type left unassigned reads as
    /// VALIDO because that member is 0.
    /// </summary>
    public enum RESULTADO_VERIFICACION : int
    {
        VALIDO = 0,
        OCSP_CRL_FUERA_DE_LINEA = 1,
        CTL_NO_VALIDO = 2,
        CTL_ERROR_FIRMA = 3,
        CTL_ERROR_TIEMPO = 4,
        CADENA_INCOMPLETA = 5,
        TIENE_RESTRICCION_DE_NOMBRE_EXCLUIDA = 6,
        TIENE_RESTRICCION_DE_NOMBRE_NO_PERMITIDA = 7,
        TIENE_RESTRICCION_DE_NOMBRE_NO_DEFINIDA = 8,
        TIENE_RESTRICCION_DE_NOMBRE_NO_SOPORTADA = 9,
        RESTRICCION_DE_NOMBRE_INVALIDA = 10,
        RESTRICCION_BASICA_INVALIDA = 11,
        RESTRICCION_DE_POLITICAS_INVALIDA = 12,
        EXTENCION_INVALIDA = 13,
        CADENA_CICLICA = 14,
        ESTADO_DE_REVOCACION_DESCONOCIDO = 15,
        RAIZ_NO_CONFIABLE = 16,
        USO_NO_VALIDO = 17,
        FIRMA_DE_CERTIFICADO_NO_VALIDA = 18,
        CADENA_DE_TIEMPO_INVALIDA = 19,
        CERTIFICADO_EXPIRADO = 20,
        CERTIFICADO_REVOCADO = 21,
        SIN_ERROR = 22,
        DOCUMENTO_ORIGINAL_MODIFICADO = 23,
        FECHA_FIRMA_INCORRECTA = 24,
        SNTP_NO_DISPONIBLE = 25,
        ERROR_DESCONOCIDO = 26,
        SIN_INFORMACION_OCSP = 27,
        TIMESTAMP_NO_CONFIABLE = 28,
        TIMESTAMP_NO_CORRESPONDE = 29,
        TIMESTAMP_ERROR_DE_VALIDACION = 30,
        FECHA_FIRMA_DESCONOCIDA = 31
    }

    /// <summary>
    /// Backed by uint because every value has the high bit set and exceeds int.MaxValue. The codes
    /// fall into runs at 0x800910xx and 0x800920xx, plus one at 0x80093000.
    /// </summary>
    public enum WIN32_ERROR : uint
    {
        CRYPT_E_MSG_ERROR = 0x80091001,
        CRYPT_E_UNKNOWN_ALGO = 0x80091002,
        CRYPT_E_OID_FORMAT = 0x80091003,
        CRYPT_E_INVALID_MSG_TYPE = 0x80091004,
        CRYPT_E_UNEXPECTED_ENCODING = 0x80091005,
        CRYPT_E_AUTH_ATTR_MISSING = 0x80091006,
        CRYPT_E_HASH_VALUE = 0x80091007,
        CRYPT_E_INVALID_INDEX = 0x80091008,
        CRYPT_E_ALREADY_DECRYPTED = 0x80091009,
        CRYPT_E_NOT_DECRYPTED = 0x8009100A,
        CRYPT_E_RECIPIENT_NOT_FOUND = 0x8009100B,
        CRYPT_E_CONTROL_TYPE = 0x8009100C,
        CRYPT_E_ISSUER_SERIALNUMBER = 0x8009100D,
        CRYPT_E_SIGNER_NOT_FOUND = 0x8009100E,
        CRYPT_E_ATTRIBUTES_MISSING = 0x8009100F,
        CRYPT_E_STREAM_MSG_NOT_READY = 0x80091010,
        CRYPT_E_STREAM_INSUFFICIENT_DATA = 0x80091011,
        CRYPT_E_BAD_LEN = 0x80092001,
        CRYPT_E_BAD_ENCODE = 0x80092002,
        CRYPT_E_FILE_ERROR = 0x80092003,
        CRYPT_E_NOT_FOUND = 0x80092004,
        CRYPT_E_EXISTS = 0x80092005,
        CRYPT_E_NO_PROVIDER = 0x80092006,
        CRYPT_E_SELF_SIGNED = 0x80092007,
        CRYPT_E_DELETED_PREV = 0x80092008,
        CRYPT_E_NO_MATCH = 0x80092009,
        CRYPT_E_UNEXPECTED_MSG_TYPE = 0x8009200A,
        CRYPT_E_NO_KEY_PROPERTY = 0x8009200B,
        CRYPT_E_NO_DECRYPT_CERT = 0x8009200C,
        CRYPT_E_BAD_MSG = 0x8009200D,
        CRYPT_E_NO_SIGNER = 0x8009200E,
        CRYPT_E_PENDING_CLOSE = 0x8009200F,
        CRYPT_E_REVOKED = 0x80092010,
        CRYPT_E_NO_REVOCATION_DLL = 0x80092011,
        CRYPT_E_NO_REVOCATION_CHECK = 0x80092012,
        CRYPT_E_REVOCATION_OFFLINE = 0x80092013,
        CRYPT_E_NOT_IN_REVOCATION_DATABASE = 0x80092014,
        CRYPT_E_INVALID_NUMERIC_STRING = 0x80092020,
        CRYPT_E_INVALID_PRINTABLE_STRING = 0x80092021,
        CRYPT_E_INVALID_IA5_STRING = 0x80092022,
        CRYPT_E_INVALID_X500_STRING = 0x80092023,
        CRYPT_E_NOT_CHAR_STRING = 0x80092024,
        CRYPT_E_FILERESIZED = 0x80092025,
        CRYPT_E_SECURITY_SETTINGS = 0x80092026,
        CRYPT_E_NO_VERIFY_USAGE_DLL = 0x80092027,
        CRYPT_E_NO_VERIFY_USAGE_CHECK = 0x80092028,
        CRYPT_E_VERIFY_USAGE_OFFLINE = 0x80092029,
        CRYPT_E_NOT_IN_CTL = 0x8009202A,
        CRYPT_E_NO_TRUSTED_SIGNER = 0x8009202B,
        CRYPT_E_OSS_ERROR = 0x80093000
    };

}
