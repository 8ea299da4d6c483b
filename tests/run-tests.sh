#!/usr/bin/env bash
# Baut ZalleVan samt Daten und Tests und führt die Tests unter Mono und Xvfb aus.
set -eu
cd "$(dirname "$0")"
dotnet build -nologo -v q -clp:ErrorsOnly ZalleVan.Tests.vbproj
dotnet build -nologo -v q -clp:ErrorsOnly ../stubs/Server/ZalleVanServer.vbproj
# Eigener Stand-in-Webserver für diesen Lauf: freier Port, leerer Ordner; Testumgebung richtet die Adressen darauf aus.
export ZALLEVAN_SERVERORDNER=$(mktemp -d) ZALLEVAN_SERVERPORT=$(python3 -c "import socket; s=socket.socket(); s.bind(('127.0.0.1',0)); print(s.getsockname()[1])")
mono ../stubs/Server/bin/Debug/net48/ZalleVanServer.exe "$ZALLEVAN_SERVERPORT" "$ZALLEVAN_SERVERORDNER" > "$ZALLEVAN_SERVERORDNER.log" 2>&1 &
trap 'kill $! 2>/dev/null' EXIT
# Word-Stand-in in Monos Registry eintragen wie start.sh: cTools.IstWordInstalliert beendet den Start sonst mit End.
# Monos csharp stürzt selten beim Beenden ab (Timer-Thread); dann noch einmal.
for versuch in 1 2 3; do csharp -e 'var k = Microsoft.Win32.Registry.ClassesRoot.CreateSubKey("Word.Application"); k.SetValue("", "Microsoft Word (Stand-in)"); k.CreateSubKey("CurVer").SetValue("", "Word.Application.16");' && break; done
export MONO_IOMAP=all LANG=de_DE.UTF-8
# Der Runner liegt neben den Tests, damit Application.StartupPath wie beim Programm dessen Ordner ist.
cp -r "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/." bin/Debug/net48/
runner=bin/Debug/net48/xunit.console.exe
rc=0
xvfb-run -a mono "$runner" bin/Debug/net48/ZalleVan.Tests.dll -noshadow -xml bin/ergebnis.xml || rc=$?
python3 -c "import xml.etree.ElementTree as E; a=E.parse('bin/ergebnis.xml').getroot().find('assembly'); print(f\"{a.get('passed')} passed, {a.get('failed')} failed\")"
exit $rc
