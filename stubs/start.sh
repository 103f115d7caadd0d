#!/bin/sh
# Starts the setup program under Mono as on a 64-bit Windows PC, a stand-in for the Windows host:
# paths with backslashes (MONO_IOMAP), a registry folder in which LocalMachine\SOFTWARE\Wow6432Node
# exists, and a desktop folder. Build it first: dotnet build src
set -e
top=$(cd "$(dirname "$0")/.." && pwd)
export MONO_IOMAP=all
export MONO_REGISTRY_PATH="${MONO_REGISTRY_PATH:-$HOME/.outlawsngi/registry}"
mkdir -p "$MONO_REGISTRY_PATH/LocalMachine/software/wow6432node" "$HOME/Desktop"
exec mono "$top/src/bin/Debug/net48/OutlawsNGI.exe" "$@"
