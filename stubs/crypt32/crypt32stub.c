/* Stand-in for Windows' crypt32.dll/advapi32.dll on OpenSSL libcrypto, with only what TorbeZa.CMS calls (Win32.cs),
 * mapped for Mono by 002_ZenreFen/src/ZenreFen.dll.config.
 * Under Mono an X509Certificate2's Handle is no CERT_CONTEXT, so the CERT_INFO that CMS passes to CryptMsgControl
 * can't be read: the signature check verifies every signer of the message against its own certificate in the message.
 * For the same reason there is no key container: CryptAcquireContext fails with NTE_BAD_KEYSET.
 * Mono's Marshal.GetLastWin32Error reads errno after a SetLastError call, so errors are given in errno. */
#include <errno.h>
#include <stdlib.h>
#include <string.h>
#include <openssl/cms.h>

typedef int BOOL;
typedef BOOL (*PFN_CMSG_STREAM_OUTPUT)(void *pvArg, unsigned char *pbData, int cbData, BOOL fFinal);
typedef struct { int cbContent; PFN_CMSG_STREAM_OUTPUT pfnStreamOutput; void *pvArg; } CMSG_STREAM_INFO;

#define CMSG_ENCODED_MESSAGE 29
#define CMSG_CTRL_VERIFY_SIGNATURE 1
#define E_INVALIDARG ((int)0x80070057)
#define ERROR_MORE_DATA 234
#define NTE_BAD_SIGNATURE ((int)0x80090006)
#define NTE_BAD_KEYSET ((int)0x80090016)
#define CRYPT_E_INVALID_MSG_TYPE ((int)0x80091004)
#define CRYPT_E_CONTROL_TYPE ((int)0x8009100C)
#define CRYPT_E_STREAM_MSG_NOT_READY ((int)0x80091010)
#define CRYPT_E_ASN1_BADTAG ((int)0x8009310B)

typedef struct {
    unsigned char *datos;
    size_t largo, capacidad;
    PFN_CMSG_STREAM_OUTPUT salida;
    void *pvArg;
    CMS_ContentInfo *cms;
} Mensaje;

static BOOL fallar(int codigo) { errno = codigo; return 0; }

void *CryptMsgOpenToDecode(int dwMsgEncodingType, int dwFlags, int dwMsgType, void *hCryptProv,
                           void *pRecipientInfo, CMSG_STREAM_INFO *pStreamInfo)
{
    Mensaje *m = calloc(1, sizeof(Mensaje));
    if (pStreamInfo) { m->salida = pStreamInfo->pfnStreamOutput; m->pvArg = pStreamInfo->pvArg; }
    return m;
}

/* Outer ASN.1 of a ContentInfo holding a SignedData, checked on as many bytes as have come:
 * 0 while it matches, else the CRYPT_E_* code. */
static int revisarCabecera(const unsigned char *p, size_t n)
{
    static const unsigned char oidSignedData[] = {0x06, 0x09, 0x2A, 0x86, 0x48, 0x86, 0xF7, 0x0D, 0x01, 0x07, 0x02};
    size_t i;
    if (n == 0) return 0;
    if (p[0] != 0x30) return CRYPT_E_ASN1_BADTAG;
    if (n < 2) return 0;
    i = 2 + ((p[1] & 0x80) ? (p[1] & 0x7F) : 0);
    if (n <= i) return 0;
    if (p[i] != 0x06) return CRYPT_E_ASN1_BADTAG;
    n -= i;
    return memcmp(p + i, oidSignedData, n < sizeof oidSignedData ? n : sizeof oidSignedData) ? CRYPT_E_INVALID_MSG_TYPE : 0;
}

BOOL CryptMsgUpdate(void *hCryptMsg, const unsigned char *pbData, int cbData, BOOL fFinal)
{
    Mensaje *m = hCryptMsg;
    const unsigned char *p;
    ASN1_OCTET_STRING **contenido;
    int codigo;
    if (m->largo + cbData > m->capacidad) {
        m->capacidad = (m->largo + cbData) * 2;
        m->datos = realloc(m->datos, m->capacidad);
    }
    memcpy(m->datos + m->largo, pbData, cbData);
    m->largo += cbData;
    if ((codigo = revisarCabecera(m->datos, m->largo)) != 0) return fallar(codigo);
    if (!fFinal) return 1;
    p = m->datos;
    m->cms = d2i_CMS_ContentInfo(NULL, &p, (long)m->largo);
    if (m->cms == NULL) return fallar(CRYPT_E_ASN1_BADTAG);
    contenido = CMS_get0_content(m->cms);
    if (m->salida && contenido && *contenido &&
        !m->salida(m->pvArg, (*contenido)->data, (*contenido)->length, 1)) return fallar(E_INVALIDARG);
    return 1;
}

BOOL CryptMsgGetParam(void *hCryptMsg, int dwParamType, int dwIndex, void *pvData, int *pcbData)
{
    Mensaje *m = hCryptMsg;
    if (dwParamType != CMSG_ENCODED_MESSAGE) return fallar(E_INVALIDARG);
    if (m->cms == NULL) return fallar(CRYPT_E_STREAM_MSG_NOT_READY);
    if (pvData != NULL) {
        if ((size_t)*pcbData < m->largo) { *pcbData = (int)m->largo; return fallar(ERROR_MORE_DATA); }
        memcpy(pvData, m->datos, m->largo);
    }
    *pcbData = (int)m->largo;
    return 1;
}

BOOL CryptMsgControl(void *hCryptMsg, int dwFlags, int dwCtrlType, void *pvCtrlPara)
{
    Mensaje *m = hCryptMsg;
    if (dwCtrlType != CMSG_CTRL_VERIFY_SIGNATURE) return fallar(CRYPT_E_CONTROL_TYPE);
    if (m->cms == NULL) return fallar(CRYPT_E_STREAM_MSG_NOT_READY);
    if (!CMS_verify(m->cms, NULL, NULL, NULL, NULL, CMS_NO_SIGNER_CERT_VERIFY | CMS_BINARY)) return fallar(NTE_BAD_SIGNATURE);
    return 1;
}

BOOL CryptMsgClose(void *hCryptMsg)
{
    Mensaje *m = hCryptMsg;
    if (m == NULL) return 1;
    CMS_ContentInfo_free(m->cms);
    free(m->datos);
    free(m);
    return 1;
}

void *CryptMsgOpenToEncode(int dwMsgEncodingType, int dwFlags, int dwMsgType, void *pvMsgEncodeInfo,
                           const char *pszInnerContentObjID, CMSG_STREAM_INFO *pStreamInfo)
{
    fallar(NTE_BAD_KEYSET);
    return NULL;
}

BOOL CryptAcquireContext(void **phProv, const char *pszContainer, const char *pszProvider, int dwProvType, int dwFlags)
{
    return fallar(NTE_BAD_KEYSET);
}

BOOL CryptReleaseContext(void *hProv, int dwFlags)
{
    return 1;
}
