#!/bin/bash
# Builds the program and its tests, then runs the tests under Mono on a virtual display, inside a
# new PID namespace (the program kills every process named node that it can see).
set -e
cd "$(dirname "$0")"
dotnet build ccTheater.Tests.vbproj -nologo -v q
# The DataWall tests send to a socat pty; this lets Mono's SerialPort open one (stubs/serial).
gcc -shared -fPIC -o bin/ptyioctl.so ../stubs/serial/ptyioctl.c -ldl
export ComSpec=/bin/sh MONO_IOMAP=all
# Fresh settings (My.Settings' user.config) and temp folder for every run.
export XDG_DATA_HOME=$(mktemp -d) XDG_CONFIG_HOME=$(mktemp -d) TMPDIR=$(mktemp -d)
exec unshare -fp --mount-proc bash -c '
  D=$((100 + RANDOM % 800)); Xvfb :$D -screen 0 1400x1000x24 -nolisten tcp >/dev/null 2>&1 & sleep 1
  DISPLAY=:$D LD_PRELOAD=$PWD/bin/ptyioctl.so mono "$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
    bin/Debug/net48/ccTheater.Tests.dll -parallel none -noappdomain "$@"' run-tests "$@"
