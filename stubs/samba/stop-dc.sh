#!/usr/bin/env bash
# Stops the Samba AD DC that start-dc.sh started (the stand-in for the network's domain
# controller), by the PID it wrote; the provisioned directory stays for the next start.
set -euo pipefail
PID=${SELLETO_DC_DIR:-/var/tmp/selleto-dc}/run/samba.pid
[ -f "$PID" ] || exit 0
pid=$(cat "$PID")
kill "$pid" 2>/dev/null || true
for _ in $(seq 30); do
    kill -0 "$pid" 2>/dev/null || exit 0
    sleep 1
done
echo "samba ($pid) did not stop" >&2
exit 1
