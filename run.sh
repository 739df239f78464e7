#!/usr/bin/env bash
# bash run.sh test   installs what this machine lacks, builds, and runs the tests against the stand-in servers
# bash run.sh start  the same build, then the stand-in servers (stubs/) and the program
set -euo pipefail
cd "$(dirname "$0")"
dpkg -s mono-complete xvfb >/dev/null 2>&1 || { apt-get update && DEBIAN_FRONTEND=noninteractive apt-get install -y mono-complete xvfb; }
dotnet build stubs/DCStub.vbproj
dotnet build tests/CyviVik.Tests.vbproj

# The stand-in answers on port 80 of this machine, where every URL that the program uses lands.
mono stubs/bin/Debug/net48/DCStub.exe &
stub=$!
trap 'kill $stub' EXIT
until (exec 3<>/dev/tcp/localhost/80) 2>/dev/null; do sleep 0.2; done

case "${1:-}" in
  test)
    packages=$(dotnet nuget locals global-packages --list | sed 's/^global-packages: //')
    xvfb-run -a mono "$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" tests/bin/Debug/net48/CyviVik.Tests.dll ;;
  start)
    mono src/bin/Debug/net48/CyviVik.exe ;;
  *)
    echo "usage: bash run.sh test|start" >&2; exit 2 ;;
esac
