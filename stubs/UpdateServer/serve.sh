#!/bin/sh
# Stand-in for the update server that Update.vb (menu 更新(&U)) downloads from. It lays out
# Trips/Bralanor_Trips/version.txt ("Trips <version>") and Trips/Bralanor_Trips/update/ with the
# five files Update.vb asks for (four from the build output, update.bat from this folder), and
# serves them on 127.0.0.1 with Python's http.server until stopped.
# Usage: sh stubs/UpdateServer/serve.sh [version] [port]   (defaults 1.0.1, newer than the build, and 8000)
set -e
here=$(cd "$(dirname "$0")" && pwd)
bin="$here/../../Trips/bin/Debug"
port=${2:-8000}
root="${TMPDIR:-/tmp}/trips-update-server-$port"
mkdir -p "$root/Trips/Bralanor_Trips/update"
printf 'Trips %s\r\n' "${1:-1.0.1}" > "$root/Trips/Bralanor_Trips/version.txt"
cp "$bin/EvviNix.dll" "$bin/BrisaRel.dll" "$bin/MTF_Maker.dll" "$bin/Trips.exe" "$here/update.bat" "$root/Trips/Bralanor_Trips/update/"
exec python3 -m http.server --bind 127.0.0.1 --directory "$root" "$port"
