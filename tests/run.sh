#!/bin/bash
# Builds the solution and runs every test project in it with xunit.console (net48) under mono and Xvfb.
set -e
cd "$(dirname "$0")/.."
dotnet build all.sln -nologo -v q
export MONO_IOMAP=all
RUNNER=$(ls -d ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48)/xunit.console.exe
fail=0
for proj in $(grep -oE 'tests[\\/][^"]*\.Tests\.(cs|vb)proj' all.sln | tr '\\' '/'); do
  name=$(basename "${proj%.*}")
  echo "== $name"
  # Each project gets a user settings folder of its own (brideRia keeps the user's window layout there).
  XDG_CONFIG_HOME=$(mktemp -d) timeout 900 xvfb-run -a mono "$RUNNER" "bin/tests/$name/$name.dll" -noappdomain -parallel none || fail=1
done
exit $fail
