#!/usr/bin/env bash
# Starts the stand-ins for the CA's revocation services: `openssl ocsp` as OCSP responder over stubs/pki's CA
# index on http://localhost:3181/ and an HTTP server for the CA's CRL on http://localhost:3182/clase2.crl.
# `start.sh ocsp` or `start.sh crl` starts only that one (pid files ocsp.pid and crl.pid).
set -euo pipefail
cd "$(dirname "$0")/../pki"
D=/tmp/ixvavel-stubs; mkdir -p $D/crl
iniciar() { # name probe command...
  local n=$1 probe=$2; shift 2
  [ -f $D/$n.pid ] && kill "$(cat $D/$n.pid)" 2>/dev/null && sleep 0.5 || true
  nohup "$@" >> $D/$n.log 2>&1 &
  echo $! > $D/$n.pid
  for i in $(seq 50); do
    eval "$probe" > /dev/null 2>&1 && return 0
    sleep 0.1
  done
  echo "$n stand-in did not start (see $D/$n.log)" >&2; return 1
}
# openssl 3.0's responder spins on a connection closed without a request: probe it with a real query
if [ "${1:-ocsp}" = ocsp ]; then
  iniciar ocsp "openssl ocsp -issuer clase2.crt -cert firmante.crt -url http://localhost:3181/ -noverify" \
    openssl ocsp -index db/index.txt -port 3181 -rsigner ocsp.crt -rkey ocsp.key -CA clase2.crt -ignore_err
fi
if [ "${1:-crl}" = crl ]; then
  ln -sf "$PWD/clase2.crl" $D/crl/clase2.crl
  iniciar crl "(exec 3<>/dev/tcp/127.0.0.1/3182)" /usr/bin/python3 -m http.server --bind 127.0.0.1 -d $D/crl 3182
fi
