#!/usr/bin/env bash
# Stand-in PKI: a stand-in CA (root and "Clase II" intermediate) and every certificate that the
# stand-in services and the tests need. It replaces the real CA, which is not to be had here.
# raiz.der and clase2.der are the library's CertificadoRaiz and CertificadoClaseII resources.
# Run once; its output is committed. PKCS#12 files use 3DES/SHA-1 (readable by Mono), password 1234.
set -euo pipefail
cd "$(dirname "$0")"
rm -rf db && mkdir db && touch db/index.txt db/index-raiz.txt && echo 1000 > db/serial && echo 1000 > db/crlnumber
DAYS=7300
subj="/C=CO/O=Renlalor SCD stand-in"
openssl req -x509 -newkey rsa:2048 -nodes -sha256 -days 9000 -keyout raiz.key -out raiz.crt \
  -subj "$subj/CN=Stand-in Raiz" -addext basicConstraints=critical,CA:TRUE -addext keyUsage=critical,keyCertSign,cRLSign
openssl req -newkey rsa:2048 -nodes -keyout clase2.key -out clase2.csr -subj "$subj/CN=Stand-in Clase II"
openssl ca -batch -config openssl.cnf -name raiz -extensions ext_ca -days 8000 -in clase2.csr -out clase2.crt -notext
issue() { # name subject extensions
  openssl req -newkey rsa:2048 -nodes -keyout "$1.key" -out "$1.csr" -subj "$2"
  openssl ca -batch -config openssl.cnf -name clase2 -extensions "$3" -days $DAYS -in "$1.csr" -out "$1.crt" -notext
}
issue firmante "$subj/CN=Firmante Prueba/serialNumber=1010101010" ext_user
issue revocado "$subj/CN=Firmante Revocado/serialNumber=2020202020" ext_user
issue custodiado "$subj/CN=Usuario Custodiado/serialNumber=1020304050" ext_user
issue tsa "$subj/CN=Stand-in TSA" ext_tsa
issue ocsp "$subj/CN=Stand-in OCSP" ext_ocsp
issue tls "$subj/CN=localhost" ext_tls
openssl ca -config openssl.cnf -name clase2 -revoke revocado.crt -crl_reason keyCompromise
openssl ca -config openssl.cnf -name clase2 -gencrl -crldays 7000 -out clase2.crl.pem
openssl crl -in clase2.crl.pem -outform DER -out clase2.crl
for c in raiz clase2; do openssl x509 -in $c.crt -outform DER -out $c.der; done
cat clase2.crt raiz.crt > chain.pem
for u in firmante revocado custodiado; do
  openssl pkcs12 -export -in $u.crt -inkey $u.key -certfile chain.pem -name "$u" -passout pass:1234 \
    -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1 -out $u.p12
done
rm -f *.csr db/*.old db/*.pem
