#!/bin/sh
# Stand-in for the monitor device (the client's Sensor/Transmitter on a serial line).
# Debian's socat makes a pseudo-terminal whose end is the link LINK; the program opens LINK as
# its data port, "COM" & the port number of LOGON (one leading zero dropped) in the monitor's
# folder, e.g. <program folder>/<client folder>/COM4. Every line this stand-in reads on its
# standard input goes out as one reading: the values of the variables in FILES, left to right,
# e.g. "72", or "97 72" for SpO2% and HR. When the input pauses, the device stops sending.
# Usage: (while :; do echo 72; sleep 1; done) | stubs/monitor-device.sh LINK
exec socat -u STDIN pty,link="$1",raw,echo=0
