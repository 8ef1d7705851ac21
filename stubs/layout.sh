#!/bin/sh
# Stand-in installer for the companion programs: under the LocalApplicationData folder $1 (else
# $XDG_DATA_HOME, else ~/.local/share) it writes the Path.ini files that QuasaVia reads and the
# install folders under $1/Programs, holding companion.sh under each program's exe name.
set -e
data=${1:-${XDG_DATA_HOME:-$HOME/.local/share}}
here=$(cd "$(dirname "$0")" && pwd)
for entry in PrileMex/PrileMex_GameManager.exe PrileMex/PrileMex_GameEngine.exe GameDash/GameDash.exe \
    GameVibe/GameVibe.exe VideoRidePlayer/VideoRidePlayer.exe; do
  folder=${entry%/*}
  mkdir -p "$data/$folder" "$data/Programs/$folder"
  printf '[%s]\nInstallPath=%s\n' "$folder" "$data/Programs/$folder" > "$data/$folder/Path.ini"
  cp "$here/companion.sh" "$data/Programs/$entry"
done
