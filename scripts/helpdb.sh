#!/bin/bash
# Makes the help database (a SQLite file) that showHelp opens through the data layer with the
# MicrosoftAccess type, from LibDLPP/sql/help/help.sql. showHelp passes the company database
# name (pbstrDataBase) as the file path, so the file is named after it, relative to the program's
# working directory: bash scripts/helpdb.sh [target file, default ./PPCompany01]
set -e
SQL="$(cd "$(dirname "$0")/.." && pwd)/LibDLPP/sql/help/help.sql"
TARGET=${1:-${PP_DATABASE:-PPCompany01}}
rm -f "$TARGET"
python3 -c 'import sqlite3, sys; c = sqlite3.connect(sys.argv[1]); c.executescript(open(sys.argv[2]).read()); c.commit()' "$TARGET" "$SQL"
