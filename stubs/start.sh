#!/usr/bin/env bash
# Starts the stand-ins. The receipt printer (a device, not rebuilt here): cupsd with a raw queue
# "Bondrucker" on socket://127.0.0.1:9100, and socat listening there, which appends every byte
# that a print job sends to stubs/out/Bondrucker.bin. The SQL Server stand-in in SqlServer/.
# Installs what is missing; running it again leaves what already runs as it is.
set -e
cd "$(dirname "$0")"
missing=""
command -v cupsd >/dev/null || missing="$missing cups"
command -v socat >/dev/null || missing="$missing socat"
if [ -n "$missing" ]; then
    apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $missing >/dev/null
fi
mkdir -p out
touch out/Bondrucker.bin
if ! pgrep -f "TCP-LISTEN:9100" >/dev/null; then
    setsid socat -u TCP-LISTEN:9100,bind=127.0.0.1,fork,reuseaddr \
        "OPEN:$PWD/out/Bondrucker.bin,creat,append" </dev/null >/dev/null 2>&1 &
fi
pgrep -x cupsd >/dev/null || cupsd
for _ in $(seq 50); do lpstat -r >/dev/null 2>&1 && break; sleep 0.2; done
lpstat -p Bondrucker >/dev/null 2>&1 ||
    lpadmin -p Bondrucker -E -v socket://127.0.0.1:9100 -m raw
echo "printer stand-in: queue Bondrucker -> $PWD/out/Bondrucker.bin"

# SQL Server stand-in (SqlServer/Program.vb), on 127.0.0.1,1433
if ! pgrep -f SqlServer.dll >/dev/null; then
    dotnet build SqlServer -v q -nologo -clp:NoSummary
    setsid dotnet SqlServer/bin/Debug/net10.0/SqlServer.dll 1433 </dev/null >out/SqlServer.log 2>&1 &
fi
for _ in $(seq 100); do (echo >/dev/tcp/127.0.0.1/1433) 2>/dev/null && break; sleep 0.2; done
echo "SQL Server stand-in: Server=127.0.0.1,1433 -> $PWD/out/receipt.db"
