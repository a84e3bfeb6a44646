#!/bin/sh
# Stand-in for the alarm modem on a serial line. Debian's socat makes a pseudo-terminal whose
# end is the link LINK; the program opens LINK as its modem port, "COM" & the modem number of
# LOGON (one leading zero dropped) in the monitor's folder, e.g. <client folder>/COM5. Each
# command it sends, such as the dial string "ATDT5551234,,,,,,,,,,,,,,," ended by a carriage
# return, is appended to LOG as it comes. The program closes the port after each call, so the
# line is made anew.
# Usage: stubs/alarm-modem.sh LINK LOG
trap 'kill $pid 2>/dev/null; exit 0' TERM INT
while :; do
  socat -u pty,link="$1",raw,echo=0,wait-slave OPEN:"$2",creat,append &
  pid=$!
  wait $pid
done
