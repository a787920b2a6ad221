#!/usr/bin/env bash
# Installs what a new Debian machine lacks (Mono, Xvfb, socat, gcc), then builds the three
# programs, the stand-ins and the tests into bin/, the install folder. With "test" it then runs
# the tests.
set -e
cd "$(dirname "$0")"
missing=()
for package in mono-complete xvfb xauth socat gcc; do
    dpkg -s "$package" >/dev/null 2>&1 || missing+=("$package")
done
if [ ${#missing[@]} -gt 0 ]; then
    apt-get update
    DEBIAN_FRONTEND=noninteractive apt-get install -y "${missing[@]}"
fi
mkdir -p bin
gcc -shared -fPIC -O2 -Wall -o bin/libinpout32.so stubs/inpout32/inpout32.c -lpthread
gcc -shared -fPIC -O2 -Wall -o bin/libptymodem.so stubs/serial/ptymodem.c -ldl
gcc -O2 -Wall -o "bin/NORVORA Serial MSR-iButton.exe" stubs/msr-ibutton/msr-ibutton.c
for project in 001_VirtualCashDrawer/src 002_VSPC/src 003_VPload/src stubs/serial tests; do
    dotnet build -nologo -v quiet "$project"
done
if [ "$1" = test ]; then
    exec bash tests/run
fi
