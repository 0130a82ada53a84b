#!/bin/sh
# What the installer sets up: the server folder (Config/ACConfig.xml, Logs), the local folder, and the
# registry values AscentInfo reads (HKLM\Software\Galtarix Image Products\Ascent Capture\3.0).
# Usage: setup/setup.sh [folder]   (default /var/tmp/galtarix)
set -e
ROOT=$(cd "$(dirname "$0")/.." && pwd)
DIR=${1:-/var/tmp/galtarix}
mkdir -p "$DIR/Server/Config" "$DIR/Server/Logs" "$DIR/Local/Logs"
[ -f "$DIR/Server/Config/ACConfig.xml" ] || cp "$ROOT/setup/Config/ACConfig.xml" "$DIR/Server/Config/"
csharp -e "var k = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(@\"Software\Galtarix Image Products\Ascent Capture\3.0\");
k.SetValue(\"ServerPath\", \"$DIR/Server\"); k.SetValue(\"LocalPath\", \"$DIR/Local\");
k.SetValue(\"ExePath\", \"$ROOT/bin\"); k.SetValue(\"StationID\", \"$(hostname)\"); k.Close();"
