#!/usr/bin/env bash
# Builds the program, the Kernel32 stand-in and the tests, installs the stand-in tables, then runs
# the tests under Mono, inside Xvfb when there is no display.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build tests/HKIMEditor.Tests/HKIMEditor.Tests.vbproj -nologo -v q
stubs/install-tables.sh
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
run=(mono "$runner" tests/HKIMEditor.Tests/bin/Debug/net48/HKIMEditor.Tests.dll -noappdomain -parallel none "$@")
export MONO_IOMAP=all
# A window manager activates the dialogs, as on a desktop; the forms' Activated handlers need it.
if [ -z "${DISPLAY:-}" ]; then
  xvfb-run -a -s "-screen 0 1280x1024x24" sh -c 'openbox & exec "$@"' sh "${run[@]}"
else
  "${run[@]}"
fi
