#!/usr/bin/env bash
# Simulated loggers beside the program.
#   stubs/LoggerSim/sim.sh <mini|pulse|pro|renlabex> <n> [serial]
#       plays one unit on COM<n> in the program's folder (002_MiviVo/src/bin/Debug/net48) until
#       stopped (Ctrl+C or kill); LOGGERSIM_DIR names another folder.
#   stubs/LoggerSim/sim.sh shim
#       prints the path of the LD_PRELOAD library that lets Mono's SerialPort open a pty.
# Both build what is missing (the shim with gcc, the simulator with dotnet).
set -e
here=$(cd "$(dirname "$0")" && pwd)
root=$(cd "$here/../.." && pwd)
shim=$here/bin/ptyshim.so
if [ ! -f "$shim" ] || [ "$here/ptyshim.c" -nt "$shim" ]; then
  mkdir -p "$here/bin"
  gcc -shared -fPIC -O2 -o "$shim" "$here/ptyshim.c" -ldl
fi
if [ "${1:-}" = shim ]; then
  echo "$shim"
  exit 0
fi
exe=$here/bin/Debug/net48/LoggerSim.exe
[ -f "$exe" ] || dotnet build "$here/LoggerSim.vbproj" -v q -nologo >/dev/null
dir=${LOGGERSIM_DIR:-$root/002_MiviVo/src/bin/Debug/net48}
mkdir -p "$dir"
exec mono "$exe" "$@" --dir "$dir"
