#!/bin/sh
# Stand-in for the host program: lays out its folder (a Predpr.exe placeholder, PrintForm, Files,
# DataBase\Example), creates its database from schema.sql, and points the host's registry value
# for the last-used database at it, in Mono's registry.
# Usage: stubs/host/setup.sh FOLDER
set -e
dir=$(realpath -m "$1")
mkdir -p "$dir/PrintForm" "$dir/Files" "$dir/DataBase/Example"
: > "$dir/Predpr.exe"
rm -f "$dir/DataBase/Firma.ydb"
sqlite3 "$dir/DataBase/Firma.ydb" < "$(dirname "$0")/schema.sql"
key="$HOME/.mono/registry/CurrentUser/software/zenrefen/predprinim4/dblast"
mkdir -p "$key"
printf '<values>\n<value name="Last1" type="string">%s</value>\n</values>\n' "$dir/DataBase/Firma.ydb" > "$key/values.xml"
