#!/bin/sh
# Stand-in for the five companion programs (PrileMex_GameManager.exe, PrileMex_GameEngine.exe,
# GameDash.exe, GameVibe.exe, VideoRidePlayer.exe), which are host programs not had here.
# layout.sh copies it under each exe name; started, it appends its process id, the name it was
# started under and its arguments to launches.log in the folder above its own.
echo "$$ $(basename "$0") $*" >> "$(dirname "$0")/../launches.log"
