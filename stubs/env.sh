# Environment of the program under Mono on Linux, sourced by start.sh and tests/run.sh:
# Windows paths in the code, the unixODBC driver list and the registry stand-in of stubs/.
STUBS="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
export MONO_IOMAP=all
# The unixODBC driver list that the build writes to app/ from stubs/odbc/odbcinst.ini.
export ODBCSYSINI="$(dirname "$STUBS")/app"
export MONO_REGISTRY_PATH="$STUBS/registry"
export DISPLAY="${DISPLAY:-:99}"
# Mono's finalizer thread must not end cairo's X surfaces beside the UI thread (stubs/native/cairofix.c).
export LD_PRELOAD="$(dirname "$STUBS")/app/libcairofix.so${LD_PRELOAD:+:$LD_PRELOAD}"
# Mono's file dialogs open in the desktop folder (or the last one used) and refuse to save while it
# is missing, as ~/Desktop is on a new machine: then the home folder stands for it.
[ -d "$HOME/Desktop" ] || export XDG_DESKTOP_DIR="${XDG_DESKTOP_DIR:-$HOME}"
# An X server for the windows: Xvfb on $DISPLAY unless one answers there already.
if ! xdpyinfo -display "$DISPLAY" >/dev/null 2>&1; then
    # It keeps running after this shell: it must not hold on to the shell's other open files.
    (for fd in /proc/self/fd/*; do n=${fd##*/}; [ "$n" -gt 2 ] && eval "exec $n>&-"; done
     exec Xvfb "$DISPLAY" -screen 0 1280x1024x24 -nolisten tcp) >/dev/null 2>&1 &
    for _ in $(seq 50); do xdpyinfo -display "$DISPLAY" >/dev/null 2>&1 && break; sleep 0.2; done
fi
