#!/usr/bin/env bash
# Installs the Debian packages that Vista-Tool and its stand-ins need, builds them, lays the
# stand-ins out as Windows would hold the real tools, then starts the program (./run.sh) or
# builds and runs the tests (./run.sh test).
set -euo pipefail
cd "$(dirname "$0")"

packages="mono-complete xvfb xauth wimtools cabextract gcab genisoimage"
missing=$(for p in $packages; do dpkg -s "$p" >/dev/null 2>&1 || echo "$p"; done)
if [ -n "$missing" ]; then
  sudo=""; [ "$(id -u)" = 0 ] || sudo=sudo
  $sudo apt-get update -qq
  DEBIAN_FRONTEND=noninteractive $sudo apt-get install -y -qq $missing
fi

dotnet build -nologo -v q -clp:NoSummary src/VistaTool.vbproj
dotnet build -nologo -v q -clp:NoSummary stubs/AikTools.vbproj
homes=src/bin/Debug/net48
if [ "${1:-}" = test ]; then
  dotnet build -nologo -v q -clp:NoSummary tests/VistaTool.Tests.vbproj
  homes="$homes tests/bin/Debug/net48"
fi

# %ProgramFiles% with the AIK tools, %windir% with the AIK's filter driver, and the tools that the
# program takes from its own Bin folder.
stub=stubs/bin/Debug/net48/AikTools.exe
aik="stubs/bin/ProgramFiles/Windows AIK/Tools"
mkdir -p "$aik/x86/Servicing" "$aik/PETools" stubs/bin/windir/system32/drivers
cp "$stub" "$aik/x86/imagex.exe"
cp "$stub" "$aik/PETools/peimg.exe"
cp "$stub" "$aik/x86/Servicing/pkgmgr.exe"
touch stubs/bin/windir/system32/drivers/wimfltr.sys
for home in $homes; do
  cp "$stub" "$home/Bin/expand.exe"
  cp "$stub" "$home/Bin/Cdimage.exe"
  [ -f "$home/Bin/boot.bin" ] || head -c 2048 /dev/zero > "$home/Bin/boot.bin"
done
export ProgramFiles="$PWD/stubs/bin/ProgramFiles" windir="$PWD/stubs/bin/windir"

xvfb=""; [ -n "${DISPLAY:-}" ] || xvfb="xvfb-run -a"
if [ "${1:-}" = test ]; then
  cd tests/bin/Debug/net48
  exec $xvfb mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" VistaTool.Tests.dll
fi
cd src/bin/Debug/net48
exec $xvfb mono VistaTool.exe
