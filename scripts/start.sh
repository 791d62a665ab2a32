#!/bin/bash
# Starts the program from the checkout's root (its settings point at folders under run/), under
# Xvfb when there is no display. Run scripts/test.sh (or setup.sh, a build and sqlserver.sh) first.
cd "$(dirname "$0")/.."
export MONO_IOMAP=all LANG=C.UTF-8 CUPS_SERVER=127.0.0.1:6310
if [ -n "$DISPLAY" ]; then exec mono Start/src/bin/Debug/Start.exe
else exec xvfb-run -a -s "-screen 0 1280x1024x24" mono Start/src/bin/Debug/Start.exe; fi
