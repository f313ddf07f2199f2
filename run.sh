#!/usr/bin/env bash
# Starts a program of the suite by its part number: ./run.sh 096 [arguments]
# An add-in part (see README) is started through the Outlook host example: ./run.sh host NNN [control]
set -eu
cd "$(dirname "$0")"
export MONO_IOMAP=all
part=$1; shift
if [ "$part" = host ]; then
  addin=$1; shift
  proj=$(ls "$addin"_*/src/*.vbproj | head -1)
  dotnet build "$proj" -nologo -v q -clp:ErrorsOnly >&2
  asm=$(sed -n 's:.*<AssemblyName>\(.*\)</AssemblyName>.*:\1:p' "$proj")
  set -- "$(dirname "$proj")/bin/Debug/$asm.dll" "$@"; proj=stubs/OutlookHost/OutlookHost.vbproj
else
  proj=$(ls "$part"_*/src/*.*proj | head -1)
fi
dotnet build "$proj" -nologo -v q -clp:ErrorsOnly >&2
asm=$(sed -n 's:.*<AssemblyName>\(.*\)</AssemblyName>.*:\1:p' "$proj")
exe=$(dirname "$proj")/bin/Debug/$asm.exe
if [ -n "${DISPLAY:-}" ]; then exec mono "$exe" "$@"; else exec xvfb-run -a mono "$exe" "$@"; fi
