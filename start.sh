#!/usr/bin/env bash
# Starts the program with its stand-ins: ./start.sh [file]   (/p file: silent print)
# CYLENIX_EXE=path/copy.exe ./start.sh starts a copy made by File > Save as Application.
source "$(dirname "$0")/stubs/host-services.sh"
exec mono "${CYLENIX_EXE:-$top/bin/CyleNix.exe}" "$@"
