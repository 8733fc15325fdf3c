#!/usr/bin/env bash
# Starts the extension as a user does: builds the solution, installs TimeSeriesDockableWindow.dll with
# Mono's installutil (InstallationConfig.Install registers its classes in the registry file of the ArcMap
# stand-in) and starts the ArcMap stand-in on a geodatabase file (default: sample.gdb.xml beside this
# script; layer names may follow, in map order), under xvfb-run when there is no display.
#   bash stubs/ArcMap/start.sh [geodatabase [layer ...]]
#   bash stubs/ArcMap/start.sh --no-install [geodatabase [layer ...]]   starts without building or installing
#   bash stubs/ArcMap/start.sh --uninstall                              takes the extension out again
# Mono's installutil runs Install even for /uninstall, so --uninstall calls InstallationConfig.Uninstall through
# Mono's C# shell. The registry file is $ARCMAP_STANDIN_REGISTRY, else ~/.config/ArcMapStandIn/registry.txt.
set -eu
here="$(cd "$(dirname "$0")" && pwd)"
root="$(cd "$here/../.." && pwd)"
export MONO_IOMAP=all
ext="$root/003_TimeSeriesDockableWindow/src/bin/Release/net48/TimeSeriesDockableWindow.dll"
arcmap="$here/bin/Release/net48/ArcMap.exe"

build() {
  dotnet build "$root/TimeSeries.sln" -c Release -nologo -v q
}

case "${1:-}" in
  --uninstall)
    [ -f "$ext" ] || build
    MONO_PATH="$(dirname "$ext")" csharp -r:System.Configuration.Install.dll -r:"$ext" \
      -e 'new TimeSeriesDockableWindow.InstallationConfig().Uninstall(new System.Collections.Hashtable());'
    exit 0 ;;
  --no-install)
    shift ;;
  *)
    build
    # (installutil takes an argument starting with "/" for an option, so it gets the bare file name)
    (cd "$(dirname "$ext")" && mono /usr/lib/mono/4.5/installutil.exe "$(basename "$ext")") ;;
esac

[ $# -gt 0 ] || set -- "$here/sample.gdb.xml"
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a -s "-screen 0 1280x1024x24" mono "$arcmap" "$@"
fi
exec mono "$arcmap" "$@"
