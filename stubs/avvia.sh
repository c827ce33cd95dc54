#!/usr/bin/env bash
# Avvia EasyZ4RTD2 (con "test": esegue i test) con i sostituti di stubs/: lo strumento
# (stubs/Strumento) su una coppia di pseudo-terminali, il programma su $PORTA (/dev/ttyUSB0),
# e il server della versione più recente (stubs/aggiornamento) su 127.0.0.1.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build tests -nologo -v q
dotnet build stubs/Strumento -nologo -v q
tmp=$(mktemp -d)
trap 'kill $(jobs -p) 2>/dev/null || true; rm -rf "$tmp" "$PORTA"' EXIT
PORTA=${PORTA:-/dev/ttyUSB0}
socat pty,raw,echo=0,link="$PORTA" pty,raw,echo=0,link="$tmp/strumento" &
while [ ! -e "$PORTA" ] || [ ! -e "$tmp/strumento" ]; do sleep 0.1; done
exec 3<>"$PORTA" 4<>"$tmp/strumento"
sed 's|^.*dll="MonoPosixHelper".*$|<dllmap dll="MonoPosixHelper"><dllentry dll="libc.so.6" name="set_signal" target="isatty"/></dllmap>\n&|' /etc/mono/config > "$tmp/config"
python3 -m http.server 8765 --bind 127.0.0.1 --directory stubs/aggiornamento >/dev/null 2>&1 &
export MONO_CONFIG=$tmp/config STRUMENTO_PORTA=$tmp/strumento STRUMENTO_EXE=$PWD/stubs/Strumento/bin/Debug/net48/Strumento.exe
if [ "${1:-}" = test ]; then
    runner=${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
    HOME=$tmp xvfb-run -a mono "$runner" tests/bin/Debug/net48/EasyZ4RTD2.Tests.dll -parallel none -noshadow
else
    mono "$STRUMENTO_EXE" "$STRUMENTO_PORTA" "${@:-5}" &
    if [ -n "${DISPLAY:-}" ]; then mono src/bin/Debug/net48/EasyZ4RTD2.exe; else xvfb-run -a mono src/bin/Debug/net48/EasyZ4RTD2.exe; fi
fi
