#!/usr/bin/env bash
# GPS receiver stand-in: a pty (default /tmp/gps0) that plays track.nmea (1 Hz) and answers receiver commands.
# Usage: gps-receiver.sh [pty-link] [interval-ms] [track]; point GALBERA's COMn: at it with GPS_PORT_COMn=<pty-link>.
dir=$(cd "$(dirname "$0")" && pwd)
link=${1:-/tmp/gps0}
# A slave fd held open keeps the pty alive while GALBERA closes and reopens the port.
exec socat pty,raw,echo=0,link="$link" \
  SYSTEM:"exec mono '$dir/bin/Debug/GpsReceiver.exe' '${3:-$dir/track.nmea}' ${2:-1000} 3<>'$link'"
