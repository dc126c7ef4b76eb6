#!/usr/bin/env bash
# Starts ZALVERO the way a user would: prepares the machine (stubs/setup.sh: packages, PostgreSQL,
# web stand-in), builds the program and runs it under Mono with /dev=true, the browser stand-in
# first on PATH. Without a display ($DISPLAY unset) it runs under Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
bash stubs/setup.sh
dotnet build src/ZALVERO.vbproj -nologo -v q
export PATH="$PWD/stubs/bin:$PATH" MONO_IOMAP=all
cd src/bin/Debug/net48
if [ -n "${DISPLAY:-}" ]; then exec mono ZALVERO.exe /dev=true; fi
exec xvfb-run -a -s "-screen 0 1600x1000x24" mono ZALVERO.exe /dev=true
