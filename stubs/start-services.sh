#!/usr/bin/env bash
# Starts the stand-in servers on localhost unless they already run: the web logger (https :443,
# http :80) and Debian's aiosmtpd as the SMTP server (:25). Their output goes to stubs/run/:
# weblogger.log, and smtp.log with every mail that the SMTP stand-in receives. One that listens
# but writes its output elsewhere (started from another checkout) is stopped and started from here.
set -e
here=$(cd "$(dirname "$0")" && pwd)
logs=$here/run
mkdir -p "$logs"
listening() { ss -ltn "sport = :$1" | grep -q LISTEN; }
stop_foreign() {
    pid=$(ss -ltnpH "sport = :$1" | grep -o 'pid=[0-9]*' | head -1 | cut -d= -f2)
    if [ -n "$pid" ] && [ "$(readlink "/proc/$pid/fd/1")" != "$2" ]; then
        kill "$pid"
        for i in $(seq 50); do listening "$1" || break; sleep 0.1; done
    fi
}
stop_foreign 443 "$logs/weblogger.log"
stop_foreign 25 "$logs/smtp.log"
bash "$here/weblogger/setup.sh" >/dev/null
if ! listening 443; then
    nohup python3 "$here/weblogger/weblogger.py" >"$logs/weblogger.log" 2>&1 &
fi
if ! listening 25; then
    nohup /usr/bin/python3 -u -m aiosmtpd -n -l localhost:25 >"$logs/smtp.log" 2>&1 &
fi
for port in 443 80 25; do
    for i in $(seq 50); do listening $port && break; sleep 0.1; done
done
