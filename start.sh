#!/usr/bin/env bash
# Starts 003_LanviTo under Mono. The program builds its folders from Windows environment
# variables joined with "\" (OSCommon.DoEnviron); they are set here to folders under
# $LANVITO_HOME (default ~/LanviToHome) and MONO_IOMAP=all maps the backslashes.
# Without a DISPLAY it runs under Xvfb. Arguments are passed to the program.
set -u
cd "$(dirname "$0")"
dotnet build 003_LanviTo/src/LanviTo.vbproj -v q -nologo -clp:ErrorsOnly || exit 1
home="${LANVITO_HOME:-$HOME/LanviToHome}"
mkdir -p "$home/ProgramData" "$home/Users/Public" "$home/Users/user/AppData/Roaming" \
  "$home/Users/user/AppData/Local" "$home/Program Files" "$home/Windows"
export MONO_IOMAP=all
export ALLUSERSPROFILE="$home/ProgramData" ProgramData="$home/ProgramData" PUBLIC="$home/Users/Public"
export USERPROFILE="$home/Users/user" APPDATA="$home/Users/user/AppData/Roaming"
export LOCALAPPDATA="$home/Users/user/AppData/Local" ProgramFiles="$home/Program Files"
export CommonProgramFiles="$home/Program Files/Common Files" windir="$home/Windows"
export SystemDrive="$home" HomeDrive="$home" HomePath="/Users/user" OS="Windows_NT"
export COMPUTERNAME="$(hostname)" UserName="${USER:-user}"
exe="$PWD/003_LanviTo/src/bin/Debug/net48/LanviTo.exe"
if [ -n "${DISPLAY:-}" ]; then
  exec mono "$exe" "$@"
else
  exec xvfb-run -a -s "-screen 0 1280x1024x24" mono "$exe" "$@"
fi
