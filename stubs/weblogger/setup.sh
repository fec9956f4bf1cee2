#!/bin/bash
# Stand-in for the station's web logger server (a server that commands other
# machines, which is not rebuilt here): makes a local test CA and a "localhost"
# server certificate in certs/, and adds the CA to the system and Mono trust
# stores. Idempotent. Run as root.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
certs=$here/certs
trusted=/usr/local/share/ca-certificates/k8055rc-test-ca.crt
mkdir -p "$certs" "$here/data" "$here/downloads"
cd "$certs"

if [ ! -s ca.pem ] || [ ! -s ca.key ]; then
    echo "making test CA"
    openssl req -x509 -newkey rsa:2048 -nodes -sha256 -days 3650 \
        -keyout ca.key -out ca.pem -subj "/CN=K8055RC web logger test CA" \
        -addext "basicConstraints=critical,CA:TRUE" \
        -addext "keyUsage=critical,keyCertSign,cRLSign" 2>/dev/null
    rm -f server.pem server.key
fi

if [ ! -s server.pem ] || [ ! -s server.key ] || ! openssl verify -CAfile ca.pem server.pem >/dev/null 2>&1; then
    echo "making server certificate for localhost"
    openssl req -newkey rsa:2048 -nodes -sha256 -keyout server.key -out server.csr \
        -subj "/CN=localhost" 2>/dev/null
    printf '%s\n' "subjectAltName=DNS:localhost" "basicConstraints=CA:FALSE" \
        "keyUsage=critical,digitalSignature,keyEncipherment" "extendedKeyUsage=serverAuth" > server.ext
    openssl x509 -req -sha256 -days 825 -in server.csr -CA ca.pem -CAkey ca.key \
        -CAcreateserial -out server.pem -extfile server.ext 2>/dev/null
    rm -f server.csr server.ext
    chmod 600 server.key ca.key
fi

if ! cmp -s ca.pem "$trusted"; then
    echo "adding test CA to the system trust store"
    cp ca.pem "$trusted"
    update-ca-certificates
fi
# Mono keeps a store of its own; syncing it is quick, so it is done every time.
if command -v cert-sync >/dev/null; then
    cert-sync --quiet /etc/ssl/certs/ca-certificates.crt
else
    echo "WARNING: cert-sync not found (install ca-certificates-mono); Mono will not trust the CA" >&2
fi
echo "certificates ready in $certs"
