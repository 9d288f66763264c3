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
    # ptyshim.so: lets Mono's SerialPort open the stand-ins' pseudo-terminals
    gcc -shared -fPIC -O2 -o "$bin/ptyshim.so" "$here/ptyshim.c" -ldl
    # libftd2xx.so: the stand-in D2XX library the FTDI class calls
    gcc -shared -fPIC -O2 -Wall -o "$bin/libftd2xx.so" "$here/ftd2xx.c"
    dotnet build "$here/DeviceSim/DeviceSim.vbproj" -o "$bin/DeviceSim" -nologo -v q >/dev/null
}

# start_device NAME LINK PROBE PATTERN DEVICESIM-ARGS...: runs DeviceSim on a pseudo-terminal
# that socat links at LINK, and waits until it answers PROBE (a CR is added) with a reply
# matching PATTERN.
start_device() {
    local name=$1 link=$2 probe=$3 pattern=$4 i
    shift 4
    if [ -L "$link" ]; then rm -f "$link"; fi
    setsid socat PTY,link="$link",raw,echo=0 EXEC:"mono $bin/DeviceSim/DeviceSim.exe $*" \
        </dev/null >"$run/$name.log" 2>&1 &
    echo $! >"$run/$name.pid"
    for i in $(seq 50); do [ -c "$link" ] && break; sleep 0.1; done
    if [ ! -c "$link" ]; then echo "socat made no $link (see $run/$name.log)" >&2; return 1; fi
    # A slave fd held open for the stand-in's life: when the program closes the port, socat
    # would otherwise read EIO on the master and end.
    sleep infinity 3<>"$link" </dev/null >/dev/null 2>&1 &
    echo $! >"$run/$name-holder.pid"
    # Ready once it answers (the tty is opened in a child, never by this shell). cat, not
    # bash's read: read -d on a tty turns ICRNL on while it waits, so a CR that arrives then
    # becomes a line feed.
    if ! ( exec 3<>"$link"
           stty raw -echo <&3 2>/dev/null || true
           for i in $(seq 40); do
               printf '%s\r' "$probe" >&3
               if { timeout 0.25 cat <&3 || true; } | grep -q "$pattern"; then exit 0; fi
           done
           exit 1 ); then
        echo "$name stand-in did not answer on $link (see $run/$name.log)" >&2
        return 1
    fi
}

start_pumps() {
    # pump line on /dev/ttyUSB0: modules 1 and 2, configuration in $run/pumps.state (fresh for
    # each start, kept while the stand-in runs and across its restarts)
    rm -f "$run/pumps.state" "$run/pumps.state.tmp"
    start_device pumps /dev/ttyUSB0 "1 PING" "1 OK PING" pumps --addresses 1+2 --state "$run/pumps.state"
}

start_ph() {
    # pH module on /dev/ttyUSB1: reads pH ${OBDEVAN_PH:-7.00}, or the number written to
    # $run/ph.value while that file exists (see DEVICESIM_PH_FILE in env_lines)
    rm -f "$run/ph.value"
    start_device ph /dev/ttyUSB1 "i" "pH," ph --ph "${OBDEVAN_PH:-7.00}" --file "$run/ph.value"
}

start_controller() {
    # temperature controller on $run/tc (not a /dev/ttyUSB* name, so the serial port scans
    # never touch it), reached through libftd2xx.so (FTD2XX_TTY in env_lines); serial number
    # ${OBDEVAN_TC_SERIAL:-0012345}, model 210, type K, starting at 25.0 degrees
    start_device tc "$run/tc" "*IDN?" ":.*-" controller --serial "${OBDEVAN_TC_SERIAL:-0012345}" --temp 25.0 --setpoint 25.0
}

env_lines() {
    echo "export LD_PRELOAD=$bin/ptyshim.so"
    echo "export MONO_IOMAP=all"
    # where Mono's dlopen finds libftd2xx.so, and the adapter's settings
    echo "export LD_LIBRARY_PATH=$bin${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
    echo "export FTD2XX_TTY=$run/tc"
    echo "export FTD2XX_SERIAL=${OBDEVAN_TC_SERIAL:-0012345}"
    # a test writes a number here to change the reading; deleting it restores
    # the starting value
    echo "export DEVICESIM_PH_FILE=$run/ph.value"
}

stop() {
    # kill what start began: each $run/NAME.pid is a process (socat ones lead their own group,
    # with the DeviceSim they run)
    local f pid pumps=0 ph=0
    [ -e "$run/pumps.pid" ] && pumps=1
    [ -e "$run/ph.pid" ] && ph=1
    for f in "$run"/*.pid; do
        [ -e "$f" ] || continue
        pid=$(cat "$f")
        kill -- "-$pid" 2>/dev/null || kill "$pid" 2>/dev/null || true
        rm -f "$f"
    done
    # the pump line's link, when this run dir's pump stand-in was stopped and socat left it
    if [ "$pumps" = 1 ] && [ -L /dev/ttyUSB0 ]; then rm -f /dev/ttyUSB0; fi
    # the same for the pH module's link
    if [ "$ph" = 1 ] && [ -L /dev/ttyUSB1 ]; then rm -f /dev/ttyUSB1; fi
    # and the controller's, so FTD2XX_TTY names nothing once stopped
    rm -f "$run/tc"
}

case "${1:-}" in
    start) stop; build; start_pumps; start_ph; start_controller; env_lines ;;
    stop) stop ;;
    env) env_lines ;;
    *) echo "usage: $0 start|stop|env" >&2; exit 2 ;;
esac
