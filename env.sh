# Sourced by test.sh and run.sh: the display and the Mono settings the program runs with.
export DISPLAY=${DISPLAY:-:99}
export MONO_IOMAP=all
export MONO_ENV_OPTIONS=${MONO_ENV_OPTIONS:---debug}
if ! xdpyinfo -display "$DISPLAY" >/dev/null 2>&1 && [ ! -e "/tmp/.X11-unix/X${DISPLAY#:}" ]; then
  Xvfb "$DISPLAY" -screen 0 1280x1024x24 -nolisten tcp >/dev/null 2>&1 &
  sleep 1
fi
