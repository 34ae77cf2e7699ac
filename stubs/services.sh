#!/usr/bin/env bash
# Starts every stand-in service of stubs/ on this machine (see README): points ra.firmadigital.example
# at 127.0.0.1, makes the system and Mono trust the stand-in CA, then runs each stubs/*/start.sh.
set -euo pipefail
cd "$(dirname "$0")"
mkdir -p /tmp/ixvavel-stubs
grep -q "ra.firmadigital.example" /etc/hosts || echo "127.0.0.1 ra.firmadigital.example" >> /etc/hosts
if ! cmp -s pki/raiz.crt /usr/local/share/ca-certificates/ixvavel-raiz.crt; then
  cp pki/raiz.crt /usr/local/share/ca-certificates/ixvavel-raiz.crt
  update-ca-certificates > /dev/null
  cert-sync --quiet /etc/ssl/certs/ca-certificates.crt
fi
for s in */start.sh; do bash "$s"; done
