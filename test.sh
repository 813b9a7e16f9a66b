#!/usr/bin/env bash
# Installs what the build and the tests need, builds the solution and runs all tests under Mono.
set -euo pipefail
cd "$(dirname "$0")"
if ! command -v mono >/dev/null || ! command -v xvfb-run >/dev/null || ! command -v xauth >/dev/null; then
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mono-complete xvfb xauth >/dev/null
fi
# The print jobs print to a printer: the virtual PDF printer "CUPS-PDF" of cups-pdf (its files land in ~/PDF;
# not named "PDF", which the program takes for "save as PDF file").
if ! command -v lpadmin >/dev/null; then
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq cups printer-driver-cups-pdf >/dev/null
fi
# The README's start command runs the program in the German locale (dates, umlauts in the case data).
if ! locale -a 2>/dev/null | grep -qi '^de_DE.utf-\?8$'; then
  command -v locale-gen >/dev/null || { apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq locales >/dev/null; }
  sed -i 's/^# *de_DE.UTF-8 UTF-8/de_DE.UTF-8 UTF-8/' /etc/locale.gen && locale-gen >/dev/null
fi
# The help, homepage and privacy entries hand their address to the desktop's browser through xdg-open.
command -v xdg-open >/dev/null || { apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq xdg-utils >/dev/null; }
# The progress dialog's test gives a window the focus as a click does.
command -v xdotool >/dev/null || { apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq xdotool >/dev/null; }
# The printed pages are read back with pdfinfo/pdftotext.
command -v pdftotext >/dev/null || { apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq poppler-utils >/dev/null; }
pgrep -x cupsd >/dev/null || { /usr/sbin/cupsd; for i in 1 2 3 4 5; do lpstat -r >/dev/null 2>&1 && break; sleep 1; done; }
lpstat -p CUPS-PDF >/dev/null 2>&1 || { lpadmin -p CUPS-PDF -v cups-pdf:/ -E -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null && lpadmin -d CUPS-PDF; }
bash stubs/Win32Native/build.sh
bash stubs/SQLiteKey/build.sh
dotnet build Workshop.sln -nologo -v q
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
mkdir -p out/runner
cp -r "$packages/xunit.runner.console/2.9.3/tools/net48/." out/runner/
export MONO_IOMAP=all
# The program reads the German date order and number format from the locale, as on the machines it is made for.
export LANG=de_DE.UTF-8
# One runner a test project, each with a time limit (20 minutes): a window left open by a failed test can keep the
# runner from ending, and must not cost the other projects their results (out/tests-<project>.xml).
# Where Mono's Windows Forms fails while the test domain is unloaded (a finalizer), the runner ends
# before it writes the results: that project runs again in the runner's own domain (twice at most, as
# libgdiplus can also crash such a run: a font freed twice by the finalizer).
rm -f out/tests-*.xml
rc=0
# Each runner gets an X display number above the last one's, with neither lock file nor socket: a server that is still
# shutting down can remove the socket of a new server on its number (xvfb-run -a only looks for the lock file), and the
# runner then has no display.
display=99
for dll in tests/*/bin/*.Tests.dll; do
  xml="out/tests-$(basename "$dll" .dll).xml"
  for domains in ifavailable denied denied; do
    # Each run gets a home of its own (the program keeps its settings in ~/.mono/registry): a run again starts from
    # the settings that the first one found, not from those that its tests stored.
    rm -rf out/testhome && mkdir -p out/testhome
    # A runner that hangs after its tests (Mono's Windows Forms threads, the test domain's unload) or in Mono's
    # crash report after a native crash is ended a minute later, with its X server and all its processes.
    log="${xml%.xml}.log"
    display=$((display + 1))
    while [ -e /tmp/.X$display-lock ] || [ -e /tmp/.X11-unix/X$display ]; do display=$((display + 1)); done
    HOME="$PWD/out/testhome" setsid xvfb-run -n $display -a mono out/runner/xunit.console.exe \
      "$dll" -noshadow -parallel none -appdomains $domains -xml "$xml" >"$log" 2>&1 &
    pid=$!; s=0; t=0
    while kill -0 $pid 2>/dev/null && [ $s -lt 1200 ] && [ $t -lt 60 ]; do
      sleep 1; s=$((s+1))
      if [ -f "$xml" ] || grep -q "Native Crash Reporting\|Finished: " "$log"; then t=$((t+1)); fi
    done
    kill -9 -- -$pid 2>/dev/null || true; wait $pid 2>/dev/null || true
    cat "$log"
    [ -f "$xml" ] && break
  done
  if [ ! -f "$xml" ] || grep -q '<assembly [^>]* failed="[1-9]' "$xml" || grep -q '<assembly [^>]* errors="[1-9]' "$xml"; then rc=1; fi
done
exit $rc
