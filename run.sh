#!/bin/sh
# TT2112 under Mono, on this machine's stand-ins for Windows.
#   sh run.sh test   (as root) installs what is missing, sets up the printer stand-in,
#                    restores, builds and runs the tests
#   sh run.sh start  builds if needed and starts the program
set -e
cd "$(dirname "$0")"
PACKAGES="mono-devel libmono-system-windows-forms4.0-cil libgdiplus xvfb xauth fonts-dejavu-core
  ghostscript poppler-utils cups cups-client gcc libc6-dev"
QUEUE=TT2112
QUEUE_FILE=/tmp/TT2112.ps

install() {
  dpkg -s $PACKAGES >/dev/null 2>&1 && return
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $PACKAGES >/dev/null
}

# The printer stand-in: a CUPS queue that prints to a file.
printer() {
  if ! grep -q '^FileDevice Yes' /etc/cups/cups-files.conf; then
    echo 'FileDevice Yes' >> /etc/cups/cups-files.conf
    pkill -x cupsd && sleep 1 || true
  fi
  lpstat -r 2>/dev/null | grep -q 'is running' || cupsd
  tries=30
  until lpstat -r 2>/dev/null | grep -q 'is running'; do
    tries=$((tries - 1))
    [ $tries -gt 0 ] || { echo "CUPS did not start" >&2; exit 1; }
    sleep 1
  done
  lpstat -v $QUEUE >/dev/null 2>&1 ||
    lpadmin -p $QUEUE -E -v file://$QUEUE_FILE -m drv:///sample.drv/generic.ppd -o PageSize=A4 2>/dev/null
}

# Builds a project and puts the Magick preload stand-in beside its output.
build() {
  dotnet build "$1" -nologo -v q -clp:ErrorsOnly
  gcc -shared -fPIC -o "$2/magickpreload.so" stubs/magickpreload.c -ldl
}

# Runs a Mono program (after any command given first, such as a time limit) on the current
# display, or under Xvfb when there is none.
run() (
  export LD_PRELOAD="$PWD/$1/magickpreload.so" MONO_IOMAP=all
  shift
  if [ -n "$DISPLAY" ]; then exec "$@"; else exec xvfb-run -a "$@"; fi
)

case "$1" in
test)
  install
  printer
  out=tests/bin/Debug/net48
  build tests/Tests.vbproj $out
  console=${NUGET_PACKAGES:-$HOME/.nuget/packages}/nunit.consolerunner/3.22.0/tools/nunit3-console.exe
  result=$(mktemp)
  rc=0
  # The tests get a home of their own: they put Documento.pdf on its desktop and save settings.
  # Each test's name is printed as it starts, and a run that hangs is stopped after 20 minutes.
  (unset DISPLAY; HOME=$(mktemp -d) run $out timeout -k 10 1200 mono $console $out/Tests.dll --inprocess \
    --noheader --labels=Before --result="$result") || rc=$?
  passed=$(sed -n 's/.*<test-run [^>]* passed="\([0-9]*\)".*/\1/p' "$result")
  failed=$(sed -n 's/.*<test-run [^>]* failed="\([0-9]*\)".*/\1/p' "$result")
  echo "${passed:-0} passed, ${failed:-0} failed"
  [ $rc -eq 0 ] && [ -n "$passed" ] && [ "$passed" -gt 0 ]
  ;;
start)
  printer
  out=src/bin/Debug/net48
  build src/TT2112.vbproj $out
  run $out mono $out/TT2112.exe
  ;;
*)
  echo "usage: sh run.sh test | start" >&2
  exit 2
  ;;
esac
