#!/usr/bin/env bash
# Starts the stand-in NTP server (chrony, chrony.conf) on 127.0.0.1:123, replacing the real NTP server.
# -x: chronyd leaves the system clock alone (works in a container).
set -euo pipefail
cd "$(dirname "$0")"
D=/tmp/ixvavel-stubs; mkdir -p $D
[ -f $D/ntp.pid ] && kill "$(cat $D/ntp.pid)" 2>/dev/null && sleep 0.5 || true
chronyd -x -u root -f "$PWD/chrony.conf" -l $D/ntp.log
for i in $(seq 50); do
  /usr/bin/python3 -c '
import socket; s = socket.socket(socket.AF_INET, socket.SOCK_DGRAM); s.settimeout(0.2)
s.sendto(b"\x1b" + 47 * b"\0", ("127.0.0.1", 123)); s.recv(48)' 2>/dev/null && exit 0
  sleep 0.1
done
echo "ntp stand-in did not start (see $D/ntp.log)" >&2; exit 1
