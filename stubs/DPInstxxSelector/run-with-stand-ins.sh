#!/bin/sh
# Runs the built DPInstxxSelector.exe under Mono in a fresh temp folder laid out as it expects,
# with the stand-ins beside this script as its installers, then prints the stand-ins' log.
set -e
here=$(cd "$(dirname "$0")" && pwd)
exe=${1:-$here/../../DPInstxxSelector/src/bin/Debug/net48/DPInstxxSelector.exe}
d=$(mktemp -d)
mkdir -p "$d/Win7_8_81" "$d/XP_Vista" "$d/Microchip/not"
cp "$exe" "$d/"
cp "$here/dpinst-amd64.exe" "$here/dpinst-x86.exe" "$d/Win7_8_81/"
cp "$here/dpinstx64.exe" "$here/dpinstx86.exe" "$d/XP_Vista/"
: > "$d/Microchip/not/mchpcdc.inf"
DPINST_STUB_LOG="$d/stand-ins.log" MONO_IOMAP=all mono "$d/DPInstxxSelector.exe"
sleep 1   # the installers are started without waiting
echo "log: $d/stand-ins.log"
cat "$d/stand-ins.log"
