#!/usr/bin/env bash
# ./run.sh test               builds everything and runs all tests
# ./run.sh start [document]   starts the CRM stand-in and the Word stand-in with the add-in
# Installs mono-complete and xvfb when missing and maps the CRM's host name to this machine.
set -euo pipefail
cd "$(dirname "$0")"
if ! command -v mono >/dev/null || ! command -v xvfb-run >/dev/null || ! command -v xauth >/dev/null; then
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mono-complete xvfb xauth
fi
grep -q "demo.co.quasarix.de" /etc/hosts || echo "127.0.0.1 demo.co.quasarix.de" >> /etc/hosts
case "${1:-}" in
  test)
    xvfb-run -a dotnet test tests/WordConnector.Tests.vbproj ;;
  start)
    document=$(realpath "${2:-stubs/letter.txt}")
    dotnet build stubs/CRM/CRM.vbproj && dotnet build src/WordConnector.vbproj
    mono stubs/CRM/bin/Debug/net48/CRM.exe &
    trap 'kill $!' EXIT
    cd src/bin/Debug/net48 && mono Word.exe WordConnector.dll "$document" ;;
  *)
    echo "usage: ./run.sh test | ./run.sh start [document]" >&2; exit 2 ;;
esac
