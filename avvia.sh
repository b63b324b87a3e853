#!/usr/bin/env bash
# Starts Intrastat2015 under an X display (Xvfb when none is set), with the stand-in web services of stubs/Servizi.
# Where missing, it creates the database from Intrastat2015/src/Database/Dati2015.sql at the default place that
# frmStart computes (CommonApplicationData, /usr/share under Mono) and copies the PDF templates beside it.
set -e
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build Intrastat2015.slnx -v q -nologo >/dev/null
rel=$(sed -n 's/.*CartellaDtb & "\\\(.*\)\\Dati2015.mdb".*/\1/p' Intrastat2015/src/frmStart.vb | tr '\\' /)
dir="/usr/share/$rel"
if [ ! -f "$dir/Dati2015.mdb" ]; then
  mkdir -p "$dir"
  sqlite3 "$dir/Dati2015.mdb" < Intrastat2015/src/Database/Dati2015.sql
fi
mkdir -p "$dir/Modelli"
cp -n Intrastat2015/src/Modelli/*.pdf "$dir/Modelli/"
mono stubs/Servizi/bin/Debug/net48/Servizi.exe 8731 & servizi=$!
trap 'kill $servizi' EXIT
if [ -n "${DISPLAY:-}" ]; then
  mono Intrastat2015/src/bin/Debug/net48/Intrastat2015.exe
else
  xvfb-run -a mono Intrastat2015/src/bin/Debug/net48/Intrastat2015.exe
fi
