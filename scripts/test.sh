#!/bin/bash
# Builds the program, the stand-ins and the tests, starts the services they need, and runs every
# test under Xvfb (the tests open the program's windows). Ends with "n passed, m failed".
set -euo pipefail
ROOT="$(cd "$(dirname "$0")/.." && pwd)"
dotnet build "$ROOT/stubs/SqlServerStandIn/SqlServerStandIn.vbproj" -nologo -v:q
dotnet build "$ROOT/stubs/Smtp/Smtp.vbproj" -nologo -v:q
dotnet build "$ROOT/tests/LORVAREL.Tests/LORVAREL.Tests.vbproj" -nologo -v:q
bash "$ROOT/scripts/services.sh"
cd "$ROOT/tests/LORVAREL.Tests/bin/Debug/net48"
export MONO_IOMAP=all
xvfb-run -a -s "-screen 0 1280x1024x24" mono LORVAREL.Tests.exe "$@"
