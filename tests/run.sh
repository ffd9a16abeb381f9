#!/usr/bin/env bash
# Builds the program, its stand-ins and the tests, then runs the tests under Mono. The program is a
# Windows Forms window, so a display must be set (DISPLAY); test names given as arguments run alone.
set -euo pipefail
cd "$(dirname "$0")/.."
gcc -shared -fPIC -O2 -Wall -o stubs/win32/libwin32.so stubs/win32/win32.c -lX11
dotnet build tests/correlationdimages.Tests.vbproj
# A home of its own: Mono's file dialog keeps there the last folder it showed, and opens there.
HOME=$(mktemp -d) LANG=fr_FR.UTF-8 LD_LIBRARY_PATH=stubs/win32 mono tests/bin/Debug/net48/correlationdimages.Tests.exe "$@"
