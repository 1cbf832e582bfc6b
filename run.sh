#!/usr/bin/env bash
# Starts the program (022) on this machine the way its users start it, after putting in place what its start needs:
# the stand-in HWP install that its check reads, the stand-in server on 127.0.0.1 and the editor ini setting that points
# the program at it. Arguments go to the program (a .law3 file to open). The server stops when the program ends.
set -e
cd "$(dirname "$0")"
app=022_LawEditorWinUI/src/LawEditorWinUI.vbproj:022_LawEditorWinUI/src/bin/Debug/net48/LawEditorWinUI.exe
server=stubs/LawServer/LawServer.csproj:stubs/LawServer/bin/Debug/net48/LawServer.exe
hwp=stubs/HwpCtrl/HwpExe/HwpExe.csproj:stubs/HwpCtrl/HwpExe/bin/Debug/hwp80/Hwp.exe
for part in "$app" "$server" "$hwp"; do
  [ -f "${part#*:}" ] || dotnet build "${part%%:*}"
done

# The Korean locale (code page 949, which the program's Chr with negative codes needs), as .ci/run makes it.
if ! locale -a 2>/dev/null | grep -qi '^ko_KR.utf8$'; then
  [ -d /usr/share/i18n/locales ] || { apt-get update; apt-get install -y locales; }
  localedef -i ko_KR -f UTF-8 ko_KR.UTF-8
fi
export LANG=ko_KR.UTF-8 MONO_IOMAP=all

# The HWP stand-in, written into Mono's local machine registry (/etc/mono/registry, or one in the home of a user who
# can't write there) by the stand-in itself.
[ "$(id -u)" = 0 ] || export MONO_REGISTRY_PATH="${MONO_REGISTRY_PATH:-$HOME/.mono/machine-registry}"
mono "${hwp#*:}" --install
# The Windows version key that the error report (022 frmErrorReportNew) reads, HKLM SOFTWARE\Microsoft\Windows NT\
# CurrentVersion, value ProductName: this machine's system name, in the same registry.
product=$(. /etc/os-release 2>/dev/null; echo "${PRETTY_NAME:-$(uname -s)}")
csharp -e "Microsoft.Win32.Registry.LocalMachine.CreateSubKey(@\"SOFTWARE\Microsoft\Windows NT\CurrentVersion\").SetValue(\"ProductName\", \"$product\");"

# The stand-in server on a free local port, until this script ends.
port=$(python3 -c 'import socket; s = socket.socket(); s.bind(("127.0.0.1", 0)); print(s.getsockname()[1])')
mono "${server#*:}" "$port" > "${server#*:}.log" 2>&1 &
server_pid=$!
trap 'kill "$server_pid" 2>/dev/null' EXIT
trap 'exit 130' INT
trap 'exit 143' TERM
until (: < "/dev/tcp/127.0.0.1/$port") 2>/dev/null; do
  kill -0 "$server_pid" 2>/dev/null || { cat "${server#*:}.log"; exit 1; }
  sleep 0.2
done

# [INFO] SERVER_BASE in the editor ini (018 UtilIni: USER/LawEditor.ini in the local application data folder named after the
# exe) points every server address of the program at it; the rest of the file stays.
ini="${XDG_DATA_HOME:-$HOME/.local/share}/LawEditorWinUI/USER/LawEditor.ini"
mkdir -p "${ini%/*}"
touch "$ini"
awk -v line="SERVER_BASE=http://127.0.0.1:$port" '
  /^[ \t]*\[/ { info = tolower($0) ~ /^[ \t]*\[[ \t]*info[ \t]*\]/; print; if (info && !done) { print line; done = 1 }; next }
  info && tolower($0) ~ /^[ \t]*server_base[ \t]*=/ { next }
  { print }
  END { if (!done) { print "[INFO]"; print line } }' "$ini" > "$ini.new"
mv "$ini.new" "$ini"

status=0
if [ -n "$DISPLAY" ]; then
  mono "${app#*:}" "$@" || status=$?
else
  # On its own X server the program gets a plain window manager (Debian's openbox), which activates its windows as
  # Windows does (a dialog places itself from the active form).
  command -v openbox > /dev/null || { apt-get update; apt-get install -y --no-install-recommends openbox; }
  xvfb-run -a sh -c 'openbox & exec mono "$0" "$@"' "${app#*:}" "$@" || status=$?
fi
exit "$status"
