#!/bin/sh
# Starts TextMarshal Management under Mono with the stand-ins in stubs/ (see README.md), after
# setting up the sample install in /TextMarshal where it is absent. test.sh builds what it runs.
set -e
cd "$(dirname "$0")"
export MONO_IOMAP=all TEXTMARSHAL_SCM_DIR="${TEXTMARSHAL_SCM_DIR:-/var/lib/textmarshal-scm}" PATH="$PWD/stubs:$PATH"
printf '[SOS stand-in]\nDriver=%s\n' "$PWD/stubs/sosodbc/libsosodbc.so" | odbcinst -i -d -r >/dev/null
mkdir -p /TextMarshal
for File in textmarshal.cfg sos-accounts.txt; do
    [ -e "/TextMarshal/$File" ] || cp "sample/$File" /TextMarshal/
done
[ -e "/TextMarshal/SOS TextMarshal.exe" ] || echo "placeholder for the TextMarshal service" > "/TextMarshal/SOS TextMarshal.exe"
[ -e "$TEXTMARSHAL_SCM_DIR/TextMarshal" ] || sc.exe create TextMarshal binPath= "/TextMarshal/SOS TextMarshal.exe" type= own start= auto DisplayName= "SOS TextMarshal" >/dev/null
# Without a display, the window opens on a virtual one.
[ -n "$DISPLAY" ] || set -- xvfb-run -a -s "-screen 0 1024x768x24"
exec "$@" mono src/bin/Debug/net48/TextMarshalManagement.exe
