#!/usr/bin/env bash
# Starts the stand-in RA web service (ra.py) on https://ra.firmadigital.example/ (port 443), replacing the real RA.
# The custodial user's OTP is RA_OTP from the environment (default 123456).
set -euo pipefail
cd "$(dirname "$0")"
D=/tmp/ixvavel-stubs; mkdir -p $D
[ -f $D/ra.pid ] && kill "$(cat $D/ra.pid)" 2>/dev/null && sleep 0.5 || true
RA_OTP="${RA_OTP:-123456}" nohup /usr/bin/python3 ra.py >> $D/ra.log 2>&1 &
echo $! > $D/ra.pid
for i in $(seq 50); do
  (exec 3<>/dev/tcp/127.0.0.1/443) 2>/dev/null && exit 0
  sleep 0.1
done
echo "ra stand-in did not start (see $D/ra.log)" >&2; exit 1
