#!/usr/bin/env bash
# Installs what the three programs need (Debian's Mono, poppler, qpdf, Xvfb; NuGet packages
# through the build), builds each program with its tests and runs the tests under Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
sudo=$([ "$(id -u)" = 0 ] || echo sudo)
export DEBIAN_FRONTEND=noninteractive
$sudo apt-get update -qq
$sudo apt-get install -y -qq --no-install-recommends mono-complete libgdiplus gcc pkg-config \
    libpoppler-glib-dev libqpdf-dev poppler-utils xvfb xauth >/dev/null
status=0
for program in 001 002 003; do
    dotnet build -nologo -v q "${program}_WindowsApplication1/tests"
    (cd "${program}_WindowsApplication1/tests/bin/Debug/net48" &&
        MONO_IOMAP=all xvfb-run -a mono xunit.console.exe WindowsApplication1.Tests.dll -noshadow) | tee -a /tmp/tests.$$.log || status=1
done
awk -F'[:,] *' '/Total:/ { passed += $2 - $4 - $6 - $8; failed += $4 + $6 } END { print passed " passed, " failed " failed" }' /tmp/tests.$$.log
rm -f /tmp/tests.$$.log
exit $status
