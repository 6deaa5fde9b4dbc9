#!/usr/bin/env bash
# bash run.sh test   builds the program, the stand-ins in stubs/ and the tests, and runs the tests.
# bash run.sh start  builds, starts the modem stand-in on a pseudo-terminal linked at $PORT
#                    (default /dev/ttyUSB0, where the port list finds it) and the program on it.
# Both preload stubs/ptyserial.c so that Mono opens the pseudo-terminal as a serial port, and use
# $DISPLAY, or an Xvfb that they start when none is set. What they start ends with them.
set -eu
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build src -nologo -v q -clp:ErrorsOnly
dotnet build stubs/Modem -nologo -v q -clp:ErrorsOnly
mkdir -p stubs/bin
gcc -shared -fPIC -O2 -o stubs/bin/libptyserial.so stubs/ptyserial.c -ldl
trap 'kill $(jobs -p) 2>/dev/null || true' EXIT
if [ -z "${DISPLAY:-}" ]; then
  Xvfb :97 -screen 0 1024x768x24 -nolisten tcp >/dev/null 2>&1 &
  export DISPLAY=:97
  sleep 1
fi
preload="$PWD/stubs/bin/libptyserial.so"
case "${1:-}" in
  test)
    dotnet build tests -nologo -v q -clp:ErrorsOnly
    packages=$(dotnet nuget locals global-packages --list | sed 's/^global-packages: //')
    LD_PRELOAD="$preload" timeout 300 mono "$packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" tests/bin/Debug/net48/WM2Net.Tests.dll
    ;;
  start)
    PORT=${PORT:-/dev/ttyUSB0}
    socat pty,raw,echo=0,link="$PORT" "EXEC:mono $PWD/stubs/Modem/bin/Debug/net48/Modem.exe ${MODEM_ARGS:--signal 21 APN=m2m.example ID=1001 PERIOD=60}" &
    while [ ! -e "$PORT" ]; do sleep 0.1; done
    LD_PRELOAD="$preload" mono src/bin/Debug/net48/WM2Net.exe
    ;;
  *) echo "usage: bash run.sh test|start" >&2; exit 2 ;;
esac
