#!/usr/bin/env bash
# Stand-in for the site controller, written for this project: starts it in the foreground.
#
#   stubs/SiteController/start.sh            # serves https://localhost:8443/ from a fresh copy of data/
#   SITECTL_PORT=9443 stubs/SiteController/start.sh &
#   SITECTL_DATA=/some/folder stubs/SiteController/start.sh   # serve (and modify) that folder in place
#
# Settings (environment):
#   SITECTL_PORT          port on localhost (127.0.0.1 and ::1), default 8443
#   SITECTL_DATA          data folder; when unset, data/ is copied to .work/data-PORT on every start,
#                         so each run starts from the shipped data and tracked files are never changed
#   SITECTL_IDLE_MINUTES  idle minutes before a cookie dies ("no credential"), default 60
#
# Once per checkout it makes a throw-away CA and a certificate for DNS:localhost in .certs/
# (git-ignored); on every start it makes sure that CA is trusted by the system and by Mono
# (update-ca-certificates, cert-sync), and builds the server when a source is newer than the exe.
# Log on to site "localhost:PORT" (not 127.0.0.1: the certificate names localhost only).
set -euo pipefail

here="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
certs="$here/.certs"
port="${SITECTL_PORT:-8443}"
pfx_password="sitectl"

# Parallel starts (several ports) share the certificates and the build: one at a time here.
mkdir -p "$here/.work"
exec 9>"$here/.work/start.lock"
flock 9

# --- certificates (once) --------------------------------------------------------------------
if [[ ! -s "$certs/server.pfx" || ! -s "$certs/ca.crt" ]]; then
    rm -rf "$certs"
    mkdir -p "$certs"
    openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -sha256 \
        -subj "/CN=SiteController stand-in test CA $(date +%Y%m%d%H%M%S)" \
        -addext "basicConstraints=critical,CA:TRUE" -addext "keyUsage=critical,keyCertSign,cRLSign" \
        -keyout "$certs/ca.key" -out "$certs/ca.crt" 2>/dev/null
    openssl req -newkey rsa:2048 -nodes -sha256 -subj "/CN=localhost" \
        -keyout "$certs/server.key" -out "$certs/server.csr" 2>/dev/null
    printf '%s\n' "basicConstraints=CA:FALSE" "keyUsage=critical,digitalSignature,keyEncipherment" \
        "extendedKeyUsage=serverAuth" "subjectAltName=DNS:localhost" > "$certs/server.ext"
    openssl x509 -req -in "$certs/server.csr" -CA "$certs/ca.crt" -CAkey "$certs/ca.key" -CAcreateserial \
        -days 825 -sha256 -extfile "$certs/server.ext" -out "$certs/server.crt" 2>/dev/null
    # Mono 6.8 reads only the old PKCS#12 algorithms.
    openssl pkcs12 -export -legacy -inkey "$certs/server.key" -in "$certs/server.crt" -certfile "$certs/ca.crt" \
        -passout "pass:$pfx_password" -out "$certs/server.pfx" 2>/dev/null \
    || openssl pkcs12 -export -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1 \
        -inkey "$certs/server.key" -in "$certs/server.crt" -certfile "$certs/ca.crt" \
        -passout "pass:$pfx_password" -out "$certs/server.pfx"
fi

# --- trust the CA (system store and Mono's store) -------------------------------------------
trusted=/usr/local/share/ca-certificates/sitecontroller-standin-ca.crt
if ! cmp -s "$certs/ca.crt" "$trusted" || [[ ! -f "$certs/.mono-synced" ]]; then
    cp "$certs/ca.crt" "$trusted"
    update-ca-certificates >/dev/null 2>&1
    cert-sync --quiet /etc/ssl/certs/ca-certificates.crt >/dev/null 2>&1 || cert-sync /etc/ssl/certs/ca-certificates.crt >/dev/null
    touch "$certs/.mono-synced"
fi

# --- build when needed ----------------------------------------------------------------------
exe="$here/bin/Release/net48/SiteController.exe"
if [[ ! -f "$exe" ]] || [[ -n "$(find "$here" -maxdepth 1 \( -name '*.vb' -o -name '*.vbproj' \) -newer "$exe")" ]]; then
    dotnet build "$here/SiteController.vbproj" -c Release -nologo -v quiet >&2
fi
flock -u 9
exec 9>&-

# --- data folder ----------------------------------------------------------------------------
if [[ -n "${SITECTL_DATA:-}" ]]; then
    data="$SITECTL_DATA"
else
    data="$here/.work/data-$port"
    rm -rf "$data"
    cp -r "$here/data" "$data"
fi

exec mono "$exe" --port "$port" --data "$data" --pfx "$certs/server.pfx" --pfx-password "$pfx_password"
