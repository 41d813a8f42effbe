#!/usr/bin/env bash
# Start command: installs, builds, starts the services and runs the program from .run/app.
source "$(dirname "$0")/env.sh" fonts-noto-cjk
dotnet build "$ROOT/src/WindowsAppgbf.vbproj" -nologo -v q
mkdir -p "$RUN/app"
cd "$RUN/app"
exec mono "$ROOT/src/bin/Debug/net48/WindowsAppgbf.exe"
