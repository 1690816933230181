#!/usr/bin/env bash
# Stand-in for the update server, which can't be had here. It puts Ver.txt (line 1 the version it
# is given, line 2 the setup's address) and the built "Folder Bookmarks Setup.exe" in a folder and
# serves that folder on 127.0.0.1, where the UpdateURL setting of Folder Bookmarks points.
# Usage (after a build): stubs/update_server.sh VERSION [PORT]    PORT defaults to 8765.
set -eu
ver=${1:?the version to offer, e.g. 2.1.0.2}
port=${2:-8765}
root=$(cd "$(dirname "$0")/.." && pwd)
dir=$(mktemp -d)
cp "$root/003_FolderBookmarksSetup/src/bin/Debug/Folder Bookmarks Setup.exe" "$dir/"
printf '%s\r\nhttp://127.0.0.1:%s/Folder%%20Bookmarks%%20Setup.exe\r\n' "$ver" "$port" > "$dir/Ver.txt"
exec python3 -m http.server "$port" --bind 127.0.0.1 --directory "$dir"
