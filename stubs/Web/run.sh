#!/bin/bash
# Serves ZENLARA's web services locally (this machine, as root; not for CI):
# nominatim.openstreetmap.org and api.timezonedb.com -> 127.0.0.1 in /etc/hosts, a local CA
# (stubs/Web/cert, git-ignored) trusted system-wide and by Mono, socat TLS on 127.0.0.1:443 ->
# the Web stand-in on 127.0.0.1:8088 (plain HTTP; push target: http://127.0.0.1:8088/<topic>).
# Run: stubs/Web/run.sh [port]   (foreground; Ctrl-C or kill stops socat and the server)
set -euo pipefail
cd "$(dirname "$0")"
PORT="${1:-8088}"
NAMES=(nominatim.openstreetmap.org api.timezonedb.com)

hosts() { for n in "${NAMES[@]}"; do
  grep -qE "^127\.0\.0\.1[[:space:]](.*[[:space:]])?$n([[:space:]]|$)" /etc/hosts || echo "127.0.0.1 $n" >> /etc/hosts
done; }
hosts

mkdir -p cert && cd cert
if [ ! -s ca.crt ]; then
  openssl req -x509 -newkey rsa:2048 -nodes -sha256 -days 3650 -keyout ca.key -out ca.crt \
    -subj "/CN=ZENLARA local test CA" \
    -addext "basicConstraints=critical,CA:TRUE" -addext "keyUsage=critical,keyCertSign,cRLSign" 2>/dev/null
  rm -f server.pem
fi
if [ ! -s server.pem ]; then
  openssl req -newkey rsa:2048 -nodes -sha256 -keyout server.key -out server.csr -subj "/CN=${NAMES[0]}" 2>/dev/null
  printf 'basicConstraints=CA:FALSE\nkeyUsage=critical,digitalSignature,keyEncipherment\nextendedKeyUsage=serverAuth\nsubjectAltName=%s\n' \
    "$(printf 'DNS:%s,' "${NAMES[@]}" | sed 's/,$//')" > server.ext
  openssl x509 -req -in server.csr -CA ca.crt -CAkey ca.key -CAcreateserial -days 825 -sha256 \
    -extfile server.ext -out server.crt 2>/dev/null
  cat server.crt server.key > server.pem
fi
SYS_CA=/usr/local/share/ca-certificates/zenlara-local-ca.crt
if ! cmp -s ca.crt "$SYS_CA"; then
  cp ca.crt "$SYS_CA"
  update-ca-certificates >/dev/null   # Debian's mono-keystore hook runs cert-sync
fi
# Make sure Mono's store (DER files in /usr/share/.mono/certs/Trust) has it even if the hook did not run.
openssl x509 -in ca.crt -outform DER -out ca.der
in_mono() { for f in /usr/share/.mono/certs/Trust/*.cer; do cmp -s ca.der "$f" && return 0; done; return 1; }
in_mono || cert-sync /etc/ssl/certs/ca-certificates.crt >/dev/null
in_mono || { echo "CA not in Mono's store" >&2; exit 1; }
cd ..

EXE=bin/Debug/net48/Web.exe
if [ ! -f "$EXE" ] || [ Web.vb -nt "$EXE" ] || [ Web.vbproj -nt "$EXE" ]; then
  dotnet build Web.vbproj -nologo -v q
fi

if ss -ltn | grep -qE '[:.]443[[:space:]]'; then echo "port 443 is already in use" >&2; exit 1; fi
socat "openssl-listen:443,bind=127.0.0.1,reuseaddr,fork,cert=$PWD/cert/server.pem,verify=0" "tcp:127.0.0.1:$PORT" &
SOCAT=$!
mono "$EXE" "$PORT" &
SERVER=$!
# Something else on this machine has been seen rewriting /etc/hosts; put the names back while running.
( while sleep 5; do hosts; done ) &
WATCH=$!
trap 'kill $SOCAT $SERVER $WATCH 2>/dev/null' EXIT
trap 'exit 130' INT TERM
echo "TLS on 127.0.0.1:443 (socat pid $SOCAT) -> server pid $SERVER on http://127.0.0.1:$PORT"
wait $SERVER
