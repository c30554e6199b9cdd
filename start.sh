#!/usr/bin/env bash
# Starts MilaTro: builds if needed, starts the stand-in servers of stubs/ on 127.0.0.1:18740 (the
# address in MilaTro.exe.config), puts the stand-ins of stubs/bin on the PATH, and runs MilaTro
# under Xvfb with MONO_IOMAP=all. Arguments are passed on: `bash start.sh ACME` analyzes ACME.
set -u
cd "$(dirname "$0")"
root=$(pwd)
bin="$root/003_MilaTro/src/bin/Debug/net48"
[ -f "$bin/MilaTro.exe" ] && [ -f "$root/stubs/DataServer/bin/Debug/net48/DataServer.exe" ] || dotnet build MilaTro.slnx -nologo -v:q || exit 1
mono "$root/stubs/DataServer/bin/Debug/net48/DataServer.exe" 18740 &
server=$!
trap 'kill $server 2>/dev/null' EXIT
export PATH="$root/stubs/bin:$PATH"
cd "$bin" && MONO_IOMAP=all xvfb-run -a mono MilaTro.exe "$@"
