#!/usr/bin/env bash
# Avvia EasyZ4RTD2 (con "test": esegue i test) con i sostituti di stubs/.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build tests -nologo -v q
tmp=$(mktemp -d)
trap 'kill $(jobs -p) 2>/dev/null || true; rm -rf "$tmp"' EXIT
if [ "${1:-}" = test ]; then
    runner=${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
    HOME=$tmp xvfb-run -a mono "$runner" tests/bin/Debug/net48/EasyZ4RTD2.Tests.dll -parallel none -noshadow
elif [ -n "${DISPLAY:-}" ]; then
    mono src/bin/Debug/net48/EasyZ4RTD2.exe
else
    xvfb-run -a mono src/bin/Debug/net48/EasyZ4RTD2.exe
fi
