#!/usr/bin/env bash
# Builds everything and runs all the tests against the stand-in RF modules (stubs/).
cd "$(dirname "$0")" || exit 1
dotnet build RFUartDebuggers.slnx -v q -nologo || exit 1
. stubs/modules.sh
dotnet test RFUartDebuggers.slnx --no-build -v q -nologo "$@"
