#!/usr/bin/env bash
# Starts the stand-in SMTP server (smtp.py, aiosmtpd) on localhost:2525, replacing the real mail server.
set -euo pipefail
cd "$(dirname "$0")"
D=/tmp/ixvavel-stubs; mkdir -p $D/mail
[ -f $D/smtp.pid ] && kill "$(cat $D/smtp.pid)" 2>/dev/null && sleep 0.5 || true
nohup /usr/bin/python3 smtp.py >> $D/smtp.log 2>&1 &
echo $! > $D/smtp.pid
for i in $(seq 50); do
  (exec 3<>/dev/tcp/127.0.0.1/2525) 2>/dev/null && exit 0
  sleep 0.1
done
echo "smtp stand-in did not start (see $D/smtp.log)" >&2; exit 1
