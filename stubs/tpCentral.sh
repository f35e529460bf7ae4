#!/bin/bash
# Stand-in for tpCentral, the program that sets up the data folder and extracts the pay periods.
# It makes a small data folder (default ~/ZalvaRex/TA) of SQLite tpData.mdb files and writes
# tpCentral's two records: the data folder in ZalvaRex/DataPath.txt in the application-data
# folder, and the last extracted pay period in ExportFile.tmp in the data folder.
set -e
root=$(realpath -m "${1:-$HOME/ZalvaRex/TA}")
schema=$(dirname "$0")/tpData.sql
db() { mkdir -p "$(dirname "$1")"; rm -f "$1"; { cat "$schema"; echo "$2"; } | sqlite3 "$1"; }
# period FOLDER START END: a pay period's database, its employees and their totals in minutes
period() { db "$1/tpData.mdb" "INSERT INTO tblSystem VALUES ('$2 00:00:00', '$3 00:00:00'); $4"; }

db "$root/tpData.mdb" "INSERT INTO tblCompany VALUES (1, 'Acme Tools'), (2, 'Birch Bakery');"
acme="INSERT INTO tblProfile VALUES (1, 1, '12', 'Lee, Ann', 'Ann Lee', 1, 1), (2, 1, '0345', 'Ortiz, Ben', 'Ben Ortiz', 1, 1),
  (3, 1, '0400', 'Park, Cy', 'Cy Park', 1, 0), (4, 1, '0500', 'Quinn, Di', 'Di Quinn', 0, 1);"
period "$root/Acme Tools/2026-11-30" 2026-11-17 2026-11-30 "$acme
  INSERT INTO tblTotals VALUES (1, 4800, 120, 0, 0, 0, 0, 0, 0, 0, 0), (2, 4500, 0, 0, 0, 480, 0, 0, 0, 0, 0), (3, 4800, 0, 0, 0, 0, 0, 0, 0, 0, 0);"
period "$root/Acme Tools/2026-12-14" 2026-12-01 2026-12-14 "$acme
  INSERT INTO tblTotals VALUES (1, 4830, 90, 0, 0, 0, 480, 0, 0, 0, 0), (2, 4200, 0, 0, 0, 0, 480, 240, 0, 0, 0), (3, 4800, 0, 0, 0, 0, 0, 0, 0, 0, 0);"
period "$root/Birch Bakery/2026-12-14" 2026-12-01 2026-12-14 "INSERT INTO tblProfile VALUES (5, 2, '0007', 'Reed, Eva', 'Eva Reed', 1, 1);
  INSERT INTO tblTotals VALUES (5, 3600, 0, 0, 0, 0, 0, 0, 0, 480, 0);"

appdata=${XDG_CONFIG_HOME:-$HOME/.config}/ZalvaRex
mkdir -p "$appdata"
echo "$root" > "$appdata/DataPath.txt"
echo "$root/Acme Tools/2026-12-14" > "$root/ExportFile.tmp"
echo "tpCentral stand-in: data folder $root"
