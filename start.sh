#!/usr/bin/env bash
# Starts the program on this machine under Mono (in a virtual display of two monitors when there is
# none, see display.sh).
# Extra arguments are passed to the program.
set -euo pipefail
cd "$(dirname "$0")"
root=$(pwd)
app="$root/002_ValtatiaPCSInterface/src/bin/Debug/net48"
[ -f "$app/ValtatiaPCSInterface.exe" ] || dotnet build Valtatia.sln -nologo -v q

# The database: MariaDB and the SQL Server stand-in on 127.0.0.1:1433, PCS and SMS made when missing.
bash stubs/SqlServer/db.sh

# Folders the settings name: logs and label data beside the program, the labelling machine's
# import share (\\127.0.0.1\Espera\Import\Slave\ under MONO_IOMAP), and C:\ paths of the V1 code.
mkdir -p "$app/logs" "$app/LabelData" "$app/C:" /127.0.0.1/Espera/Import/Slave

cd "$app"
export MONO_IOMAP=all
# The sites' regional settings: the code writes and reads dates day first (dd/MM/yyyy).
export LANG=en_AU.UTF-8
if [ -z "${DISPLAY:-}" ]; then
  exec bash "$root/display.sh" mono ValtatiaPCSInterface.exe "$@"
fi
exec mono ValtatiaPCSInterface.exe "$@"
