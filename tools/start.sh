#!/usr/bin/env bash
# Starts the project's MariaDB with its database (if not running), builds, and starts DORVOLIO under Mono.
# Without a display, run it as: xvfb-run -a bash tools/start.sh
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
cd "$root"
bash tools/db.sh
dotnet build DORVOLIO/src/DORVOLIO.vbproj -nologo -v q
MONO_IOMAP=all exec mono DORVOLIO/src/bin/Debug/net48/DORVOLIO.exe
