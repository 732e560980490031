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
  # Mono's LDAP client can crash or hang the process when it drops its connections: in a finalizer,
  # or when it aborts their reader threads (in a second domain, or at exit). So the tests run in one
  # domain with no collection, and the results file, written before exit, is what counts.
  export TZ=UTC MONO_GC_PARAMS=nursery-size=256m
  rm -f tests/bin/results.xml
  display timeout 30 mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
    tests/bin/Debug/net48/CalviTra.Tests.dll -noappdomain -xml tests/bin/results.xml || true
  grep -Eq 'total="([1-9][0-9]*)" passed="\1" failed="0"' tests/bin/results.xml
else
  dotnet build src/CalviTra.vbproj
  display mono src/bin/Debug/net48/CalviTra.exe
fi
