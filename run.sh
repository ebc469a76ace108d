#!/bin/bash
# Builds and starts a part under Mono:  ./run.sh test | uninstall
set -e
cd "$(dirname "$0")"
export MONO_IOMAP=all
if [ -z "$DISPLAY" ]; then
  export DISPLAY=:97
  pgrep -f "Xvfb :97" >/dev/null || { Xvfb :97 -screen 0 1280x1024x24 >/dev/null 2>&1 & sleep 1; }
fi
case "$1" in
  test) dotnet test Solution.slnx ;;
  uninstall) dotnet build 001_Uninstall/src/Uninstall.vbproj && mono 001_Uninstall/src/bin/Debug/net48/Uninstall.exe ;;
  *) echo "usage: $0 test|uninstall"; exit 2 ;;
esac
