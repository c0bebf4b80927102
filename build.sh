#!/usr/bin/env bash
# Builds everything (both parts, the stand-ins in stubs/, the course data) and runs all the tests
# under Mono and Xvfb. Each test folder is a program folder; the runner is started from it, on a
# registry of its own (Mono keeps HKLM under MONO_REGISTRY_PATH and HKCU under HOME).
set -eu
cd "$(dirname "$0")"
dotnet build GalleDor.sln
runner=$(dotnet nuget locals global-packages --list | sed 's/^[^:]*: *//')xunit.runner.console/2.9.3/tools/net452
log=$(mktemp)
status=0
for tests in MIRARIA/Tests/bin/Debug/net48/MIRARIA.Tests.dll GalleDor/Tests/bin/Debug/net48/GalleDor.Tests.dll; do
  folder=$(dirname "$tests")
  cp "$runner"/* "$folder"
  rm -f "$folder"/ReadMe_Seamanship*.txt "$folder"/db/*.built
  home=$(mktemp -d)
  (cd "$folder" && HOME=$home MONO_REGISTRY_PATH=$home/registry MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" \
    mono xunit.console.exe "$(basename "$tests")" -parallel none -noshadow -noappdomain) 2>&1 | tee -a "$log" || status=1
done
awk '/Total: /{gsub(",",""); t+=$3; e+=$5; f+=$7; s+=$9} END {print t-e-f-s " passed, " e+f " failed, " s " skipped"}' "$log"
grep -q "Total: " "$log" || status=1
exit $status
