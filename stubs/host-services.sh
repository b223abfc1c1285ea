# Sourced by start.sh and build.sh: the host that the program and its stand-ins run in.
# - an X display (Xvfb :99 when none is set),
# - CUPS with Debian's cups-pdf as the default printer "PDF" (printed pages land as PDFs in ~/PDF),
# - the environment: MONO_IOMAP=all for the program's Windows paths, the stand-in programs
#   IExplore.exe and AcroRd32.exe first on PATH, libshell32.so (shell32 stand-in) and the
#   program's assemblies found from any folder, host outputs under $CYLENIX_HOST_OUT.
top="$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)"
if [ -z "${DISPLAY:-}" ]; then
    export DISPLAY=:99
    xdpyinfo >/dev/null 2>&1 || { Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 & sleep 2; }
fi
# lpstat -r ends with 0 either way; only its text tells whether the scheduler runs.
if ! lpstat -r 2>/dev/null | grep -q 'is running'; then
    cupsd
    for i in 1 2 3 4 5 6 7 8 9 10; do lpstat -r 2>/dev/null | grep -q 'is running' && break; sleep 1; done
fi
if ! lpstat -p PDF >/dev/null 2>&1; then
    lpadmin -p PDF -v cups-pdf:/ -E -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null
fi
lpadmin -d PDF
export MONO_IOMAP=all
export PATH="$top/bin/host:$PATH"
export LD_LIBRARY_PATH="$top/bin${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
export MONO_PATH="$top/bin"
export CYLENIX_HOST_OUT="${CYLENIX_HOST_OUT:-$HOME/CyleNixHost}"
