#!/bin/sh
# Makes the encrypted config database <file> from ConfigDB.sql (beside this script) with <password>.
# Needs Debian's sqlcipher (the command-line shell of libsqlcipher0). An existing <file> is left alone.
set -e
if [ $# -ne 2 ] || [ -z "$2" ]; then
    echo "usage: $0 <file> <password>   (the password must not be empty)" >&2
    exit 1
fi
if [ -e "$1" ]; then
    echo "$1 exists already" >&2
    exit 1
fi
mkdir -p "$(dirname "$1")"
key=$(printf '%s' "$2" | sed "s/'/''/g")
{ printf "PRAGMA key='%s';\n" "$key"; cat "$(dirname "$0")/ConfigDB.sql"; } | sqlcipher "$1" >/dev/null
