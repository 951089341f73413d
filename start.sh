#!/bin/bash
# Starts one of the project's programs after ./build.sh, on this machine's stand-ins:
#   ./start.sh [main]        the main program (GARMEREX.TPP.UI.exe) with its plug-ins
#   ./start.sh starter       the software starter (GARMEREX.Infrastructure.Updates.Start), which starts the main program
#   ./start.sh datapath      the data path and connection settings (GARMEREX.TPP.UI.DataPath)
#   ./start.sh copy          the database copy: backup, restore, upload (GARMEREX.TPP.UI.TPPCopy)
#   ./start.sh installer     copies the *.sql scripts into each data path (GARMEREX.TPP.Installer)
#   ./start.sh compact FILE  compacts a report database file, keeping a backup (GARMEREX.Infrastructure.Compact)
# It starts PostgreSQL, the SQL Server stand-in and the stand-in for the maker's servers (web
# services and upload FTP, stubs/WebServices) when they are not running, and on a fresh
# machine seeds the program's data path setting (Mono's registry) with ./data and registers the
# GARMEREX Handicap Program stand-in (bin/HandicapProgram).
# Runs under xvfb-run when there is no display.
set -e
cd "$(dirname "$0")"
bash stubs/SqlServer/start.sh
bash stubs/WebServices/start.sh
bash stubs/Printer/start.sh >/dev/null
export MONO_IOMAP=all
data="${GARMEREX_DATA:-$PWD/data}"
mkdir -p "$data"
[ -d "$data/PlayerImport" ] || cp -r bin/PlayerImport "$data/"   # the player import field list (GARMEREX.TPP.PlugIns.ImportExport)
csharp -e 'var k = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(@"Software\ELDETIA\Tournament Pairing Program\Settings"); if (k.GetValue("DataPath") == null) k.SetValue("DataPath", "'"$data"'"); k.Close();' >/dev/null
# The GARMEREX Handicap Program stand-in (stubs/HandicapProgram), where GARMEREX.CALSAVIA.Interfaces looks for the program.
csharp -e 'var k = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(@"Software\ELDETIA\GARMEREX Handicap Program 2005\Settings"); if (k.GetValue("DataPathInstall") == null) k.SetValue("DataPathInstall", "'"$PWD/bin/HandicapProgram"'"); k.Close();' >/dev/null
# The installer (GARMEREX.TPP.Installer) copies the database scripts and the score card files
# (GARMEREX.TPP.ScoreCards) into the data path.
copy_files() { mono bin/GARMEREXTPPInstaller.exe >/dev/null; mono bin/GARMEREXTPPInstaller.exe "*corecard*.xml" >/dev/null; }
# Under xvfb-run a window manager (openbox) keeps the active window, as Windows does.
run() { if [ -n "$DISPLAY" ]; then mono "$@"; else xvfb-run -a -s "-screen 0 1280x1024x24" sh -c 'openbox >/dev/null 2>&1 & exec mono "$@"' mono "$@"; fi; }
case "${1:-main}" in
  main)      copy_files; cd bin; run GARMEREX.TPP.UI.exe ;;
  starter)   copy_files; run bin/GARMEREXInfrastructureUpdatesSta.exe ;;
  datapath)  run bin/GARMEREXTPPUIDataPath.exe ;;
  copy)      run bin/GARMEREXTPPUITPPCopy.exe ;;
  installer) mono bin/GARMEREXTPPInstaller.exe ;;
  compact)   mono bin/GARMEREXInfrastructureCompact.exe "$2" ;;
  *) echo "usage: ./start.sh [main|starter|datapath|copy|installer|compact FILE]"; exit 2 ;;
esac
