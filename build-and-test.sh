#!/usr/bin/env bash
# Builds every project of ACal.sln and runs every test project under Mono with the xunit console runner.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build ACal.sln -c Release -nologo -v q
runner="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net481/xunit.console.exe"
# The tests run as a new user with a HOME (registry, settings, data folder), machine registry (HKLM), temp folder
# and result files of their own, removed at the end, so the machine's and the user's registries and data are left as they were.
testhome=$(mktemp -d); trap 'rm -rf "$testhome"' EXIT; mkdir "$testhome/tmp" "$testhome/machine-registry"
passed=0; failed=0; rc=0
for proj in tests/*/*.*proj; do
  grep -q "$(basename "$proj")" ACal.sln || continue
  name=$(basename "$proj" | sed 's/\.[a-z]*proj$//')
  dll="$(dirname "$proj")/bin/Release/$name.dll"
  xml="$testhome/$name.xml"
  # A run that ends with no results at all (Mono's runtime itself crashed or hung, as it rarely does here; a hung run
  # is ended after 300 s, the runner itself and not only xvfb-run, so nothing is left holding the output) is tried once more.
  for try in 1 2; do
    r=0; HOME="$testhome" TMPDIR="$testhome/tmp" MONO_REGISTRY_PATH="$testhome/machine-registry" xvfb-run -a timeout -k 10 300 mono "$runner" "$dll" -parallel none -noappdomain -xml "$xml" || r=$?
    [ -s "$xml" ] && break
    echo "$name: the runner ended with no results (exit $r)"
  done
  [ "$r" = 0 ] || rc=1
  read -r p f < <(python3 -c "import sys,xml.etree.ElementTree as E;a=E.parse(sys.argv[1]).getroot().find('assembly');print(a.get('passed'),a.get('failed'))" "$xml" 2>/dev/null || echo "0 1")
  passed=$((passed + p)); failed=$((failed + f))
done
echo "$passed passed, $failed failed"
exit $rc
