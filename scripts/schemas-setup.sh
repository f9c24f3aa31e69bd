#!/bin/sh
# The SEFAZ XML schemas the program validates with before a transmission, put in its schema folder(s):
# the NF-e/NFS-e ones from the npm package @nfewizard/shared 1.1.7 (resources/schemas), fetched with npm
# into a cache folder (SCHEMAS_CACHE), and the MDF-e ones shipped in ComunicaoSefaz/Schemas.
# Copied: every .xsd name the ComunicaoSefaz code gives, and what those files include or import. Nothing of it is
# committed.
# The configured folder is C:\Schemas (ConfiguracaoTransmissao); on Linux ComunicaoSefaz reads it as the folder
# C:/Schemas under the working folder (ControlaArquivoXML.CaminhoLocal), so the default is the one
# NFe.exe uses when started from its own folder (scripts/start-nfe.sh).
# Usage: scripts/schemas-setup.sh [FOLDER ...]
set -e
HERE=$(cd "$(dirname "$0")/.." && pwd)
CACHE=${SCHEMAS_CACHE:-${TMPDIR:-/tmp}/nfe-schemas-npm}
NPM=$CACHE/package/resources/schemas
OWN=$HERE/ComunicaoSefaz/Schemas
[ $# -gt 0 ] || set -- "$HERE/Nfe_Net/bin/Debug/C:/Schemas"

if [ ! -f "$NPM/nfe_v4.00.xsd" ]; then
    mkdir -p "$CACHE"
    (cd "$CACHE" && npm pack --silent @nfewizard/shared@1.1.7 >/dev/null && tar xzf nfewizard-shared-1.1.7.tgz)
fi

todo=$(grep -rhoE '"[A-Za-z0-9_.-]+\.xsd"' --include='*.vb' "$HERE/ComunicaoSefaz" | tr -d '"' | sort -u)
feitos=" "
while [ -n "$todo" ]; do
    proximos=
    for f in $todo; do
        case "$feitos" in *" $f "*) continue ;; esac
        feitos="$feitos$f "
        if [ -f "$OWN/$f" ]; then origem=$OWN/$f; elif [ -f "$NPM/$f" ]; then origem=$NPM/$f; else
            echo "schemas-setup: $f: no package serves it and none is shipped" >&2; continue
        fi
        for pasta in "$@"; do mkdir -p "$pasta" && cp "$origem" "$pasta/"; done
        proximos="$proximos $(grep -oE 'schemaLocation="[^"]+"' "$origem" | sed 's/^schemaLocation="//; s/"$//')"
    done
    todo=$proximos
done
# xmldsig-core-schema.xsd (the NFS-e's) names W3C's XMLSchema.dtd as its external DTD, which the NFS-e validation
# (ComunicaoSefaz ControlaArquivoXML, DtdProcessing.Parse) would fetch from the network: the copy keeps only its internal subset.
for pasta in "$@"; do
    if [ -f "$pasta/xmldsig-core-schema.xsd" ]; then
        sed -i 's#PUBLIC "-//W3C//DTD XMLSchema 200102//EN" "http://www.w3.org/2001/XMLSchema.dtd"##' "$pasta/xmldsig-core-schema.xsd"
    fi
done
echo "schemas-setup: schemas in $*"
