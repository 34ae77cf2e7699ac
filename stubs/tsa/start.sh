#!/usr/bin/env bash
# Starts the stand-in TSA (tsa.py) on http://localhost:3180/tsa, replacing the real TSA.
# Basic auth is off unless TSA_USER (and TSA_PASSWORD, default "tsa") are set in the environment.
set -euo pipefail
cd "$(dirname "$0")"
D=/tmp/ixvavel-stubs; mkdir -p $D
[ -f $D/tsa.pid ] && kill "$(cat $D/tsa.pid)" 2>/dev/null && sleep 0.5 || true
nohup /usr/bin/python3 tsa.py >> $D/tsa.log 2>&1 &
echo $! > $D/tsa.pid
for i in $(seq 50); do
  (exec 3<>/dev/tcp/127.0.0.1/3180) 2>/dev/null && exit 0
  sleep 0.1
done
echo "tsa stand-in did not start (see $D/tsa.log)" >&2; exit 1
