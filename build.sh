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
# One runner process per test class. libgdiplus (Mono's System.Drawing) now and then aborts the
# whole process in native font code (a fontconfig double free), and Mono's crash report may then
# hang it (the timeout ends it). A class whose process ends without its summary is run once more,
# and counts as failed if that happens again.
set +e
passed=0; failed=0
for class in $(sed -n 's/^Public Class \([A-Za-z]*\).*/\1/p' tests/*.vb); do
    for try in 1 2; do
        timeout -k 10 300 mono "$runner" tests/bin/CyleNix.Tests.dll -noshadow -parallel none -class "CyleNix.Tests.$class" > /tmp/cylenix-tests.log 2>&1
        cat /tmp/cylenix-tests.log
        summary=$(grep -E 'Total: [0-9]+' /tmp/cylenix-tests.log | tail -1)
        [ -n "$summary" ] && break
        echo "== $class: the test process ended without a summary (try $try)"
    done
    if [ -z "$summary" ]; then failed=$((failed + 1)); continue; fi
    count() { sed -E "s/.*$1: ([0-9]+).*/\1/" <<<"$summary"; }
    passed=$((passed + $(count Total) - $(count Failed) - $(count Errors) - $(count Skipped)))
    failed=$((failed + $(count Failed) + $(count Errors)))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ] && [ "$passed" -gt 0 ]
