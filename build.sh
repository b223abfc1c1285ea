#!/usr/bin/env bash
# Installs what is missing, builds everything; "./build.sh test" then runs the tests and ends
# with the line "N passed, N failed".
set -eo pipefail
cd "$(dirname "$0")"
packages="mono-devel libmono-system-windows-forms4.0-cil libgdiplus fonts-dejavu-core xvfb x11-utils
    poppler-utils espeak-ng cups cups-client cups-bsd printer-driver-cups-pdf gcc
    imagemagick xdotool"
missing=$(for p in $packages; do dpkg -s "$p" >/dev/null 2>&1 || echo "$p"; done)
if [ -n "$missing" ]; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq --no-install-recommends $missing >/dev/null
fi
dotnet build -nologo -v q stubs/HostProgram/HostProgram.vbproj
dotnet build -nologo -v q src/CyleNix.vbproj
gcc -shared -fPIC -O2 -o bin/libshell32.so stubs/shell32/shell32.c
[ "$1" = test ] || exit 0

dotnet build -nologo -v q tests/CyleNix.Tests.vbproj
source stubs/host-services.sh
export CYLENIX_HOST_OUT="$(mktemp -d)"
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
set +e
mono "$runner" tests/bin/CyleNix.Tests.dll -noshadow -parallel none | tee /tmp/cylenix-tests.log
status=${PIPESTATUS[0]}
summary=$(grep -E 'Total: [0-9]+' /tmp/cylenix-tests.log | tail -1)
total=$(sed -E 's/.*Total: ([0-9]+).*/\1/' <<<"$summary")
failed=$(sed -E 's/.*Failed: ([0-9]+).*/\1/' <<<"$summary")
errors=$(sed -E 's/.*Errors: ([0-9]+).*/\1/' <<<"$summary")
skipped=$(sed -E 's/.*Skipped: ([0-9]+).*/\1/' <<<"$summary")
echo "$((${total:-0} - ${failed:-0} - ${skipped:-0})) passed, $((${failed:-0} + ${errors:-0})) failed"
[ -n "$summary" ] && exit $status || exit 1
