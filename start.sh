#!/bin/bash
# Starts PriveDex as on Japanese Windows: ja_JP.SJIS locale, Xvfb when there is no display, and a
# working folder laid out as the installer would (default ./run, or $PRIVEDEX_HOME).
# Windows paths such as c:\PriveDexNet\setup.txt are plain file names in that folder under Mono.
set -e
ROOT="$(cd "$(dirname "$0")" && pwd)"
HOME_DIR="${PRIVEDEX_HOME:-$ROOT/run}"
BIN="$ROOT/PriveDex/src/bin/Debug"
UPBIN="$ROOT/UpDate/src/bin/Debug"
if [ ! -f "$BIN/PriveDex.exe" ] || [ ! -f "$UPBIN/UpDate.exe" ]; then
  dotnet build "$ROOT/PriveDex/src/PriveDex.vbproj" >/dev/null
  dotnet build "$ROOT/UpDate/src/UpDate.vbproj" >/dev/null
fi
. "$ROOT/host-setup.sh"
mkdir -p "$HOME_DIR"
cp -r "$BIN"/. "$HOME_DIR"/
cd "$HOME_DIR"
C='c:\PriveDexNet'
[ -f "$C\\UpInfo.ini" ] || cp "$ROOT/PriveDex/src/UpInfo.ini" "$C\\UpInfo.ini"
for f in tax2012.csv tax2013.csv; do
  [ ! -f "$ROOT/PriveDex/src/$f" ] || cp "$ROOT/PriveDex/src/$f" "$C\\$f"
done
cp "$UPBIN/UpDate.exe" "$C\\Update.exe"
cp "$UPBIN/UpDate.exe.config" "$C\\Update.exe.config"
# Shell(custumFolder & "\Update.exe") checks the flat name, then Mono's launcher turns \ into /
chmod +x "$C\\Update.exe"
mkdir -p 'c:/PriveDexNet' && ln -sf "../../$C\\Update.exe" 'c:/PriveDexNet/Update.exe'
# the updater reads upInfo.ini from its own folder, the working folder
[ -f upInfo.ini ] || cp "$ROOT/UpDate/src/upInfo.ini" upInfo.ini
export LANG=ja_JP.SJIS LC_ALL=ja_JP.SJIS
if [ -n "$DISPLAY" ]; then exec mono PriveDex.exe "$@"; fi
exec xvfb-run -a -s "-screen 0 1280x1024x24" mono PriveDex.exe "$@"
