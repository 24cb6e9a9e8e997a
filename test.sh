#!/bin/sh
# Installs what TextMarshal Management needs from Debian's packages, builds the program, the
# stand-ins in stubs/ and the tests, and runs the tests under Xvfb. Run it as root.
set -e
cd "$(dirname "$0")"
apt-get update -q
DEBIAN_FRONTEND=noninteractive apt-get install -y -q --no-install-recommends mono-runtime mono-devel \
    libmono-system-windows-forms4.0-cil libmono-system-data4.0-cil libmono-system-serviceprocess4.0-cil \
    xvfb xauth unixodbc unixodbc-dev odbcinst gcc libc6-dev
gcc -shared -fPIC -Wall -o stubs/sosodbc/libsosodbc.so stubs/sosodbc/sosodbc.c
printf '[SOS stand-in]\nDriver=%s\n' "$PWD/stubs/sosodbc/libsosodbc.so" | odbcinst -i -d -r
dotnet build tests/TextMarshalManagement.Tests.vbproj
export MONO_IOMAP=all TEXTMARSHAL_SCM_DIR="$(mktemp -d)" PATH="$PWD/stubs:$PATH"
# The tests write their own /TextMarshal; an install that was there comes back afterwards.
[ ! -e /TextMarshal ] || mv /TextMarshal "$TEXTMARSHAL_SCM_DIR/saved"
trap 'rm -rf /TextMarshal; [ ! -e "$TEXTMARSHAL_SCM_DIR/saved" ] || mv "$TEXTMARSHAL_SCM_DIR/saved" /TextMarshal' EXIT
xvfb-run -a mono "$(dotnet msbuild tests/TextMarshalManagement.Tests.vbproj -getProperty:XunitConsole48Path)" \
    tests/bin/Debug/net48/TextMarshalManagement.Tests.dll
