# Starts the built GestorLEXInstall.exe in the current folder with the stand-ins in stubs/: WScript.Shell beside it,
# the update server on a free loopback port (or $URL when set), and /GestorLEX/GestorLEX.exe, the path that Mono
# starts, linked to the file that it downloads.
set -e
top=$(cd "$(dirname "$0")" && pwd)
bin=$top/src/bin/Debug/net48
cp "$top/stubs/WScript/bin/Debug/net48/WScript.dll" "$bin/"
if [ -z "$URL" ]; then
  port=$(python3 -c 'import socket; s = socket.socket(); s.bind(("127.0.0.1", 0)); print(s.getsockname()[1])')
  python3 -m http.server --bind 127.0.0.1 "$port" --directory "$top/stubs/GestorLEX/bin" &
  trap "kill $!" EXIT
  until (: <"/dev/tcp/127.0.0.1/$port") 2>/dev/null; do sleep 0.1; done
  URL=http://127.0.0.1:$port/Programs/GestorLEX.exe
fi
sed -i "s|value=\"[^\"]*\"|value=\"$URL\"|" "$bin/GestorLEXInstall.exe.config"
mkdir -p /GestorLEX
ln -sfn "$PWD/C:\\GestorLEX\\GestorLEX.exe" /GestorLEX/GestorLEX.exe
mono "$bin/GestorLEXInstall.exe"
