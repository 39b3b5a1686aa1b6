# Sourced by test.sh and run.sh: the display, the stand-in printer and the Mono settings the program runs with.
export DISPLAY=${DISPLAY:-:99}
export MONO_IOMAP=all
export MONO_ENV_OPTIONS=${MONO_ENV_OPTIONS:---debug}
# Only a display that answers counts (a socket or lock left in /tmp by a server gone is none):
# else Xvfb starts on that number, or, if it can't have it, on a free one it picks itself.
if ! xdpyinfo -display "$DISPLAY" >/dev/null 2>&1; then
  Xvfb "$DISPLAY" -screen 0 1280x1024x24 -nolisten tcp >/dev/null 2>&1 &
  for i in $(seq 30); do xdpyinfo -display "$DISPLAY" >/dev/null 2>&1 && break; sleep 0.1; done
  if ! xdpyinfo -display "$DISPLAY" >/dev/null 2>&1; then
    fd=$(mktemp)
    Xvfb -displayfd 3 -screen 0 1280x1024x24 -nolisten tcp 3>"$fd" >/dev/null 2>&1 &
    for i in $(seq 100); do [ -s "$fd" ] && break; sleep 0.1; done
    export DISPLAY=":$(head -n1 "$fd")"
    rm -f "$fd"
  fi
fi
# The printer is a device: CUPS with cups-pdf stands in (a queue "PDF", the default, writing to ~/PDF).
if [ -x /usr/sbin/cupsd ] && [ -z "$NO_PRINTER" ]; then
  lpstat -r 2>/dev/null | grep -q "is running" || { /usr/sbin/cupsd; sleep 1; }
  if ! lpstat -p PDF >/dev/null 2>&1; then
    lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd && lpadmin -d PDF
  fi
fi
