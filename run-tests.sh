#!/usr/bin/env bash
# Builds Enterprise.sln and runs every test assembly under Mono with xunit.runner.console 2.9.3.
# Prints "N passed, N failed" last; exits non-zero on a build failure or any failed test.
set -u
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build Enterprise.sln -nologo -v:q -clp:ErrorsOnly || { echo "0 passed, 1 failed"; exit 1; }
runner="$(ls "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)"
passed=0; failed=0; out=$(mktemp -d)
for dll in tests/*/bin/Debug/net48/*.Tests.dll; do
  name=$(basename "$dll" .dll)
  timeout 900 xvfb-run -a mono "$runner" "$dll" -noshadow -parallel none -xml "$out/$name.xml" | tail -n 30
  if [ -f "$out/$name.xml" ]; then
    p=$(grep -o 'passed="[0-9]*"' "$out/$name.xml" | head -1 | tr -dc 0-9)
    f=$(grep -o 'failed="[0-9]*"' "$out/$name.xml" | head -1 | tr -dc 0-9)
    passed=$((passed + ${p:-0})); failed=$((failed + ${f:-0}))
  else
    echo "$name: no result"; failed=$((failed + 1))
  fi
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ] && [ "$passed" -gt 0 ]
