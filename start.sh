#!/usr/bin/env bash
# Builds the add-in and the host stand-in, installs the add-in's data folder (as
# WelsaLioSettings.bat does on Windows), and starts the host on a mailbox folder
# (default: the sample mailbox in stubs/).
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
dotnet build "$here/stubs/Host/OutlookHost.vbproj" -nologo -v q
out="$here/stubs/Host/bin/Debug/net48"
data="$HOME/.config/Contoso Apps/WelsaLio"
mkdir -p "$data"
for f in WelsaLioSettings.xml WelsaLioFields.xml WelsaLioFavourites.xml WelsaLioConfiguredFolders.xml; do
  [ -e "$data/$f" ] || cp "$out/$f" "$data/$f"
done
# The licence socket goes to this machine, where no licence server answers.
printf '127.0.0.1\n50029\n' > "$data/IPconfig.dat"
export MONO_IOMAP=all
mailbox="${1:-$out/sample-mailbox}"  # the build's copy: Send/Receive empties its drop folders
if [ -n "${DISPLAY:-}" ]; then
  exec mono "$out/OutlookHost.exe" "$mailbox"
else
  exec xvfb-run -a mono "$out/OutlookHost.exe" "$mailbox"
fi
