#!/bin/bash
# Starts what the program needs beside it: CUPS with its PDF printer as the default printer (what
# the program prints lands as a PDF in ~/PDF), PostgreSQL (Debian's package) with the role and
# database of the SQL Server stand-in, and the stand-in itself (stubs/SqlServerStandIn) on
# 127.0.0.1:1433. With a company code and a financial-year start (e.g. SRRA8 2026) it also
# creates that company's databases from src/Database/schema.sql when they are missing.
# Run as root, or as a user who may start PostgreSQL and sudo to the postgres user.
set -euo pipefail
ROOT="$(cd "$(dirname "$0")/.." && pwd)"
SU="su postgres -c"; [ "$(id -u)" = 0 ] || SU="sudo -u postgres sh -c"

if command -v cupsd >/dev/null && [ "$(id -u)" = 0 ]; then
    pgrep -x cupsd >/dev/null || { /usr/sbin/cupsd; sleep 1; }
    lpstat -p PDF >/dev/null 2>&1 ||
        lpadmin -p PDF -v cups-pdf:/ -E -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null
    lpstat -d 2>/dev/null | grep -q PDF || lpadmin -d PDF
fi

if ! pg_lsclusters -h | grep -q online; then
    CLUSTER=$(pg_lsclusters -h | awk 'NR==1{print $1" "$2}')
    pg_ctlcluster $CLUSTER start
fi
# Every connection of the program is a session of the stand-in with its own PostgreSQL connection.
if [ "$($SU "psql -tAc 'show max_connections'")" -lt 300 ]; then
    $SU "psql -qc 'alter system set max_connections = 300'"
    pg_ctlcluster $(pg_lsclusters -h | awk 'NR==1{print $1" "$2}') restart
fi
$SU "psql -tAc \"select 1 from pg_roles where rolname='lorvarel'\"" | grep -q 1 ||
    $SU "psql -qc \"create role lorvarel login superuser password 'lorvarel'\""
$SU "psql -tAc \"select 1 from pg_database where datname='lorvarel'\"" | grep -q 1 ||
    $SU "createdb -O lorvarel lorvarel"

STANDIN="$ROOT/stubs/SqlServerStandIn/bin/Debug/net10.0/SqlServerStandIn.dll"
[ -f "$STANDIN" ] || dotnet build "$ROOT/stubs/SqlServerStandIn/SqlServerStandIn.vbproj" -nologo -v:q
if ! (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null; then
    nohup dotnet "$STANDIN" > "${TMPDIR:-/tmp}/sqlserver-standin.out" 2>&1 &
    for _ in $(seq 1 60); do (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null && break; sleep 0.5; done
fi

if [ $# -ge 2 ]; then
    CODE=${1^^}; Y=$2
    TRAN="$CODE${Y:2:2}$(printf %02d $(( (${Y:2:2} + 1) % 100 )))"
    if ! PGPASSWORD=lorvarel psql -h 127.0.0.1 -U lorvarel lorvarel -tAc "select 1 from pg_namespace where nspname=lower('$TRAN')" | grep -q 1; then
        dotnet "$STANDIN" --script "$ROOT/src/Database/schema.sql" \
            -v MAINDB=$CODE -v TRANDB=$TRAN -v REPDB=${CODE}REP -v BACKDB=${CODE}BACK
    fi
fi
