#!/usr/bin/env bash
# Starts 003_LanviTo under Mono. The program builds its folders from Windows environment
# variables joined with "\" (OSCommon.DoEnviron); they are set here to folders under
# $LANVITO_HOME (default ~/LanviToHome) and MONO_IOMAP=all maps the backslashes. Names on Linux
# are case-sensitive, so each is exported as the program spells it (Public, windir and WinDir).
# The build output is laid out as an install in "$LANVITO_HOME/Program Files/LorveTor/LanviTo/"
# (App.Config beside the program) and run from there. Without a DISPLAY it runs under Xvfb.
# The desktop company the program opens is the QBFC16 stand-in's store file, QBFC16_COMPANY_FILE
# (default: an empty company made on first use under the user's AppData\Local\QBFC16); the online
# companies are realm folders under IPP_LOCAL_COMPANY_FOLDER (default: LocalCompany beside the program).
# Arguments are passed to the program.
set -u
cd "$(dirname "$0")"
home="${LANVITO_HOME:-$HOME/LanviToHome}"
mkdir -p "$home"
home="$(cd "$home" && pwd)"
dotnet build 003_LanviTo/src/LanviTo.vbproj --artifacts-path "$home/build" -v q -nologo -clp:ErrorsOnly || exit 1
inst="$home/Program Files/LorveTor/LanviTo"
mkdir -p "$home/ProgramData/Documents" "$home/Users/Public/Documents" "$home/Users/user/AppData/Roaming" \
  "$home/Users/user/AppData/Local" "$home/Users/user/My Documents" "$home/Program Files/Common Files" \
  "$home/Windows" "$home/registry" "$inst"
cp -a "$home/build/bin/LanviTo/debug/." "$inst/"
export MONO_IOMAP=all MONO_REGISTRY_PATH="$home/registry"
export ALLUSERSPROFILE="$home/ProgramData" ProgramData="$home/ProgramData" Public="$home/Users/Public"
export USERPROFILE="$home/Users/user" APPDATA="$home/Users/user/AppData/Roaming"
export LOCALAPPDATA="$home/Users/user/AppData/Local" ProgramFiles="$home/Program Files"
export CommonProgramFiles="$home/Program Files/Common Files" windir="$home/Windows" WinDir="$home/Windows"
export SystemDrive="$home" HomeDrive="$home" HomePath="/Users/user" OS="Windows_NT"
export COMPUTERNAME="$(hostname)" UserName="${USER:-user}"
export QBFC16_COMPANY_FILE="${QBFC16_COMPANY_FILE:-$home/Users/user/AppData/Local/QBFC16/Company.xml}"
# The online company folder (the online SDK stand-in's default) and the sign-in broker stand-in serving it:
# stubs/SignIn/broker.py on 127.0.0.1:2180, left running as the test servers are; OAuth2URL names both.
export IPP_LOCAL_COMPANY_FOLDER="${IPP_LOCAL_COMPANY_FOLDER:-$inst/LocalCompany}"
(exec 3<>/dev/tcp/127.0.0.1/2180) 2>/dev/null || setsid python3 stubs/SignIn/broker.py 2180 </dev/null >"$home/broker.log" 2>&1 &
sed -i "s|key=\"OAuth2URL\" value=\"[^\"]*\"|key=\"OAuth2URL\" value=\"http://127.0.0.1:2180$IPP_LOCAL_COMPANY_FOLDER/\"|" "$inst/LanviTo.exe.config"
# Help > See Log starts "Notepad" (case-sensitive here): the stand-in in stubs/Notepad.
export PATH="$PWD/stubs/Notepad:$PATH"
cd "$inst"
if [ -n "${DISPLAY:-}" ]; then
  exec mono "$inst/LanviTo.exe" "$@"
else
  exec xvfb-run -a -s "-screen 0 1280x1024x24" mono "$inst/LanviTo.exe" "$@"
fi
