#!/usr/bin/env bash
# Starts BELLATRO here (after `dotnet build BellaTro.slnx`), with what a Windows machine would give it:
# - its data in the common data folder;
# - the update site stand-in (stubs/site/serve.py) on 127.0.0.1:8099, named by the registry value
#   HKLM\Software\ZENBETO\BELLATRO2 DOWNLOADURL (Mono keeps the registry in /etc/mono/registry);
# - the sample software installed as their installers leave them (HKLM\SOFTWARE\ZENBETO\<name> "path", and
#   VERSION.DAT in that folder): EDITORPRO 1.0.0 (1.1.0 is on the site), CALCOLO 2.0.0; NUOVO is not installed;
#   the program itself (BELLATRO, its folder bin/, 1.0.0: 1.0.1 is on the site, a self-update);
# - the service control manager stand-in (bin/mono_path: System.ServiceProcess through MONO_PATH, and `net`
#   on the PATH) with the program's Windows service stand-in started;
# - the stand-ins in stubs/windows: REGEDIT.EXE on the PATH (the build puts the product's selfupdate.exe beside the program);
# - MONO_IOMAP for the program's Windows paths, and Xvfb when there is no display.
# Arguments go to the program (-resume).
set -e
cd "$(dirname "$0")"
root="$(pwd)"
export MONO_IOMAP=all MONO_PATH="$root/bin/mono_path" PATH="$root/bin/mono_path:$root/stubs/windows:$PATH"
mkdir -p /usr/share/BELLATRO
[ -f /usr/share/BELLATRO/data.zip ] || cp bin/data.zip /usr/share/BELLATRO/data.zip

registry() { # KEY (under HKLM, lower case) NAME VALUE
    mkdir -p "/etc/mono/registry/LocalMachine/$1"
    echo "<values><value name=\"$2\" type=\"string\">$3</value></values>" > "/etc/mono/registry/LocalMachine/$1/values.xml"
}
registry software/zenbeto/bellatro2 DOWNLOADURL http://127.0.0.1:8099/
if ! (exec 3<>/dev/tcp/127.0.0.1/8099) 2>/dev/null; then
    stubs/site/serve.py "$root/bin/site" 8099 &
    sleep 1
fi
install() { # NAME VERSION
    local folder="$root/bin/installed/$1" key="software/zenbeto/$(echo "$1" | tr A-Z a-z)"
    if [ ! -d "$folder" ]; then
        mkdir -p "$folder"
        printf '%s' "$2" > "$folder/VERSION.DAT"
        printf '#!/bin/sh\necho "%s started" >> "%s/started.log"\n' "$1" "$folder" > "$folder/$(echo "$1" | tr A-Z a-z).sh"
        chmod +x "$folder/"*.sh
    fi
    [ -f "/etc/mono/registry/LocalMachine/$key/values.xml" ] || registry "$key" path "$folder"
}
net start BELLATROSERVICE >/dev/null 2>&1 || true
install EDITORPRO 1.0.0
install CALCOLO 2.0.0
[ -f /etc/mono/registry/LocalMachine/software/zenbeto/bellatro/values.xml ] || registry software/zenbeto/bellatro path "$root/bin"

if [ -z "${DISPLAY:-}" ]; then
    exec xvfb-run -a -s "-screen 0 1280x900x24" mono bin/BELLATRO.EXE "$@"
fi
exec mono bin/BELLATRO.EXE "$@"
