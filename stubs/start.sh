#!/bin/sh
# Starts Wallpaper Changer under Mono with the stand-ins of this folder; given a
# command, runs that command with them instead (as the tests do). It builds what is
# not built, makes the desktop's registry key, and serves stubs/updates as the update
# server on 127.0.0.1:$UPDATE_PORT (8731 if unset), which the program reaches
# through http_proxy, until the program or the command ends.
set -e
stubs=$(cd "$(dirname "$0")" && pwd)
root=$(dirname "$stubs")
exe="$root/src/bin/Release/net48/Wallpaper Changer.exe"
server="$stubs/UpdateServer/bin/Release/net48/UpdateServer.exe"
[ -f "$exe" ] || dotnet build "$root/src" -c Release
[ -f "$server" ] || dotnet build "$stubs/UpdateServer" -c Release
[ -f "$stubs/updates/Auto Update.exe" ] || dotnet build "$stubs/AutoUpdate" -c Release
mkdir -p "$stubs/lib"
[ -f "$stubs/lib/libshlwapi.so" ] || gcc -shared -fPIC -o "$stubs/lib/libshlwapi.so" "$stubs/shlwapi.c"
[ -f "$stubs/lib/libuser32.so" ] || gcc -shared -fPIC -o "$stubs/lib/libuser32.so" "$stubs/user32.c"
mkdir -p "$HOME/.mono/registry/CurrentUser/control panel/desktop"
port=${UPDATE_PORT:-8731}
mono "$server" "$port" "$stubs/updates" &
pid=$!
trap 'kill $pid' EXIT
sleep 1
export LD_LIBRARY_PATH="$stubs/lib${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}" PATH="$stubs:$PATH" http_proxy="http://127.0.0.1:$port"
if [ $# -eq 0 ]; then set -- mono "$exe"; fi
"$@"
