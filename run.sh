#!/usr/bin/env bash
# Starts the debugger against the stand-in RF modules (stubs/); "./run.sh example" runs the
# example of the RFUARTDebugger library against them instead.
cd "$(dirname "$0")" || exit 1
dotnet build RFUartDebuggers.slnx -v q -nologo || exit 1
. stubs/modules.sh
if [ "${1:-}" = example ]; then
    mono RFUARTDebugger/example/bin/Debug/net48/Example.exe "$RF_PORT_A" "$RF_PORT_B"
else
    mono LC1000UCDCDebugger/src/bin/Debug/net48/LC1000UCDCDebugger.exe
fi
