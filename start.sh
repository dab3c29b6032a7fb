#!/usr/bin/env bash
# Starts BELLATRO here (after `dotnet build BellaTro.slnx`): its data in the common data folder, MONO_IOMAP
# for the program's Windows paths, and Xvfb when there is no display. Arguments go to the program (-resume).
set -e
cd "$(dirname "$0")"
export MONO_IOMAP=all
mkdir -p /usr/share/BELLATRO
[ -f /usr/share/BELLATRO/data.zip ] || cp bin/data.zip /usr/share/BELLATRO/data.zip
if [ -z "${DISPLAY:-}" ]; then
    exec xvfb-run -a -s "-screen 0 1280x900x24" mono bin/BELLATRO.exe "$@"
fi
exec mono bin/BELLATRO.exe "$@"
