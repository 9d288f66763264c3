#!/usr/bin/env bash
# Starts and stops the stand-in devices (not the real hardware) for tests and tries:
# the pump line, the pH module and the temperature controller, each a DeviceSim mode
# on a pseudo-terminal made by socat, plus the native shims they need.
#   stubs/devices.sh start   builds the stand-ins, starts them, prints the environment to use
#   stubs/devices.sh stop    stops them
#   stubs/devices.sh env     prints the environment lines (export ...) for the program
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
run=${OBDEVAN_RUN:-/tmp/obdevan-devices}
bin=$here/bin

build() {
    mkdir -p "$bin" "$run"
    # (pump section) ptyshim.so
    # (controller section) libftd2xx.so
    dotnet build "$here/DeviceSim/DeviceSim.vbproj" -o "$bin/DeviceSim" -nologo -v q >/dev/null
}

start_pumps() {
    : # pump line on /dev/ttyUSB0
}

start_ph() {
    : # pH module on /dev/ttyUSB1
}

start_controller() {
    : # temperature controller on $run/tc, reached through libftd2xx.so
}

env_lines() {
    : # export lines
}

stop() {
    : # kill what start began
}

case "${1:-}" in
    start) stop; build; start_pumps; start_ph; start_controller; env_lines ;;
    stop) stop ;;
    env) env_lines ;;
    *) echo "usage: $0 start|stop|env" >&2; exit 2 ;;
esac
