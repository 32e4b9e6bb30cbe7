#!/usr/bin/env bash
# Starts Padrón here with its stand-ins: builds the program and the stand-ins, starts the SQL
# Server stand-in on 127.0.0.1:14330 (the address in src/Conexion.xml), and runs the program under
# Mono with the card reader stand-in reading the card file $PADRON_TRABAJO/tarjeta.txt.
# The work folder (default /tmp/padron), the program's current folder, keeps the database, the
# card, the copied documents, the exported lists and the Notepad.exe stand-in that Mono starts.
set -euo pipefail
raiz="$(cd "$(dirname "$0")/.." && pwd)"
trabajo="${PADRON_TRABAJO:-/tmp/padron}"
mkdir -p "$trabajo"
make -s -C "$raiz/stubs/MasterRD"
make -s -C "$raiz/stubs/user32"
dotnet build -v q "$raiz/stubs/SqlServer/SqlServerStub.vbproj"
dotnet build -v q "$raiz/stubs/Notepad/Notepad.vbproj"
dotnet build -v q "$raiz/src/Padron.vbproj"
programa="$raiz/src/bin/Debug/net48"
cp "$raiz/stubs/MasterRD/libMasterRD.so" "$raiz/stubs/user32/user32.DLL" "$programa/"
cp -p "$raiz/stubs/Notepad/bin/Notepad.exe" "$trabajo/"
dotnet "$raiz/stubs/SqlServer/bin/SqlServerStub.dll" 14330 "$trabajo/padron.db" "$raiz/db/Padron.sql" &
servidor=$!
trap 'kill $servidor' EXIT
sleep 2
cd "$trabajo"
MASTERRD_TARJETA="$trabajo/tarjeta.txt" mono "$programa/Padron.exe"
