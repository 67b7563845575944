#!/usr/bin/env bash
# Starts the drive stand-in behind socat on a pseudo-terminal linked as a serial port.
#   stubs/drive/start-drive.sh [LINK] LETTER VERSION [sweep=N]
# e.g. stubs/drive/start-drive.sh /dev/ttyUSB0 U 3.0.05; LINK defaults to /dev/ttyUSB0.
# Build first (dotnet build SPIInterface.sln); stops with Ctrl+C.
here=$(cd "$(dirname "$0")" && pwd)
link=/dev/ttyUSB0
case "${1:-}" in /*) link=$1; shift ;; esac
exec socat "pty,raw,echo=0,link=$link" EXEC:"mono $here/bin/Debug/net48/DriveStandIn.exe $*"
