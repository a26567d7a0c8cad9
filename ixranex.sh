#!/usr/bin/env bash
# Builds IxraNex and its stand-ins into out/app, then "test" runs the tests and "start" starts
# the launcher from its own folder with the update-server stand-in running (other arguments,
# such as +update, go to the launcher).
set -e
cd "$(dirname "$0")"
export MONO_IOMAP=all
app=$PWD/out/app
dotnet build src -o "$app"
for p in WScriptShell Uninstallplugin; do dotnet build stubs/$p -o "$app"; done
chmod +x "$app/Uninstallplugin.exe"
for l in shell32 user32; do gcc -shared -fPIC -o "$app/lib$l.so" stubs/$l/$l.c -l:libgdiplus.so.0; done
for v in 1.0.0.0 1.1.0.0; do
  dotnet build stubs/Standin -p:Version=$v -p:IntermediateOutputPath=obj/$v/ -o out/standin-$v
done
cp out/standin-1.1.0.0/Standin.exe stubs/updates/Alpha.exe
cp out/standin-1.0.0.0/Standin.exe stubs/updates/Bravo.exe
case "$1" in
test)
  dotnet build tests
  cd tests/bin/Debug/net48
  chmod +x Uninstallplugin.exe
  LD_LIBRARY_PATH=$app mono xunit.console.exe IxraNex.Tests.dll
  ;;
start)
  if [ ! -e "$app/Alpha.exe" ]; then
    cp out/standin-1.0.0.0/Standin.exe "$app/Alpha.exe"
    echo "Alpha is a stand-in program: it records each start in launched.txt." > "$app/Alpha.desc"
  fi
  python3 -m http.server 8765 --bind 127.0.0.1 --directory stubs/updates >/dev/null 2>&1 &
  trap "kill $!" EXIT
  cd "$app"
  mono IxraNex.exe "${@:2}"
  ;;
esac
