#!/bin/sh
# Stand-in set-up, not part of the program: the local certificates that let the SefazLocal
# stand-in answer on https for the hosts the code names (hosts.txt), for runs and tests on this
# machine only. Makes once a local certificate authority (ca.pem, kept per user outside the checkout, so that
# every checkout of the machine shares the one authority Mono trusts) and a server certificate for
# every host of hosts.txt signed by it (made again when the list changes), writes the server
# certificate with its key as PKCS#12 (~/.config/.mono/httplistener/<port>.pfx, no password, in the
# SHA1/3DES form Mono reads), which SefazLocal's https listeners are given, and adds the authority to the current user's
# Mono trust store (cert-sync --user), so the program's HttpWebRequest accepts the server
# certificate with no policy error.
# Usage: stubs/SefazLocal/tls-setup.sh      (SEFAZ_HTTPS_PORT=... for another port than 443)
set -e
HERE=$(cd "$(dirname "$0")" && pwd)
PORT=${SEFAZ_HTTPS_PORT:-443}
DIR=${SEFAZ_TLS_DIR:-${XDG_CONFIG_HOME:-$HOME/.config}/sefazlocal-tls}
MONO=${XDG_CONFIG_HOME:-$HOME/.config}/.mono/httplistener
mkdir -p "$DIR" "$MONO"

SAN=$(sed 's/#.*//' "$HERE/hosts.txt" | awk 'NF { printf "%sDNS:%s", (n++ ? "," : ""), $1 }')

if [ ! -f "$DIR/ca.pem" ]; then
    openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/O=SefazLocal/CN=SefazLocal CA de teste $(date +%s)" \
        -addext "basicConstraints=critical,CA:TRUE" -addext "keyUsage=critical,keyCertSign,cRLSign" \
        -keyout "$DIR/ca.key" -out "$DIR/ca.pem" 2>/dev/null
    rm -f "$DIR/server.pem"
fi
if [ ! -f "$DIR/server.pem" ] || [ "$(cat "$DIR/server.san" 2>/dev/null)" != "$SAN" ]; then
    openssl req -newkey rsa:2048 -nodes -subj "/O=SefazLocal/CN=SefazLocal" \
        -keyout "$DIR/server.key" -out "$DIR/server.csr" 2>/dev/null
    printf 'subjectAltName=%s\nextendedKeyUsage=serverAuth\nbasicConstraints=CA:FALSE\n' "$SAN" > "$DIR/server.ext"
    openssl x509 -req -in "$DIR/server.csr" -CA "$DIR/ca.pem" -CAkey "$DIR/ca.key" -CAcreateserial -days 825 \
        -extfile "$DIR/server.ext" -out "$DIR/server.pem" 2>/dev/null
    echo "$SAN" > "$DIR/server.san"
fi
openssl pkcs12 -export -certpbe PBE-SHA1-3DES -keypbe PBE-SHA1-3DES -macalg sha1 -passout pass: \
    -in "$DIR/server.pem" -inkey "$DIR/server.key" -out "$MONO/$PORT.pfx"
cert-sync --quiet --user "$DIR/ca.pem" >/dev/null
echo "tls-setup: https certificate for the hosts of $HERE/hosts.txt on port $PORT (authority $DIR/ca.pem)"
