#!/bin/sh
# Starts CalneLix (001) under Mono. Its settings folder is Application.CommonAppDataPath, under Mono
# /usr/share/<Company>/<Product>/<Version> = /usr/share/CalneLix/CalneLix/1.0.0.0 (CalneLix.vbproj); files and
# folders it lacks are first copied from 001_CalneLix/settings (nothing there is overwritten).
here=$(cd "$(dirname "$0")" && pwd)
settings=/usr/share/CalneLix/CalneLix/1.0.0.0
mkdir -p "$settings/DXF"
cp -rn "$here/settings/." "$settings/"
MONO_IOMAP=all exec mono "$here/src/bin/Debug/net48/CalneLix.exe" "$@"
