#!/bin/sh
# Starts the main program (NFe.exe, edition FENRAVAN) on this machine:
#   1. MariaDB with database nfe (scripts/db-setup.sh) and a test signing certificate stored in it
#      (scripts/cert-setup.sh),
#   2. the local stand-ins for the SEFAZ services, the IBPT API, the licence service and the update
#      service (stubs/SefazLocal), when built; the hosts the code names (licence service, the two hosts
#      pinged before a transmission, the https hosts of stubs/SefazLocal/hosts.txt: MDF-e, consulta
#      cadastro, IBPT, update service) are pointed at 127.0.0.1 in /etc/hosts for the run, with a local
#      certificate Mono trusts for the https ones (stubs/SefazLocal/tls-setup.sh); the update
#      service's FTP download is served by vsftpd from the same versions folder (SEFAZ_VERSIONS,
#      <version>.zip files; stubs/SefazLocal/ftp-setup.sh),
#   3. the local SQL Server stand-in (stubs/SqlServerLocal) on 127.0.0.1:1433, handing on to MariaDB:
#      Nfe_Net.ini names TipoBanco=SQLSERVER (the FENRAVAN edition's SqlClient classes),
#   4. the DANFE printer's stand-in (stubs/UniDanfe, unidanfe.exe) where the program looks for it,
#      C:\Unimake, which on Linux is the folder C:/Unimake beside the exe (Cytanex.NFE ImpressaoDANFE),
#   5. NFe.exe under Xvfb with Mono, from its own folder (the ini, ConfiguracaoSoma.txt and
#      UniNfeConfig.xml are read beside the exe).
# Usage: scripts/start-nfe.sh            (NFE_EXE=... to run another build)
set -e

HERE=$(cd "$(dirname "$0")/.." && pwd)
EXE=${NFE_EXE:-$HERE/Nfe_Net/bin/Debug/NFe.exe}
SQLSRV=${SQLSERVER_EXE:-$HERE/stubs/SqlServerLocal/bin/Debug/SqlServerLocal.exe}
STUB=${SEFAZ_EXE:-$HERE/stubs/SefazLocal/bin/Debug/SefazLocal.exe}
DANFE=${UNIDANFE_EXE:-$HERE/stubs/UniDanfe/bin/Debug/unidanfe.exe}
DATA=$HERE/Nfe_Net

sh "$HERE/scripts/db-setup.sh"
sh "$HERE/scripts/cert-setup.sh"

if [ ! -f "$EXE" ]; then
    echo "start-nfe: $EXE not built (dotnet build Nfe_Net/NfeNet.vbproj)" >&2
    exit 1
fi
DIR=$(dirname "$EXE")
sh "$HERE/scripts/schemas-setup.sh" "$DIR/C:/Schemas" || echo "start-nfe: no SEFAZ schemas" >&2

# The data files the start reads beside the exe, when the build did not copy them.
for f in Nfe_Net.ini ConfiguracaoSoma.txt UniNfeConfig.xml; do
    [ -f "$DIR/$f" ] || cp "$DATA/$f" "$DIR/$f"
done

if [ -f "$DANFE" ]; then
    mkdir -p "$DIR/C:/Unimake" && cp "$DANFE" "$DIR/C:/Unimake/unidanfe.exe"
else
    echo "start-nfe: $DANFE not built; no DANFE is written" >&2
fi

STUB_PID=
SQLSRV_PID=
# Both stand-ins end with this script, each by its own PID.
trap 'kill $STUB_PID $SQLSRV_PID 2>/dev/null || true' EXIT INT TERM
if [ -f "$SQLSRV" ]; then
    mono "$SQLSRV" &
    SQLSRV_PID=$!
    sleep 2
else
    echo "start-nfe: $SQLSRV not built; no SQL Server on 127.0.0.1:1433" >&2
fi

if [ -f "$STUB" ]; then
    # Fixed in the code: the licence service host (Cytanex.NFE ControleBloqueioNFe), the hosts pinged
    # before a transmission (ComunicaoSefaz Utilitarios.InternetConectada) and the https hosts of hosts.txt.
    for h in www.servicobloqueio.example www.google.com www.globo.com \
             $(sed 's/#.*//' "$HERE/stubs/SefazLocal/hosts.txt"); do
        grep -q "[[:space:]]$h\$" /etc/hosts 2>/dev/null || echo "127.0.0.1 $h" >> /etc/hosts || true
    done
    sh "$HERE/stubs/SefazLocal/tls-setup.sh" || echo "start-nfe: no https for the stand-in" >&2
    VERSOES=${SEFAZ_VERSIONS:-$HERE/stubs/SefazLocal/ftp/Atualizacao}
    sh "$HERE/stubs/SefazLocal/ftp-setup.sh" "$VERSOES" || echo "start-nfe: no FTP for the update service" >&2
    mono "$STUB" --data "${SEFAZ_DATA:-$HERE/stubs/SefazLocal/data}" --versions "$VERSOES" &
    STUB_PID=$!
    sleep 1
else
    echo "start-nfe: $STUB not built; SEFAZ services unavailable" >&2
fi

cd "$DIR"
# The program reads numbers and dates the Brazilian way.
LANG=pt_BR.UTF-8 xvfb-run -a mono "$EXE"
