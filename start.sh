#!/usr/bin/env bash
# Builds and starts the editor under Mono, with the stand-in tables installed, inside Xvfb when there
# is no display. The user tables go under $USERPROFILE (this machine's $HOME when it is unset).
set -euo pipefail
cd "$(dirname "$0")"
dotnet build src/HKIMEditor.vbproj -nologo -v q
stubs/install-tables.sh
export MONO_IOMAP=all USERPROFILE="${USERPROFILE:-$HOME}"
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a -s "-screen 0 1280x1024x24" sh -c 'openbox & exec mono src/bin/Debug/net48/HKIMEditor.exe'
fi
exec mono src/bin/Debug/net48/HKIMEditor.exe
