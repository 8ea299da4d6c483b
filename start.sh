#!/usr/bin/env bash
# Startet ZalleVan unter Mono: Stand-in-Webserver, Word-Stand-in in Monos Registry, Umgebung, Xvfb ohne Anzeige.
# Der Server liefert Updates aus $ZALLEVAN_SERVERORDNER (Vorgabe ~/ZalleVanServer) und legt Empfangenes dort ab.
set -eu
hier=$(cd "$(dirname "$0")" && pwd)
dotnet build -nologo -v q -clp:ErrorsOnly "$hier/src/ValdaRexstatisch.vbproj"
dotnet build -nologo -v q -clp:ErrorsOnly "$hier/stubs/Server/ZalleVanServer.vbproj"
ordner="${ZALLEVAN_SERVERORDNER:-$HOME/ZalleVanServer}"
mkdir -p "$ordner"
mono "$hier/stubs/Server/bin/Debug/net48/ZalleVanServer.exe" 8088 "$ordner" > "$ordner/server.log" 2>&1 &
server=$!
trap 'kill $server 2>/dev/null' EXIT
# Monos csharp stürzt selten beim Beenden ab (Timer-Thread); dann noch einmal.
for versuch in 1 2 3; do csharp -e 'var k = Microsoft.Win32.Registry.ClassesRoot.CreateSubKey("Word.Application"); k.SetValue("", "Microsoft Word (Stand-in)"); k.CreateSubKey("CurVer").SetValue("", "Word.Application.16");' && break; done
export MONO_IOMAP=all LANG=de_DE.UTF-8 PATH="$hier/stubs/Oeffnen:$PATH"
start=(mono "$hier/src/bin/Debug/net48/ZalleVan.exe" "$@")
[ -n "${DISPLAY:-}" ] || start=(xvfb-run -a "${start[@]}")
"${start[@]}"
