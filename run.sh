#!/bin/bash
# Builds and starts a part under Mono:  ./run.sh test | uninstall | zaltetia [arguments]
set -e
cd "$(dirname "$0")"
export MONO_IOMAP=all
if [ -z "$DISPLAY" ]; then
  export DISPLAY=:97
  pgrep -f "Xvfb :97" >/dev/null || { Xvfb :97 -screen 0 1280x1024x24 >/dev/null 2>&1 & sleep 1; }
fi
case "$1" in
  test) dotnet test Solution.slnx ;;
  uninstall) dotnet build Uninstall/src/Uninstall.vbproj && mono Uninstall/src/bin/Debug/net48/Uninstall.exe ;;
  zaltetia)
    dotnet build zalteTia/src/zalteTia.vbproj -o out/zalteTia
    dotnet build stubs/setup/setup.vbproj -o out/updates
    dotnet build stubs/OPSServer/OPSServer.vbproj -o out/ops
    cp stubs/updates/version.xml out/updates/
    # The update source, the web service and the OPS service point at this machine.
    sed -e "s#https://www.belremex.com/updates/zalteTia/#file://$PWD/out/updates/#" \
        -e "s#http://www.belremex.com/pfpWebServices/#http://127.0.0.1:8730/pfpWebServices/#" \
        -e "s#https://ops.epo.org/#http://127.0.0.1:8730/#" \
        zalteTia/src/App.config > out/zalteTia/zalteTia.exe.config
    mono out/ops/OPSServer.exe 8730 ixvorix-key ixvorix-secret &
    trap "kill $!" EXIT
    export temp="${temp:-/tmp}"
    mono out/zalteTia/zalteTia.exe "${@:2}" ;;
  *) echo "usage: $0 test|uninstall|zaltetia"; exit 2 ;;
esac
