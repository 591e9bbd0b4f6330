#!/usr/bin/env bash
# Builds the program with its stand-ins (stubs/) and starts or tests it under Mono.
#   ./run.sh test                      build, then run every test (needs a DISPLAY)
#   ./run.sh licensing                 the licensing part's own example start
#   ./run.sh app [alt] [ar3] [silent]  the App against the stand-in update server, see README
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
PORT=${PORT:-8765}
APP=App/bin/Debug/net48
SERVER=stubs/UpdateServer/bin/Debug/net48/UpdateServer.exe

build() {
  dotnet build updater.sln -nologo -v q
  for dir in "$APP" tests/bin/Debug/net48; do
    gcc -shared -fPIC -o "$dir/libuser32.so" stubs/user32/user32.c
  done
}

# The registry value every Windows machine has and updateFont reads.
seed_registry() {
  local key="$HOME/.mono/registry/CurrentUser/control panel/desktop/windowmetrics"
  mkdir -p "$key"
  printf '<values>\n<value name="AppliedDPI"\ntype="int">96</value>\n</values>\n' > "$key/values.xml"
}

start_server() { # $1: log file
  mono "$SERVER" "$PORT" stubs/UpdateServer/data "$1" & SERVER_PID=$!
  trap 'kill $SERVER_PID 2>/dev/null' EXIT
  for _ in $(seq 50); do curl -s "http://127.0.0.1:$PORT/licence?test=true" >/dev/null && return; sleep 0.2; done
}

# An installed 2.3 with one changed and one missing file, and user data in the prevent folder.
make_product() { # $1: folder
  rm -rf "$1"; cp -r stubs/UpdateServer/data/2.3/AlfaReader "$1"
  echo "modificato" >> "$1/programma.txt"; rm "$1/lib/motore.txt"
  echo "impostazioni dell'utente" > "$1/dati/impostazioni.txt"
}

# Writes the encrypted conf beside App.exe, as clsEncryption.DecryptFile reads it.
write_conf() { # $1: plain XML file
  local key; key=$(sed -n 's/.*Const KEY As String = "\(.*\)"/\1/p' App/constants.vb)
  openssl enc -aes-256-cbc -K "$(printf %s "$key" | sha256sum | cut -c1-64)" \
    -iv "$(printf %s "$key" | md5sum | cut -c1-32)" -in "$1" -out "$APP/conf"
}

app() {
  local work=/tmp/alfareader-run target="" silent="" alt=""
  for opt in "$@"; do
    case $opt in
      alt) alt=1 ;; ar3) target=ar3 ;; silent) silent=/silent ;;
      *) echo "unknown option $opt" >&2; exit 2 ;;
    esac
  done
  mkdir -p $work; make_product $work/AlfaReader
  [ -n "$alt" ] && make_product $work/AlfaReader2
  cat > $work/conf.xml <<EOF
<configuration>
  <title>Aggiornamento AlfaReader</title>
  <productname>AlfaReader</productname>
  <localpath>$work/AlfaReader</localpath>
  ${alt:+<localpath>$work/AlfaReader2</localpath>}
  <starturl>http://127.0.0.1:$PORT/</starturl>
  <logger>http://127.0.0.1:$PORT/log</logger>
  <prodid>ALF</prodid>
  <secret>ALFKEY01</secret>
  <target>$target</target>
  <file_licenza>licenza.rtf</file_licenza>
  <file_privacy>privacy.rtf</file_privacy>
  <hd_folder_prevent>dati</hd_folder_prevent>
</configuration>
EOF
  write_conf $work/conf.xml
  start_server $work/log.txt
  (cd "$APP" && mono App.exe $silent)
  echo "product folder: $work/AlfaReader, log: $work/log.txt"
}

build
seed_registry
case ${1:-} in
  test)
    export UPDATE_SERVER_LOG; UPDATE_SERVER_LOG=$(mktemp)
    start_server "$UPDATE_SERVER_LOG"
    export UPDATE_SERVER_URL="http://127.0.0.1:$PORT/"
    mono "$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
      tests/bin/Debug/net48/Tests.dll -noshadow -parallel none | tee /tmp/xunit.out
    ;;
  licensing) (cd ittalderellicensing/bin/Debug/net48 && mono ittalderellicensing.exe) ;;
  app) shift; app "$@" ;;
  *) sed -n '2,5p' "$0"; exit 2 ;;
esac
