#!/usr/bin/env bash
# Starts the program here under Mono, with its stand-ins (see README.md).
#   ./run.sh [--jumper N] [--build N] [--mode N]   the sensor stand-in on COM7, with these options
#   ./run.sh --no-sensor                          COM7 with nothing on the other end
#   ./run.sh --no-port                            no COM port at all
set -e
top=$(cd "$(dirname "$0")" && pwd)
"$top/stubs/build.sh"
run=$top/run
rm -rf "$run"
mkdir -p "$run"
cp -r "$top/stubs/registry" "$run/"
cd "$run"
pids=()
trap 'kill "${pids[@]}" 2>/dev/null' EXIT
if [ "$1" != --no-port ]; then
  socat pty,raw,echo=0,link=COM7 pty,raw,echo=0,link=SENSOR &
  pids+=($!)
  while [ ! -e COM7 ] || [ ! -e SENSOR ]; do sleep 0.1; done
  if [ "$1" != --no-sensor ]; then
    mono "$top/stubs/out/SensorStandIn.exe" SENSOR "$@" &
    pids+=($!)
  fi
fi
export LD_LIBRARY_PATH=$top/stubs/out MONO_REGISTRY_PATH=$run/registry MONO_IOMAP=all
LD_PRELOAD=$top/stubs/out/libioctlshim.so mono --agent="$top/stubs/out/DataReceivedAgent.exe" \
  "$top/src/bin/Debug/LiquidMeasurementSensor.exe"
