#!/usr/bin/env bash
# Starts the program on this machine: builds it, starts the service stand-in (stubs/Server) on
# 127.0.0.1:8750, points API_URL at it, and runs the program under Mono, in Xvfb when no display is set.
set -e
cd "$(dirname "$0")/.."
dotnet build src/NordeNia.vbproj
dotnet build stubs/Server/ApiServer.vbproj
mono stubs/Server/bin/Debug/ApiServer.exe 8750 1.0.0.0 2026-12-01 false http://127.0.0.1:8750/x64 http://127.0.0.1:8750/x86 stubs/Server/bin/reports.log &
trap "kill $!" EXIT
# Mono reads user-scoped settings only from the per-user user.config, in a folder named by the
# assembly's company, the exe and the SHA-1 of its file URL; API_URL is written there.
exe="$(pwd -P)/src/bin/Debug/NordeNia.exe"
config="${XDG_DATA_HOME:-$HOME/.local/share}/CyvoLix/NordeNia.exe_Url_$(printf 'file://%s' "${exe// /%20}" | sha1sum | cut -c1-40)/user.config"
if [ ! -f "$config" ]; then
  mkdir -p "$(dirname "$config")"
  printf '<?xml version="1.0" encoding="utf-8"?>\n<configuration>\n  <userSettings><NordeNia.My.MySettings>\n</NordeNia.My.MySettings></userSettings>\n</configuration>\n' > "$config"
fi
sed -i -e '/<setting name="API_URL"/,/<\/setting>/d' \
  -e 's#<NordeNia.My.MySettings>#&\n  <setting name="API_URL" serializeAs="String">\n    <value>http://127.0.0.1:8750/</value>\n  </setting>#' "$config"
cd src/bin/Debug
if [ -n "${DISPLAY:-}" ]; then MONO_IOMAP=all mono NordeNia.exe; else MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" mono NordeNia.exe; fi
