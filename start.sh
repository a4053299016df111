#!/usr/bin/env bash
# Starts one program, as built by test.sh: ./start.sh 001 (or 002, 003). It opens under the
# current display, or under Xvfb where there is none.
set -eu
cd "$(dirname "$0")/$1_WindowsApplication1/src/bin/Debug/net48"
export MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then exec mono WindowsApplication1.exe; fi
exec xvfb-run -a mono WindowsApplication1.exe
