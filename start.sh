#!/usr/bin/env bash
# Starts the program under Mono: builds it if needed, lays out the stand-in host in .state/ when it
# is missing, then runs the exe on $DISPLAY, else on an Xvfb of its own with openbox running on it.
set -euo pipefail
cd "$(dirname "$0")"
out=src/bin/Release/net48
state="$PWD/.state"
if [ ! -f $out/IT2PatternRegistration.exe ] ||
   [ -n "$(find src stubs \( -name bin -o -name obj \) -prune -o -type f -newer $out/IT2PatternRegistration.exe -print -quit)" ]; then
  dotnet build src -c Release
fi
export MONO_IOMAP=all MONO_REGISTRY_PATH="$state/registry"
mkdir -p "$MONO_REGISTRY_PATH"
if [ ! -d "$state/host" ]; then
  mono $out/etc/iteranInstallHelperVB.exe 1 "$state/host"
fi
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a -s "-screen 0 1024x768x24" bash -c 'openbox & sleep 1; cd "$0" && mono IT2PatternRegistration.exe' "$out"
fi
cd $out && exec mono IT2PatternRegistration.exe
