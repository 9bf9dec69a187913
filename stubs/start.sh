#!/usr/bin/env bash
# Starts the program on this machine: builds it, starts the service stand-in (stubs/Server) on
# 127.0.0.1:8750, points API_URL in the built config at it, and runs the program under Mono,
# in Xvfb when no display is set.
set -e
cd "$(dirname "$0")/.."
dotnet build src/NordeNia.vbproj
dotnet build stubs/Server/ApiServer.vbproj
mono stubs/Server/bin/Debug/ApiServer.exe 8750 1.0.0.0 2026-12-01 false http://127.0.0.1:8750/x64 http://127.0.0.1:8750/x86 stubs/Server/bin/reports.log &
trap "kill $!" EXIT
sed -i 's#<value>https://drawing-service.example/app/</value>#<value>http://127.0.0.1:8750/</value>#' src/bin/Debug/NordeNia.exe.config
cd src/bin/Debug
if [ -n "${DISPLAY:-}" ]; then MONO_IOMAP=all mono NordeNia.exe; else MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" mono NordeNia.exe; fi
