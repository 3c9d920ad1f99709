#!/bin/bash
# Stand-in for the vendor's update server, on 127.0.0.1 only: serves info.xml (the feed that both
# programs' clsRdf read) and download/ (dldFolder of upInfo.ini): PriveDex.zip, built here from
# PriveDex.exe as built now, and readme.txt, the feed's additional file.
# Usage: stubs/update-server/serve.sh [port]   (default 8765, as in UpInfo.ini and upInfo.ini)
set -e
DIR="$(cd "$(dirname "$0")" && pwd)"
ROOT="$(cd "$DIR/../.." && pwd)"
BIN="$ROOT/PriveDex/src/bin/Debug"
dotnet build "$ROOT/PriveDex/src/PriveDex.vbproj" -nologo -v q -clp:ErrorsOnly
rm -f "$DIR/download/PriveDex.zip"
(cd "$BIN" && python3 -m zipfile -c "$DIR/download/PriveDex.zip" PriveDex.exe)
exec python3 -m http.server "${1:-8765}" --bind 127.0.0.1 --directory "$DIR"
