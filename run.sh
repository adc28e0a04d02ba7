#!/usr/bin/env bash
# bash run.sh test             installs what is missing, sets up the database, builds and runs the tests
# bash run.sh start [user id]  the same with the demo data, then starts the example host (stubs/Host)
# Needs root, or sudo, for apt-get and PostgreSQL's set-up.
set -euo pipefail
cd "$(dirname "$0")"
missing=""
for p in mono-devel libmono-system-windows-forms4.0-cil xvfb postgresql-15; do
  dpkg -s "$p" >/dev/null 2>&1 || missing="$missing $p"
done
sudo=""; [ "$(id -u)" = 0 ] || sudo="sudo"
if [ -n "$missing" ]; then
  $sudo apt-get update && $sudo env DEBIAN_FRONTEND=noninteractive apt-get install -y $missing
fi
display() { if [ -n "${DISPLAY:-}" ]; then "$@"; else xvfb-run -a "$@"; fi; }
case "${1:-test}" in
  test)
    bash stubs/setup-db.sh
    dotnet build tests/GarlaRen.Tests -nologo -v q -clp:ErrorsOnly
    display mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" \
      tests/GarlaRen.Tests/bin/Debug/net48/GarlaRen.Tests.dll ;;
  start)
    bash stubs/setup-db.sh --demo
    dotnet build stubs/Host -nologo -v q -clp:ErrorsOnly
    display mono stubs/Host/bin/Debug/net48/Host.exe ${2:-} ;;
  *) echo "usage: bash run.sh test | start [user id]" >&2; exit 2 ;;
esac
