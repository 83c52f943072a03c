#!/bin/bash
# Stand-in for the data logger and its serial cable. socat joins two pseudo-terminals: the
# program's end is linked as $CSVLOGDLC_PORT (/dev/ttyUSB0), a name that SerialPort.GetPortNames
# lists, and the logger's end as $CSVLOGDLC_LOGGER, where the program's "remote" arrives and
# records are written to the program. The given command runs with ptyioctl.so preloaded (see
# ptyioctl.c) and the pair stops after it.
# Usage: bash stubs/logger.sh command [arguments...]
set -e
export CSVLOGDLC_PORT=${CSVLOGDLC_PORT:-/dev/ttyUSB0}
export CSVLOGDLC_LOGGER=${CSVLOGDLC_LOGGER:-/tmp/csvlogdlc-logger}
lib=$(mktemp -d)/ptyioctl.so
gcc -shared -fPIC -o "$lib" "$(dirname "$0")/ptyioctl.c" -ldl
socat pty,raw,echo=0,link="$CSVLOGDLC_PORT" pty,raw,echo=0,link="$CSVLOGDLC_LOGGER" &
trap "kill $!" EXIT
while [ ! -e "$CSVLOGDLC_PORT" ] || [ ! -e "$CSVLOGDLC_LOGGER" ]; do sleep 0.1; done
LD_PRELOAD="$lib" "$@"
