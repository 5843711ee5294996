#!/usr/bin/env bash
# Builds everything and starts the manager (CallaLor) under Mono with what it needs from stubs/:
# the service registered with the Service Control Manager stand-in, a PostScript printer whose port
# is a file made the default printer, and the event viewer stand-in. Arguments go to the manager
# (/m starts it in the tray).
set -eu
cd "$(dirname "$0")"
dotnet build ReportServer.sln -v q -nologo >/dev/null
export MONO_IOMAP=all systemroot="$PWD/stubs" MONO_EVENTLOG_TYPE="${MONO_EVENTLOG_TYPE:-local:$HOME/.mono/eventlog}"
mono stubs/ServiceController/bin/Debug/net48/ServiceController.exe create "CYVETO Access Reporter For IIS" ReportHost/src/bin/Debug/net48/ReportHost.exe
mono stubs/AddPrinter/bin/Debug/net48/AddPrinter.exe "PostScript Printer" "${POSTSCRIPT_FILE:-$HOME/report.ps}"
exec mono CallaLor/src/bin/Debug/net48/CallaLor.exe "$@"
