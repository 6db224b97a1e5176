#!/bin/bash
# Builds and starts the program on this desktop (under Xvfb where there is no display), with
# PostgreSQL and the SQL Server stand-in, in its run-time folder (the build output).
set -euo pipefail
ROOT="$(cd "$(dirname "$0")/.." && pwd)"
dotnet build "$ROOT/src/LORVAREL.vbproj" -nologo -v:q
dotnet build "$ROOT/stubs/SqlServerStandIn/SqlServerStandIn.vbproj" -nologo -v:q
RUN="$ROOT/src/bin/Debug/net48"
CODE=$(head -1 "$RUN/jewellers.txt" | tr -d '\r' | cut -c13- | tr -d ' ')
YEAR=$(date +%Y); [ "$(date +%-m)" -le 3 ] && YEAR=$((YEAR - 1))
if [ -n "$CODE" ]; then bash "$ROOT/scripts/services.sh" "$CODE" "$YEAR"; else bash "$ROOT/scripts/services.sh"; fi
cd "$RUN"
export MONO_IOMAP=all SKID=${SKID:-PC0001}
if [ -n "${DISPLAY:-}" ]; then exec mono LORVAREL.exe; else exec xvfb-run -a -s "-screen 0 1024x768x24" mono LORVAREL.exe; fi
