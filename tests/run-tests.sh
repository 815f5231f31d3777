#!/bin/bash
# Builds the program and its tests, then runs the tests under Mono on a virtual display, inside a
# new PID namespace (the program kills every process named node that it can see). Each test class
# runs in a process of its own, since the program's forms and globals are one per process.
# ONLY="ClassA ClassB" runs only those classes.
set -e
cd "$(dirname "$0")"
dotnet build ccTheater.Tests.vbproj -nologo -v q
# The DataWall tests send to a socat pty; this lets Mono's SerialPort open one (stubs/serial).
gcc -shared -fPIC -o bin/ptyioctl.so ../stubs/serial/ptyioctl.c -ldl
# The runner runs from beside the program (its StartupPath), where the build puts Help and textserver.
cp "$HOME"/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/* bin/Debug/net48/
export ComSpec=/bin/sh MONO_IOMAP=all
export CLASSES=${ONLY:-$(sed -n 's/^Public Class \([A-Za-z]*Tests\).*/\1/p' *.vb)}
exec unshare -fp --mount-proc bash -c '
  exec 3< <(Xvfb -displayfd 1 -screen 0 1400x1000x24 -nolisten tcp 2>/dev/null); read -r D <&3
  passed=0; failed=0
  run() {
    # Fresh settings (My.Settings user.config) and temp folder for every class.
    # A class passes on its runner summary (Mono may still crash in a finalizer after it).
    out=$(mktemp)
    XDG_DATA_HOME=$(mktemp -d) XDG_CONFIG_HOME=$(mktemp -d) TMPDIR=$(mktemp -d) \
    DISPLAY=:$D LD_PRELOAD=$PWD/bin/ptyioctl.so timeout -s KILL 600 mono \
      bin/Debug/net48/xunit.console.exe \
      bin/Debug/net48/ccTheater.Tests.dll -parallel none -noappdomain -class "ccTheater.Tests.$c" "$@" \
      > $out 2>&1; cat $out
    # A class that crashed leaves its node programs (text server, Zoom stand-in) holding their ports.
    pkill -KILL -x node || true
    grep -q "Total: [1-9][0-9]*, Errors: 0, Failed: 0," $out
  }
  for c in $CLASSES; do
    # Mono'"'"'s X11 driver now and then races on its own timer list; a failed class runs once more.
    run "$@" || { echo "$c: failed, running it again"; run "$@"; } && passed=$((passed + 1)) || { failed=$((failed + 1)); echo "$c: FAILED"; }
  done
  echo "classes: $passed passed, $failed failed"
  [ $failed = 0 ]' run-tests "$@"
