# Sourced by test.sh and run.sh: the display, the stand-in printer and the Mono settings the program runs with.
export DISPLAY=${DISPLAY:-:99}
export MONO_IOMAP=all
export MONO_ENV_OPTIONS=${MONO_ENV_OPTIONS:---debug}
if ! xdpyinfo -display "$DISPLAY" >/dev/null 2>&1 && [ ! -e "/tmp/.X11-unix/X${DISPLAY#:}" ]; then
  Xvfb "$DISPLAY" -screen 0 1280x1024x24 -nolisten tcp >/dev/null 2>&1 &
  sleep 1
fi
# The printer is a device: CUPS with cups-pdf stands in (a queue "PDF", the default, writing to ~/PDF).
if [ -x /usr/sbin/cupsd ] && [ -z "$NO_PRINTER" ]; then
  lpstat -r 2>/dev/null | grep -q "is running" || { /usr/sbin/cupsd; sleep 1; }
  if ! lpstat -p PDF >/dev/null 2>&1; then
    lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd && lpadmin -d PDF
  fi
fi
