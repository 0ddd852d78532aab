# Sourced: start_xvfb SIZE starts an Xvfb of that screen size on a free display, sets XVFB_DISPLAY
# and adds its process to XVFB_PIDS.
XVFB_PIDS=""
start_xvfb() {
    local n=90
    while [ -e /tmp/.X11-unix/X$n ] || [ -e /tmp/.X$n-lock ]; do n=$((n + 1)); done
    Xvfb :$n -screen 0 "$1" -nolisten tcp >/dev/null 2>&1 &
    XVFB_PIDS="$XVFB_PIDS $!"
    for _ in $(seq 50); do [ -e /tmp/.X11-unix/X$n ] && break; sleep 0.1; done
    XVFB_DISPLAY=:$n
}
