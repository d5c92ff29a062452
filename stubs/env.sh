# Sourced by start.sh and test.sh: what the programs need from stubs/ to run under Mono on Linux.
# The stand-in native library (modem-line ioctls for the board's pseudo-terminal; kernel32), the
# stand-in Windows folder, Windows paths (MONO_IOMAP), a culture whose decimal symbol is ".", and
# a display with a window manager when none is set (without one, forms never get Activated).
STUBS="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
make -s -C "$STUBS/native" >/dev/null || return 1
export LCIC_PRELOAD="$STUBS/native/libkernel32.so"
export LD_LIBRARY_PATH="$STUBS/native${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
export LCIC_WINDIR="$STUBS/Windows"
export MONO_IOMAP=all LANG=C.UTF-8 LC_ALL=C.UTF-8
if [ -z "${DISPLAY:-}" ]; then
    for n in $(seq 70 99); do [ -e /tmp/.X11-unix/X$n ] || break; done
    Xvfb :$n -screen 0 1280x1024x24 -nolisten tcp >/dev/null 2>&1 &
    LCIC_XVFB=$!
    export DISPLAY=:$n
    for i in $(seq 50); do [ -e /tmp/.X11-unix/X$n ] && break; sleep 0.1; done
    openbox >/dev/null 2>&1 &
    LCIC_WM=$!
    sleep 1
fi
lcic_stop_display() { [ -n "${LCIC_XVFB:-}" ] && kill $LCIC_WM $LCIC_XVFB 2>/dev/null; return 0; }
