#!/usr/bin/env bash
# Builds the solution and runs every test project under Mono and Xvfb (the README's test command).
set -euo pipefail
cd "$(dirname "$0")/.."
if [ -x scripts/db-setup.sh ]; then bash scripts/db-setup.sh; fi
dotnet build Backend.sln -nologo -v q
# The SEFAZ schemas (npm), in the schema folder of NFe.exe and of the tests that validate with them.
sh scripts/schemas-setup.sh "$PWD/Nfe_Net/bin/Debug/C:/Schemas" "$PWD/tests/ComunicaoSefaz.Tests/bin/Debug/C:/Schemas"
# The DANFE printer's stand-in (stubs/UniDanfe) where the servers' tests look for it: C:\Unimake, the folder
# C:/Unimake under the test's working folder (Cytanex.NFE ImpressaoDANFE).
mkdir -p "tests/Servidores.Tests/bin/Debug/C:/Unimake" && cp stubs/UniDanfe/bin/Debug/unidanfe.exe "tests/Servidores.Tests/bin/Debug/C:/Unimake/"
# The local SQL Server stand-in (stubs/SqlServerLocal) that Nfe_Net.ini names, ended by its PID on exit.
sqlsrv=stubs/SqlServerLocal/bin/Debug/SqlServerLocal.exe
mono "$sqlsrv" &
sqlsrv_pid=$!
trap 'kill $sqlsrv_pid 2>/dev/null || true' EXIT
for i in 1 2 3 4 5 6 7 8 9 10; do (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null && break; sleep 0.5; done
# The servers' tests (tests/Servidores.Tests): a signing certificate in the database, the hosts the code names
# pointed at this machine, and the local certificate authority that Mono trusts.
bash scripts/cert-setup.sh
for h in www.google.com www.globo.com $(sed 's/#.*//' stubs/SefazLocal/hosts.txt); do
    grep -q "[[:space:]]$h\$" /etc/hosts || echo "127.0.0.1 $h" >> /etc/hosts
done
sh stubs/SefazLocal/tls-setup.sh
# The stand-in for Kernel32's ini calls (stubs/Kernel32) is found through this path by the test host.
export LD_LIBRARY_PATH="$PWD/stubs/Kernel32/bin${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
log=$(mktemp)
status=0
# Each test project runs from its bin folder: xunit's shadow copies (Mono's copies under /tmp, beside the bin
# ones in the same host) are off for the run; with them, BeltaRex.Tests at times met "Method has zero rva".
xvfb-run -a dotnet test Backend.sln --no-build -nologo -m:1 -- xUnit.ShadowCopy=false 2>&1 | tee "$log" || status=$?
# One closing line for all the test projects.
awk '/^(Passed|Failed)!/ { for (i = 1; i <= NF; i++) { if ($i == "Failed:") f += $(i+1); if ($i == "Passed:") p += $(i+1) } }
     END { printf "%d passed, %d failed\n", p, f }' "$log"
rm -f "$log"
exit $status
