# Stand-in RF modules (sourced by run.sh and test.sh): builds the modem-line library, starts the
# two stand-in modules with their output in $RF_MODULES_LOG, loads the library for what the
# caller starts next, and stops the modules and removes their port links when the caller exits.
# Ports: $RF_PORT_A and $RF_PORT_B (default /dev/ttyACM0 and /dev/ttyACM1). Starts Xvfb when no
# DISPLAY is set.
stubs=$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)
export RF_PORT_A=${RF_PORT_A:-/dev/ttyACM0} RF_PORT_B=${RF_PORT_B:-/dev/ttyACM1}
export RF_MODULES_LOG=${RF_MODULES_LOG:-$stubs/bin/rfmodules.log}
mkdir -p "$stubs/bin"
gcc -shared -fPIC -o "$stubs/bin/modemlines.so" "$stubs/modemlines.c" -ldl || exit 1
mono "$stubs/RFModules/bin/Debug/net48/RFModules.exe" "$RF_PORT_A" "$RF_PORT_B" > "$RF_MODULES_LOG" 2>&1 &
rf_pids=$!
for _ in $(seq 50); do [ -e "$RF_PORT_A" ] && [ -e "$RF_PORT_B" ] && break; sleep 0.2; done
if [ -z "${DISPLAY:-}" ]; then
    Xvfb :99 -screen 0 1024x768x24 >/dev/null 2>&1 &
    rf_pids="$rf_pids $!"
    export DISPLAY=:99
    sleep 1
fi
trap 'kill $rf_pids 2>/dev/null; rm -f "$RF_PORT_A" "$RF_PORT_B"' EXIT
export LD_PRELOAD="$stubs/bin/modemlines.so" MONO_IOMAP=all
