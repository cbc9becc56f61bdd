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
  # No test domain is unloaded (Mono's timers can end the runner as one is, before it writes the result file),
  # except for an assembly with its own App.config, which only its own domain reads.
  domains="-appdomains denied"; [ -f "tests/$name/App.config" ] && domains=""
  # A runner that ends without a result before its time is up (Mono's Windows Forms can crash it) runs up to twice more.
  for attempt in 1 2 3; do
    timeout 1800 xvfb-run -a mono "$runner" "$dll" -noshadow -parallel none $domains -xml "$out/$name.xml" >"$out/$name.log" 2>&1 &
    # Threads the tests leave running keep the runner from ending after it wrote the result file: it is ended then.
    # A runner that crashed in native code (libgdiplus) hangs in Mono's crash report: it is killed then.
    while kill -0 $! 2>/dev/null && [ ! -s "$out/$name.xml" ] && ! grep -q "Native Crash Reporting" "$out/$name.log"; do sleep 1; done
    sleep 2; pkill -f -- "^mono .*-xml $out/$name.xml"; sleep 1; pkill -9 -f -- "^mono .*-xml $out/$name.xml"; wait $!; rc=$?
    tail -n 30 "$out/$name.log"
    [ -s "$out/$name.xml" ] || [ "$rc" -eq 124 ] && break
  done
  if [ -f "$out/$name.xml" ]; then
    p=$(grep -o 'passed="[0-9]*"' "$out/$name.xml" | head -1 | tr -dc 0-9)
    f=$(grep -o 'failed="[0-9]*"' "$out/$name.xml" | head -1 | tr -dc 0-9)
    passed=$((passed + ${p:-0})); failed=$((failed + ${f:-0}))
  else
    echo "$name: no result"; failed=$((failed + 1))
  fi
done
# The failed tests by name, with the start of their messages, before the summary.
grep -h -A3 '\[FAIL\]' "$out"/*.log 2>/dev/null | cut -c1-300
grep -ho '<test name="[^"]*"[^>]*result="Fail"' "$out"/*.xml 2>/dev/null | sed 's/<test name="\([^"]*\)".*/failed: \1/'
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ] && [ "$passed" -gt 0 ]
