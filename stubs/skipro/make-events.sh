#!/bin/sh
# Stand-in for the timing program's events folder: makes EventNNN.scdb and EventNNNEx.scdb in the
# folder given from the SQL text in events/ beside this script.
set -e
out="${1:?usage: make-events.sh FOLDER}"
mkdir -p "$out"
for f in "$(dirname "$0")"/events/*.sql; do
    db="$out/$(basename "$f" .sql).scdb"
    rm -f "$db"
    sqlite3 "$db" < "$f"
done
