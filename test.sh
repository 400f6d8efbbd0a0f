#!/usr/bin/env bash
# Installs what the build and the tests need, builds everything and runs the tests under Xvfb
# with openbox, in a registry folder of their own.
set -euo pipefail
cd "$(dirname "$0")"
packages="mono-devel libmono-system-windows-forms4.0-cil libmono-i18n-cjk4.0-cil libmono-sqlite4.0-cil xvfb xauth openbox fonts-ipafont-gothic"
if ! dpkg -s $packages >/dev/null 2>&1; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $packages >/dev/null
fi
dotnet build tests -c Release
export MONO_IOMAP=all MONO_REGISTRY_PATH="$(mktemp -d)"
timeout 1800 xvfb-run -a -s "-screen 0 1024x768x24" bash -c 'openbox & sleep 1; dotnet test tests -c Release --no-build "$@"' bash "$@"
