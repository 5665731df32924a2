#!/usr/bin/env bash
# Builds the stand-ins into stubs/out, and the program.
set -e
here=$(cd "$(dirname "$0")" && pwd)
out=$here/out
mkdir -p "$out"
gcc -shared -fPIC -O2 -o "$out/libkernel32.so" "$here/kernel32.c"
gcc -shared -fPIC -O2 -o "$out/libuser32.so" "$here/user32.c"
gcc -shared -fPIC -O2 -o "$out/libioctlshim.so" "$here/ioctl_shim.c" -ldl
for project in "$here/DataReceivedAgent" "$here/SensorStandIn"; do
  dotnet build -nologo -v q "$project" -o "$out" | grep -E "error|rror\(s\)" || true
done
dotnet build -nologo -v q "$here/../src" | grep -E "error|rror\(s\)" || true
