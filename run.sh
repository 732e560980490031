#!/bin/bash
# Installs what is missing, builds, starts the directory stand-in (stubs/), then runs the program,
# or its tests with "test".
set -e
cd "$(dirname "$0")"
packages="mono-runtime mono-devel libmono-system-windows-forms4.0-cil libmono-system-ldap4.0-cil
  libmono-system-data4.0-cil libmono-system-xml-linq4.0-cil xvfb xauth slapd ldap-utils"
if ! dpkg -s $packages >/dev/null 2>&1; then
  apt-get update && DEBIAN_FRONTEND=noninteractive apt-get install -y --no-install-recommends $packages
fi
stubs/start-slapd
display() { if [ -n "$DISPLAY" ]; then "$@"; else xvfb-run -a "$@"; fi; }
if [ "$1" = test ]; then
  dotnet build tests/CalviTra.Tests.vbproj
  export TZ=UTC
  display mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
    tests/bin/Debug/net48/CalviTra.Tests.dll
else
  dotnet build src/CalviTra.vbproj
  display mono src/bin/Debug/net48/CalviTra.exe
fi
