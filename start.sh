#!/usr/bin/env bash
# Starts PowerPackPro here: builds it, installs its sample surveys where an installer puts them
# (Program Files is /opt under Mono), registers the Office stand-in, starts the PDF printer and,
# without a display, Xvfb; serial ports reach the simulated loggers (stubs/LoggerSim/sim.sh)
# through an LD_PRELOAD shim.
set -e
cd "$(dirname "$0")"
dotnet build PowerPackPro.slnx -v q -nologo >/dev/null
bin=$PWD/002_MiviVo/src/bin/Debug/net48
mkdir -p "/opt/Common Files/Velravel/PowerPackPro/Surveys"
cp -r "$bin/Surveys/Samples" "/opt/Common Files/Velravel/PowerPackPro/Surveys/"
mono stubs/OfficeSetup/bin/Debug/net48/OfficeSetup.exe
pgrep -x cupsd >/dev/null || { cupsd; sleep 2; }
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
lpadmin -d PDF
# Mono's SerialPort opens a simulated logger's pty only with this library preloaded.
export LD_PRELOAD=$(stubs/LoggerSim/sim.sh shim)
# The loggers' clock strings are read in the program's home culture, day before month.
export LANG=en_GB.UTF-8
cd "$bin"
if [ -z "${DISPLAY:-}" ]; then
  exec env MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" mono MiviVo.exe "$@"
fi
MONO_IOMAP=all exec mono MiviVo.exe "$@"
