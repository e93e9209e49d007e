#!/usr/bin/env bash
# Builds, tests and starts the program with the stand-ins of stubs/.
#   ./run.sh test           build everything and run every test
#   ./run.sh host           the DbLogin host stand-in with every plug-in, and the stand-in servers
#   ./run.sh DbCapPerms     the DbCapPerms program with what it needs from stubs/
#   ./run.sh DbCapProfiles  the DbCapProfiles program with what it needs from stubs/
set -e
cd "$(dirname "$0")"
ROOT=$PWD
export MONO_IOMAP=all
OUT=${RUN_OUT:-$ROOT/.out}
BIN=bin/Debug/net48

if [ -z "$DISPLAY" ] && [ -z "$RUN_SH_XVFB" ]; then
  export RUN_SH_XVFB=1
  exec xvfb-run -a -s "-screen 0 1280x1024x24" "$0" "$@"
fi

build() { dotnet build JALVERIA.slnx -nologo -v q -clp:ErrorsOnly; }

free_port() { python3 -c 'import socket; s=socket.socket(); s.bind(("127.0.0.1", 0)); print(s.getsockname()[1])'; }

wait_port() {
  for _ in $(seq 1 100); do (echo > /dev/tcp/127.0.0.1/$1) 2>/dev/null && return 0; sleep 0.2; done
  echo "server on port $1 did not start" >&2; return 1
}

PIDS=()
stop_servers() { for p in "${PIDS[@]}"; do kill "$p" 2>/dev/null || true; done; }
trap stop_servers EXIT

# start_servers ARCHIVE_PORT CAPTURE_PORT: the stand-in servers that build, each on a fresh data folder.
start_servers() {
  rm -rf "$OUT/data"; mkdir -p "$OUT/data/archive" "$OUT/data/capture"
  local a=stubs/DbArchiveServer c=stubs/DbCapServer
  if [ -f $a/$BIN/DbArchiveServer.exe ]; then
    mono $a/$BIN/DbArchiveServer.exe "$1" "$OUT/data/archive" $a/seed.xml > "$OUT/archive.log" 2>&1 & PIDS+=($!)
    wait_port "$1"
  fi
  if [ -f $c/$BIN/DbCapServer.exe ]; then
    mono $c/$BIN/DbCapServer.exe "$2" "$OUT/data/capture" $c/seed.xml > "$OUT/capture.log" 2>&1 & PIDS+=($!)
    wait_port "$2"
  fi
}

plugins() {
  for f in 001_JALVERIA/src/$BIN/DbTable.dll 002_JALVERIA/src/$BIN/DbLogView.dll 003_JALVERIA/src/$BIN/DbLink.dll \
           004_JALVERIA/src/$BIN/DbEmailEditor.dll 005_JALVERIA/src/$BIN/DbPerms.dll \
           006_JALVERIA/src/$BIN/DbImportExport.dll 007_DbCapPerms/src/DbCapPerms/$BIN/DbCapPerms.exe \
           008_DbCapProfiles/src/DbCapProfiles/$BIN/DbCapProfiles.exe; do
    [ -f "$f" ] && echo "$ROOT/$f"
  done
}

mkdir -p "$OUT"
case "$1" in
  test)
    build
    A=$(free_port); C=$(free_port)
    sed -e "s/PORT=\"31417\"/PORT=\"$A\"/" -e "s/PORT=\"31450\"/PORT=\"$C\"/" stubs/DbLogin/DbLogin.xml > "$OUT/DbLogin.xml"
    export DBLOGIN_SETTINGS=$OUT/DbLogin.xml DBARCHIVE_PORT=$A DBCAP_PORT=$C
    start_servers "$A" "$C"
    XUNIT=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
    rm -f "$OUT"/results*.xml
    # Each test assembly of the solution in its own runner process, so a part's static state stays its own.
    names=()
    for proj in $(grep -o 'tests/[^"]*proj' JALVERIA.slnx); do
      name=$(basename "${proj%.*}"); names+=("$name")
      # Each on a display of its own. Mono may hang unloading a test domain that ran WinForms; one with an
      # App.config needs its own domain.
      domain=-noappdomain; [ -f "$(dirname "$proj")/App.config" ] && domain=
      # A runner that hangs or finds no display (both seen rarely here) gets one more try; test failures
      # count as they are.
      for _ in 1 2; do
        rm -f "$OUT/results-$name.xml"
        xvfb-run -a -s "-screen 0 1280x1024x24" timeout 300 mono "$XUNIT" "$(dirname "$proj")/$BIN/$name.dll" \
          -parallel none -noshadow $domain -xml "$OUT/results-$name.xml" 2>&1 | tee "$OUT/log-$name.txt" || true
        [ -f "$OUT/results-$name.xml" ] && ! grep -q "Could not open display" "$OUT/log-$name.txt" && break
      done
    done
    python3 - "$OUT" "${names[@]}" <<'PY'
import os, sys, xml.etree.ElementTree as ET
p = f = 0
for name in sys.argv[2:]:
    xml = f"{sys.argv[1]}/results-{name}.xml"
    if not os.path.exists(xml):
        print(f"{name}: no results (the runner crashed or timed out)")
        f += 1
        continue
    for a in ET.parse(xml).getroot().findall("assembly"):
        p += int(a.get("passed", 0))
        f += int(a.get("failed", 0)) + int(a.get("errors", 0) or 0)
print(f"{p} passed, {f} failed")
sys.exit(1 if f or not p else 0)
PY
    ;;
  host)
    build
    start_servers 31417 31450
    mono stubs/DbLogin/Host/$BIN/DbLogin.exe $(plugins)
    ;;
  DbCapPerms|DbCapProfiles)
    build
    start_servers 31417 31450
    d=007_DbCapPerms; [ "$1" = DbCapProfiles ] && d=008_DbCapProfiles
    (cd $d/src/$1/$BIN && mono "$1.exe")
    ;;
  *) sed -n '2,6p' "$0"; exit 2;;
esac
