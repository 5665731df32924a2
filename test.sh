#!/usr/bin/env bash
# Builds the program, its stand-ins and the tests, and runs the tests under Xvfb.
set -eo pipefail
top=$(cd "$(dirname "$0")" && pwd)
"$top/stubs/build.sh"
rm -rf "$top/run-tests"
mkdir -p "$top/run-tests"
cp -r "$top/stubs/registry" "$top/run-tests/"
export LD_LIBRARY_PATH=$top/stubs/out MONO_REGISTRY_PATH=$top/run-tests/registry MONO_IOMAP=all
export LD_PRELOAD=$top/stubs/out/libioctlshim.so
status=0
xvfb-run -a dotnet test "$top/tests" "$@" 2>&1 | tee "$top/run-tests/test.log" || status=$?
summary=$(grep -Eo "Failed: +[0-9]+, Passed: +[0-9]+" "$top/run-tests/test.log" | tail -1 || true)
if [ -n "$summary" ]; then
  echo "$summary" | awk -F'[:, ]+' '{print $4 " passed, " $2 " failed"}'
fi
exit $status
