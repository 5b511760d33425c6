#!/usr/bin/env bash
# Builds VideoPaper with its stand-ins and starts it: `./run.sh` starts the program, `./run.sh test`
# builds and runs the tests. With no display set it starts Xvfb with openbox and trayer; then the
# WorkerW stand-in, and it gives Mono's registry the keys of a Windows profile.
set -e
cd "$(dirname "$0")"
mkdir -p stubs/bin
gcc -shared -fPIC -O2 -o stubs/bin/libuser32.so stubs/user32.c -lX11
gcc -O2 -o stubs/bin/workerw stubs/workerw.c -lX11
export LD_LIBRARY_PATH="$PWD/stubs/bin${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}" MONO_IOMAP=all
trap 'kill $(jobs -p) 2> /dev/null' EXIT
if [ -z "$DISPLAY" ]; then
    export DISPLAY=:99
    Xvfb :99 -screen 0 1280x800x24 -nolisten tcp &
    sleep 1
    openbox &
    trayer --edge bottom --align right --widthtype request --height 24 &
fi
reg="$HOME/.mono/registry/CurrentUser"
mkdir -p "$reg/software/microsoft/windows/currentversion/run" "$reg/control panel/desktop"
desktop="$reg/control panel/desktop/values.xml"
grep -qs '"WallPaper"' "$desktop" ||
    printf '<values>\n<value name="WallPaper"\ntype="string">%s</value>\n</values>\n' "$HOME/wallpaper.jpg" > "$desktop"
stubs/bin/workerw &
sleep 1
if [ "$1" = test ]; then
    dotnet test tests
else
    dotnet build src
    mono src/bin/Debug/net48/VideoPaper.exe
fi
