#!/bin/bash
# Starts one program of the suite as a user would, with the board stand-in on COM$BOARD_PORT (3)
# in the program's folder:  ./start.sh 002   (see README.md)
set -eu
ROOT="$(cd "$(dirname "$0")" && pwd)"
case "${1:-}" in
    002) PROJ=002_HowTo/src/HowTo.vbproj; EXE=HowTo.exe ;;
    004) PROJ=004_ELLETRO/src/ELLETRO.vbproj; EXE=ELLETRO.exe ;;
    003) PROJ=003_SYTAVAN/src/SYTAVAN.vbproj; EXE=SYTAVAN.exe ;;
    001) PROJ=001_LCICWIMPARAM/src/LCICWIMPARAM.vbproj; EXE=LCIC-WIM-PARAM.exe ;;
    005) PROJ=005_LCICWIMPARAM/src/App.vbproj; EXE=LCIC-WIM-PARAM-LOCK.exe ;;
    006) PROJ=006_TORLATO/src/TORLATO.vbproj; EXE=TORLATO.exe ;;
    *) echo "usage: $0 001|002|003|004|005|006"; exit 2 ;;
esac
DIR="$ROOT/$(dirname "$PROJ")/bin/Debug"
[ -f "$DIR/$EXE" ] || dotnet build "$ROOT/$PROJ" -nologo -v q -clp:ErrorsOnly
. "$ROOT/stubs/env.sh"
python3 "$ROOT/stubs/board.py" --port "${BOARD_PORT:-3}" --dir "$DIR" --data "${BOARD_DATA:-$ROOT/stubs/board.dat}" &
BOARD=$!
trap 'kill $BOARD 2>/dev/null; lcic_stop_display' EXIT
cd "$DIR"
LD_PRELOAD="$LCIC_PRELOAD" mono "$EXE"
