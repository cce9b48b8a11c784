#!/bin/bash
# Sets up the web stand-in (update site https://www.updates.example, tracker https://www.tracker.example)
# on this machine, as root: hosts entries, a self-signed certificate for both, trusted by Mono, the build.
#   setup.sh                              set up and build only
#   setup.sh <update-folder> [tasks-file] set up, build and start it in the background
#                                         (tasks default: bin/tasks.txt here)
#   setup.sh stop                         stop the one started here
set -e
here=$(cd "$(dirname "$0")" && pwd)
bin=$here/bin
pidfile=$bin/webstandin.pid
stop() { [ -f "$pidfile" ] && kill "$(cat "$pidfile")" 2>/dev/null; rm -f "$pidfile"; }
if [ "$1" = stop ]; then stop; exit 0; fi
for h in www.updates.example www.tracker.example; do
  grep -qE "^127\.0\.0\.1[[:space:]]+$h\$" /etc/hosts || echo "127.0.0.1 $h" >> /etc/hosts
done
mkdir -p "$bin"
if [ ! -f "$bin/webstandin.pfx" ]; then
  openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj /CN=www.updates.example \
    -addext subjectAltName=DNS:www.updates.example,DNS:www.tracker.example -keyout "$bin/webstandin.key" -out "$bin/webstandin.crt" 2>/dev/null
  # Mono reads only the older PKCS#12 encryption.
  openssl pkcs12 -export -in "$bin/webstandin.crt" -inkey "$bin/webstandin.key" -out "$bin/webstandin.pfx" -passout pass: \
    -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1
fi
# Trusted on every run, so this checkout's certificate is the one trusted; cert-sync puts it in Mono's
# store (update-ca-certificates skips a replaced file).
cp "$bin/webstandin.crt" /usr/local/share/ca-certificates/arsenic-webstandin.crt
update-ca-certificates >/dev/null 2>&1
cert-sync --quiet /etc/ssl/certs/ca-certificates.crt
dotnet build "$here/WebStandIn.vbproj" -nologo -v q -clp:NoSummary
if [ -n "$1" ]; then
  stop
  nohup mono "$bin/Debug/net48/WebStandIn.exe" "$1" "$bin/webstandin.pfx" "${2:-$bin/tasks.txt}" > "$bin/webstandin.log" 2>&1 &
  echo $! > "$pidfile"
  sleep 1
  cat "$bin/webstandin.log"
fi
