#!/usr/bin/env bash
# Starts the debugger against the stand-in RF modules (stubs/).
cd "$(dirname "$0")" || exit 1
dotnet build RFUartDebuggers.slnx -v q -nologo || exit 1
. stubs/modules.sh
mono 001_LC1000UCDCDebugger/src/bin/Debug/net48/LC1000UCDCDebugger.exe
