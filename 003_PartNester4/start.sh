#!/bin/sh
# Starts PartNester4 (003) under Mono; it builds nothing (first: dotnet build 003_PartNester4/src/PartNester4.csproj).
# The program's settings folder (Application.CommonAppDataPath under Mono, which modMyini uses as SettingsFolder
# and PostFolder) gets every file of 003_PartNester4/settings that it lacks; files already there are kept.
# Usage: 003_PartNester4/start.sh [file]   (headless: xvfb-run -a 003_PartNester4/start.sh [file])
here=$(cd "$(dirname "$0")" && pwd)
settings=/usr/share/PartNester4/PartNester4/1.0.0.0
mkdir -p "$settings" "$HOME/Downloads" && cp -Rn "$here/settings/." "$settings/" || exit 1
MONO_IOMAP=all exec mono "$here/src/bin/Debug/net48/PartNester4.exe" "$@"
