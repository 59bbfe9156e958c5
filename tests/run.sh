#!/bin/bash
# Builds the solution and runs every test project with xunit.console (net48) under mono and Xvfb.
set -e
cd "$(dirname "$0")/.."
dotnet build all.sln -nologo -v q
export MONO_IOMAP=all
RUNNER=$(ls -d ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48)/xunit.console.exe
fail=0
for dll in bin/tests/*/*.Tests.dll; do
  echo "== $dll"
  xvfb-run -a mono "$RUNNER" "$dll" -noappdomain -parallel none || fail=1
done
exit $fail
